''' <summary>
''' Runs real conversions through the form. Each test uses ffmpeg from the path to write two short
''' clips into a source folder that also holds notes.txt. It opens the form with the stubs folder as
''' the CLI location and one preset, then sets the mask to "*.avi". The tests press startProcessing
''' and then inspect the target folder, the status text or the recorded message boxes.
''' </summary>
Public Class ProcessingTests
    Private ReadOnly source As String = NewFolder("notes.txt")
    Private ReadOnly target As String = NewFolder()

    ''' <summary>Two one-second clips and a file that the mask "*.avi" leaves out.</summary>
    Private Function OpenOnClips(ParamArray flags As String()) As Global.batchHandBrake.batchHandBrake
        For Each clip In {"a.avi", "b.avi"}
            ' Each clip is one second of the lavfi test pattern at 64x48 and 10 frames per second.
            ' -y overwrites, and WaitForExit ensures the file exists before the form lists it.
            Process.Start("ffmpeg", "-loglevel error -y -f lavfi -i testsrc=duration=1:size=64x48:rate=10 """ & Path.Combine(source, clip) & """").WaitForExit()
        Next
        Dim main = OpenMain({"SOURCE_DIR=" & source, "TARGET_DIR=" & target, "CLI_LOC=" & StubsFolder,
                             "NUM_PROCESSES=2", "OPTIONNAME=small", "OPTIONSTRING=-e x264 -q 30", "SELECTED_OPTION=0"}.Concat(flags).ToArray)
        ' No load messages means both folders and HandBrakeCLI.exe were found.
        Assert.Empty(LoadMessages)
        main.searchPattern.Text = "*.avi"
        Return main
    End Function

    <Fact>
    Public Sub ExecuteConvertsEachSelectedFileIntoTheTargetFolder()
        Dim main = OpenOnClips()
        Assert.Empty(Answering(Sub() main.startProcessing.PerformClick()))
        ' Each output keeps its source's base name with a .mp4 extension.
        Assert.Equal({"a.mp4", "b.mp4"}, Directory.GetFiles(target).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f))
        Assert.True(New FileInfo(Path.Combine(target, "a.mp4")).Length > 1000)
        Assert.Equal("All Processing now compete", main.ToolStripStatusLabel1.Text)
        main.Close()
    End Sub

    <Fact>
    Public Sub DisplayCommandOnlyShowsEachCommandAndStartsNothing()
        Dim main = OpenOnClips("DISPLAY_ONLY")
        Dim shown = Answering(Sub() main.startProcessing.PerformClick())
        ' In display-only mode, each selected file gives one message box, a.avi before b.avi, and
        ' no command is run.
        Assert.Equal(2, shown.Count)
        Assert.Contains("""" & source & "\a.avi""", shown(0))
        Assert.Contains("""" & target & "\a.mp4"" -e x264 -q 30", shown(0))
        Assert.Contains("\b.avi", shown(1))
        Assert.Empty(Directory.GetFiles(target))
        main.Close()
    End Sub

    <Fact>
    Public Sub StartWithNothingSelectedSaysSo()
        Dim main = OpenOnClips()
        ' No file in the source folder ends in ".mkv", so nothing is selected.
        main.searchPattern.Text = "*.mkv"
        Assert.Contains("No files have been selected for processing", Answering(Sub() main.startProcessing.PerformClick()).Single)
        main.Close()
    End Sub
End Class
