''' <summary>
''' Drives the Help, Version Information and About menu items of a freshly opened main form and
''' checks the single modal window each one opens, as captured by Answering: the caption, then the
''' message and visible texts, joined by line feeds. One test renames the help file out of the
''' program folder and renames it back in a Finally block, so later tests still find it.
''' </summary>
Public Class HelpTests
    <Fact>
    Public Sub HelpAndVersionInformationShowTheirFilesWithTheirCaptions()
        Dim main = OpenMain()
        Dim help = Answering(Sub() main.HelpToolStripItem.PerformClick()).Single
        ' The caption comes first and is followed by a line feed, so StartsWith checks the whole
        ' caption, including the file name after it.
        Assert.StartsWith("batchHandBrake Help   - batchHandBrake.rtf" & vbLf, help)
        Assert.Contains("Start Processing", help)
        Dim version = Answering(Sub() main.VersionInformationItem.PerformClick()).Single
        Assert.StartsWith("batchHandBrake Version History   - batchHandBrakeVersHist.rtf" & vbLf, version)
        Assert.Contains("Version 1.0.0", version)
        main.Close()
    End Sub

    <Fact>
    Public Sub AHelpFileFoundNowhereIsReportedInTheWindow()
        Dim helpFile = Path.Combine(ProgramFolder, "batchHandBrake.rtf")
        File.Move(helpFile, helpFile & ".away")
        Try
            Dim main = OpenMain()
            Assert.Contains("Help file 'batchHandBrake.rtf' not found in either:", Answering(Sub() main.HelpToolStripItem.PerformClick()).Single)
            main.Close()
        Finally
            File.Move(helpFile & ".away", helpFile)
        End Try
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblyInfo()
        Dim main = OpenMain()
        ' Splitting on line feeds gives one element per recorded text: element 0 is the caption,
        ' and the rest follow in the order AddTexts walks the controls.
        Dim about = Answering(Sub() main.AboutToolStripItem.PerformClick()).Single.Split(CChar(vbLf))
        Assert.Equal("About batchHandBrake", about(0))
        Assert.Contains("batchHandBrake", about(1))
        Assert.Contains("Version 1.0.0.0", about)
        main.Close()
    End Sub
End Class
