Public Class MainFormTests
    <Fact>
    Public Sub StartFromAnEmptyFolderOpensTheMainFormAndCreatesTheIni()
        Dim main = OpenMain()
        Assert.Equal("batchHandBrake - V1.0.0 - " & ProgramFolder & " - Files Selected : 0 of  0", main.Text)
        Assert.True(File.Exists(IniFile))
        main.Close()
    End Sub
End Class
