''' <summary>
''' Exercises the main form against a source folder of seven files and an empty target folder. xUnit
''' makes a new instance per test, so each test gets fresh temporary folders. Each test writes an
''' ini through OpenMain, using Settings or a few lines, then sets controls directly and answers
''' dialogs through Answering. Selected and Values turn the form's state into arrays, so one
''' Assert.Equal compares it. The closing test checks what Close writes by building a second form
''' that reads the same ini.
''' </summary>
Public Class MainFormTests
    ''' <summary>
    ''' The expected default is the processor count minus two, but at least 1: 8 processors give
    ''' "6", and 2 give "1".
    ''' </summary>
    Private Shared ReadOnly DefaultProcesses As String = CStr(Math.Max(Environment.ProcessorCount - 2, 1))
    ''' <summary>
    ''' The names tell mask rules apart: "a_avi" differs from "a.avi" only at the dot, "a*b.txt"
    ''' holds a literal star, and "B.AVI" differs from the avi file only by case.
    ''' </summary>
    Private ReadOnly source As String = NewFolder("a.avi", "a_avi", "B.AVI", "c.mkv", "ab.txt", "a*b.txt", "axb.txt")
    Private ReadOnly target As String = NewFolder()

    ''' <summary>
    ''' SELECTED_OPTION=1 picks the second preset, "slow", as the load test shows. CASE_SENSITIVE,
    ''' REVERSE_SELECTION and DISPLAY_ONLY are given without a value and load as checked boxes.
    ''' </summary>
    Private Function Settings() As String()
        Return {"SOURCE_DIR=" & source, "TARGET_DIR=" & target, "CLI_LOC=" & StubsFolder, "ESCAPECHAR=#", "GENSUFF=mkv",
                "NUM_PROCESSES=3", "CASE_SENSITIVE", "REVERSE_SELECTION", "DISPLAY_ONLY",
                "OPTIONNAME=fast", "OPTIONSTRING=-q 30", "OPTIONNAME=slow", "OPTIONSTRING=-e x265 -q 18", "SELECTED_OPTION=1"}
    End Function

    Private Shared Function Selected(main As Global.batchHandBrake.batchHandBrake) As String()
        ' Ordinal order puts upper case before lower case and '*' before '_', which is why "B.AVI"
        ' comes before "a.avi" and "a*b.txt" before "a_avi" in the expected arrays.
        Return main.fileNames.SelectedItems.Cast(Of String).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray
    End Function

    ''' <summary>The folders, escape character, suffix and process count that the form shows.</summary>
    Private Shared Function Values(main As Global.batchHandBrake.batchHandBrake) As String()
        Return {main.procFolder.Text, main.targetDir.Text, main.handbrakeLoc.Text,
                main.mnuEscapeCharacterValue.Text, main.mnuGenSuff.Text, main.mnuprocessesToUse.Text}
    End Function

    <Fact>
    Public Sub StartFromAnEmptyFolderOpensTheMainFormAndCreatesTheIni()
        Dim main = OpenMain()
        ' With no ini, the title shows the program folder and zero counts, with two spaces after
        ' "of", and loading writes a new ini.
        Assert.Equal("batchHandBrake - V1.0.0 - " & ProgramFolder & " - Files Selected : 0 of  0", main.Text)
        Assert.True(File.Exists(IniFile))
        Assert.Equal({"\", DefaultProcesses}, {main.mnuEscapeCharacterValue.Text, main.mnuprocessesToUse.Text})
        main.Close()
    End Sub

    <Fact>
    Public Sub SettingsLoadFromTheIniAndAnUnknownKeyIsReported()
        Dim main = OpenMain(Settings.Concat({"COLOUR=red"}).ToArray)
        Assert.Equal({source, target, StubsFolder, "#", "mkv", "3"}, Values(main))
        Assert.True(main.caseSensitive.Checked AndAlso main.reverseSelection.Checked AndAlso main.DisplayCommandOnly.Checked)
        Assert.Equal(7, main.fileNames.Items.Count)
        Assert.Equal({"fast", "slow"}, main.optionBox.Items.Cast(Of String))
        Assert.Equal("-e x265 -q 18 ", main.optionText.Text)
        ' COLOUR is the only key the form does not know, so loading shows exactly one message box.
        Assert.Contains("Unknown parameter : COLOUR", LoadMessages.Single)
        main.Close()
    End Sub

    <Fact>
    Public Sub MissingFoldersAndAMissingHandBrakeCLIAreReported()
        ' CLI_LOC names a folder that exists but holds no HandBrakeCLI.exe. Each of the three
        ' paths gives one message and falls back to the program folder.
        Dim main = OpenMain("SOURCE_DIR=/no/such/source", "TARGET_DIR=/no/such/target", "CLI_LOC=" & target)
        Assert.Equal(3, LoadMessages.Count)
        Assert.Contains("Folder /no/such/source not found." & vbCrLf & ProgramFolder & " substituted", LoadMessages(0))
        Assert.Contains("Folder /no/such/target not found.", LoadMessages(1))
        Assert.Contains("HandBrakeCLI.exe not found in " & target, LoadMessages(2))
        Assert.Equal({ProgramFolder, ProgramFolder, ProgramFolder}, {main.procFolder.Text, main.targetDir.Text, main.handbrakeLoc.Text})
        main.Close()
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsThatTheNextStartReads()
        Dim main = OpenMain(Settings)
        main.reverseSelection.Checked = False
        main.optionBox.SelectedIndex = 0
        main.mnuGenSuff.Text = "m4v"
        main.Close()
        ' The form is built directly rather than through OpenMain, because OpenMain deletes the
        ' ini first and would lose what Close just saved.
        Dim again As New Global.batchHandBrake.batchHandBrake
        ' An empty list means the saved settings loaded without raising any message box.
        Assert.Empty(Answering(Sub() again.Show()))
        Assert.Equal({source, target, StubsFolder, "#", "m4v", "3"}, Values(again))
        Assert.True(again.caseSensitive.Checked AndAlso Not again.reverseSelection.Checked AndAlso again.DisplayCommandOnly.Checked)
        Assert.Equal({"fast", "slow"}, again.optionBox.Items.Cast(Of String))
        ' The option text is "-q 30 ", so the selected index 0 set before closing was saved, not
        ' the ini's original 1.
        Assert.Equal("-q 30 ", again.optionText.Text)
        again.Close()
    End Sub

    <Fact>
    Public Sub FolderButtonsSetTheFoldersAndRefuseAFolderWithoutHandBrakeCLI()
        Dim main = OpenMain()
        ' The mask is set before the folder is chosen, so picking the source applies it: three of
        ' the seven names end in ".txt".
        main.searchPattern.Text = "*.txt"
        Answering(Sub() main.fndDir.PerformClick(), source)
        Assert.Equal(source, main.procFolder.Text)
        Assert.EndsWith("Files Selected : 3 of  7", main.Text)
        Answering(Sub() main.findTargetDir.PerformClick(), target)
        Assert.Equal(target, main.targetDir.Text)
        Answering(Sub() main.fndHandBrakeLoc.PerformClick(), StubsFolder)
        Assert.Equal(StubsFolder, main.handbrakeLoc.Text)
        ' The folder dialog is OKed, and the refusal appears as a later message box, so it is the
        ' last window recorded. The location then reverts to the program folder.
        Assert.Contains("HandBrakeCLI.exe not found in " & target, Answering(Sub() main.fndHandBrakeLoc.PerformClick(), target).Last)
        Assert.Equal(ProgramFolder, main.handbrakeLoc.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub TheMaskSelectsFiles()
        Dim main = OpenMain("SOURCE_DIR=" & source)
        ' The selection is read straight after the text is set, which relies on the form
        ' reselecting as soon as the mask changes.
        Dim mask = Function(pattern As String)
                       main.searchPattern.Text = pattern
                       Return Selected(main)
                   End Function
        Assert.Equal(7, mask("*").Length)
        Assert.Equal({"B.AVI", "a.avi"}, mask("*.avi"))
        ' An unescaped '.' matches any character, so "a_avi" matches as well.
        Assert.Equal({"a.avi", "a_avi"}, mask("a.avi"))
        Assert.Equal({"a*b.txt", "ab.txt", "axb.txt"}, mask("a*.txt"))
        ' A backslash makes '*' literal, so only the name that holds a star matches.
        Assert.Equal({"a*b.txt"}, mask("a\*b.txt"))
        Assert.Equal({"a.avi"}, mask("a\.avi"))
        ' A pattern must match the whole name: "a.av" does not match "a.avi".
        Assert.Empty(mask("a.av"))
        main.caseSensitive.Checked = True
        ' With case sensitivity on, "*.avi" no longer matches "B.AVI".
        Assert.Equal({"a.avi"}, mask("*.avi"))
        main.reverseSelection.Checked = True
        ' Reverse selection picks the complement: 7 files minus the 1 match leaves 6, shown in
        ' both the title and the status bar.
        Assert.Equal({"B.AVI", "a*b.txt", "a_avi", "ab.txt", "axb.txt", "c.mkv"}, Selected(main))
        Assert.EndsWith("Files Selected : 6 of  7", main.Text)
        Assert.Equal("Files Selected : 6 of  7", main.ToolStripStatusLabel1.Text)
        ' Deselecting a single item by hand updates the count to 5, so the title follows the list
        ' and not only the mask.
        main.fileNames.SetSelected(0, False)
        Assert.EndsWith("Files Selected : 5 of  7", main.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub PresetsKeepTheOptionsAndAPastedCommandIsCutToItsOptions()
        Dim main = OpenMain("OPTIONNAME=fast", "OPTIONSTRING=-q 30")
        ' The two lines come back joined by a single space, with a trailing space, once the preset
        ' is selected.
        main.optionText.Text = "-e x264" & vbCrLf & "-q 20"
        main.optionName.Text = "mine"
        main.saveOptions.PerformClick()
        Assert.Equal({"fast", "mine"}, main.optionBox.Items.Cast(Of String))
        Assert.Equal("", main.optionName.Text)
        main.optionBox.SelectedIndex = 1
        Assert.Equal("-e x264 -q 20 ", main.optionText.Text)
        main.optionBox.SelectedIndex = 0
        Assert.Equal("-q 30 ", main.optionText.Text)
        ' The program name and the -i and -o arguments, including a quoted input name, are cut
        ' away, leaving only the encoder options.
        main.optionText.Text = "HandBrakeCLI.exe -i ""a b.mkv"" -o out.mp4 -e x264 -q 20"
        Assert.Equal("-e x264 -q 20 ", main.optionText.Text)
        main.optionText.Text = "HandBrakeCLI.exe -i ""a b.avi"" -o x.mp4 -q 30 -e ""x264"""
        Assert.Equal("-q 30 -e ""x264"" ", main.optionText.Text)
        main.optionText.Text = "-e x264 --title 'two words'"
        Assert.Equal("-e x264 --title 'two words' ", main.optionText.Text)
        main.optionText.Text = ""
        ' Typing one character at a time through SelectedText ends with the same text as setting
        ' it all at once.
        For Each key In "-e x264 -q 20"
            main.optionText.SelectedText = key
        Next
        Assert.Equal("-e x264 -q 20 ", main.optionText.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub OptionsMenuTakesTheTypedValues()
        Dim main = OpenMain()
        Dim processes = Function(answer As String)
                            Answering(Sub() main.mnuprocessesToUse.PerformClick(), answer)
                            Return main.mnuprocessesToUse.Text
                        End Function
        ' Typed values are limited: 100 becomes 64, 5 shows with a leading space, 0 or a
        ' non-number gives the default, and -3 gives 1.
        Assert.Equal("64", processes("100"))
        Assert.Equal(" 5", processes("5"))
        Assert.Equal(DefaultProcesses, processes("0"))
        Assert.Equal("1", processes("-3"))
        Assert.Equal(DefaultProcesses, processes("many"))
        ' Only the first character of the answer is kept as the escape character.
        Answering(Sub() main.mnuEscapeCharacterValue.PerformClick(), "%$")
        Assert.Equal("%", main.mnuEscapeCharacterValue.Text)
        Answering(Sub() main.mnuGenSuff.PerformClick(), "webm")
        Assert.Equal("webm", main.mnuGenSuff.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub ResizingKeepsTheMarginsAndTheDesignedMinimum()
        Dim main = OpenMain()
        Dim designed = {main.Width, main.Height, main.fileNames.Width, main.fileNames.Height, main.optionText.Width}
        ' The list and the option text widen by the same 100 pixels as the form, so their right
        ' margins stay fixed.
        main.Size = New Drawing.Size(designed(0) + 100, designed(1) + 60)
        Assert.Equal({designed(2) + 100, designed(4) + 100}, {main.fileNames.Width, main.optionText.Width})
        ' The list's height is rounded down to whole items.
        Assert.InRange(main.fileNames.Height, designed(3) + 60 - main.fileNames.ItemHeight, designed(3) + 60)
        ' Asking for 100 by 100 stops at the designed size, so all five measurements return to
        ' their designed values.
        main.Size = New Drawing.Size(100, 100)
        Assert.Equal(designed, {main.Width, main.Height, main.fileNames.Width, main.fileNames.Height, main.optionText.Width})
        main.Close()
    End Sub
End Class
