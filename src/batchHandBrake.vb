' Runs HandBrakeCLI.exe over a chosen set of files in a source folder from a Windows Forms window,
' selecting files with a wildcard pattern and keeping up to a set number of conversions running at
' once. Settings are read at Load from batchHandBrake.ini beside the executable: GetParameters
' sends each line to SetParm_Value or SetParm_Option, and saveParameters writes them all back when
' the form closes. refreshFileNames fills the file list, and searchPattern_TextChanged runs
' testSelection on every name to set the selection, which the reverse and case check boxes adjust.
' Named option strings live in optionStrings, index-aligned with optionBox items; the chosen one
' fills optionText, which is normalised as it changes and appended to every command.
' startProcessing_Click either shows each command or starts it in one of the prc slots, polling
' the slots about once a minute until every process has exited.
Imports System.IO
Imports System.Threading

Public Class batchHandBrake
    ''' <summary>
    ''' Holds the HandBrake option text for each saved option; slot i belongs to optionBox item i,
    ''' and optionStringCNT is the index of the last slot in use (-1 when none).
    ''' </summary>
    Private optionStrings(100) As String
    Private optionStringCNT As Integer
    ''' <summary>
    ''' Echo of each parameter line taken from the ini file, appended to by SetParm_Value and
    ''' SetParm_Option.
    ''' </summary>
    Private parmSource As String
    Private currOptionName As String
    ''' <summary>
    ''' Form and control sizes captured at Load; Form_Resize uses them as the minimum form size and
    ''' to keep each control's margin to the form edges constant.
    ''' </summary>
    Private formHeight As Integer
    Private formWidth As Integer
    Private optionTextWidth As Integer
    Private fileNamesWidth As Integer
    Private fileNamesHeight As Integer
    ''' <summary>
    ''' Set while optionText_TextChanged rewrites the box, so the TextChanged it raises by doing so
    ''' returns at once.
    ''' </summary>
    Private changingOptionText As Boolean
    Private defaultProcessesToUse As Integer
    ''' <summary>
    ''' Process slots: psi, prc and prcStarted share an index, a slot is busy while prcStarted is
    ''' True, and only indexes below processesToUse are used.
    ''' </summary>
    Private psi(100) As ProcessStartInfo
    Private prc(100) As Process
    Private prcStarted(100) As Boolean
    Private processesToUse As Integer

    Private Sub batchHandBrake_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        saveParameters()
    End Sub

    Private Sub setFormCaption(ByVal inText As String)
        Dim tmpText As String

        tmpText = ""
        If procFolder.Text <> "" Then
            tmpText = " - " & procFolder.Text
        End If
        If inText <> "" Then
            tmpText = tmpText & " - " & inText
        End If

        Text = "batchHandBrake - V" & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Major & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Minor & "." & System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Revision & tmpText
    End Sub

    Private Sub batchHandBrake_Load(sender As Object, e As EventArgs) Handles Me.Load
        ToolStripStatusLabel1.Text = "Starting ......"
        ' Leaves two processors free by default: 8 logical processors give 6, while 1 or 2 fall
        ' back to 1.
        defaultProcessesToUse = System.Environment.ProcessorCount - 2
        If defaultProcessesToUse < 1 Then defaultProcessesToUse = 1

        ' The design-time sizes become the minimum form size and the base for resizing;
        ' Form_Resize does nothing until formHeight is set here.
        formHeight = Height
        formWidth = Width
        optionTextWidth = optionText.Width
        fileNamesWidth = fileNames.Width
        fileNamesHeight = fileNames.Height
        changingOptionText = False

        ' The ini is read first; the process count default applies only while the menu still reads
        ' "<not set>", and the first option is picked only when the ini selected none.
        GetParameters()
        If mnuprocessesToUse.Text = "<not set>" Then mnuprocessesToUse.Text = defaultProcessesToUse
        If optionBox.Items.Count > 0 Then
            If optionBox.SelectedIndex = -1 Then
                optionBox.SelectedIndex = 0
            End If
        End If
        ToolStripStatusLabel1.Text = ""
        setFormCaption("")
        ' Applies the search pattern to the list loaded from SOURCE_DIR; this sets every item's
        ' selection from scratch, so selection flips made while the ini flags were read do not
        ' carry over.
        searchPattern_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Applies one KEY=value line: the key is the text before eq_pos, trimmed and upper-cased, and
    ''' the value is everything after it, trimmed. Each accepted line is echoed into parmSource; an
    ''' unknown key only raises a message.
    ''' </summary>
    Private Sub SetParm_Value(pl As String, eq_pos As Integer)
        Dim curr_parm_name As String

        curr_parm_name = UCase(Trim(Microsoft.VisualBasic.Left(pl, eq_pos - 1)))
        Select Case curr_parm_name
            Case "SOURCE_DIR"
                ' A missing folder raises error 76 (path not found): EH0 puts in the program folder
                ' and Resume Next carries on with the statement after the raise.
                On Error GoTo EH0
                FolderBrowserDialog1.SelectedPath = Trim(Mid(pl, eq_pos + 1))
                If Not Directory.Exists(FolderBrowserDialog1.SelectedPath) Then Error 76
                On Error GoTo 0
                procFolder.Text = FolderBrowserDialog1.SelectedPath
                refreshFileNames()
                parmSource = parmSource & "SOURCE_DIR=" & FolderBrowserDialog1.SelectedPath & vbCrLf
            Case "TARGET_DIR"
                targetDir.Text = Trim(Mid(pl, eq_pos + 1))
                On Error GoTo EH0
                FolderBrowserDialog1.SelectedPath = Trim(Mid(pl, eq_pos + 1))
                If Not Directory.Exists(FolderBrowserDialog1.SelectedPath) Then Error 76
                On Error GoTo 0
                targetDir.Text = FolderBrowserDialog1.SelectedPath
                parmSource = parmSource & "TARGET_DIR=" & FolderBrowserDialog1.SelectedPath & vbCrLf
            ' The folder itself is not checked here; only the presence of HandBrakeCLI.exe
            ' decides, with the program folder as the fallback. parmSource records the path as
            ' read, not the fallback.
            Case "CLI_LOC"
                handbrakeLoc.Text = Trim(Mid(pl, eq_pos + 1))
                On Error GoTo EH0
                FolderBrowserDialog1.SelectedPath = Trim(Mid(pl, eq_pos + 1))
                On Error GoTo 0
                handbrakeLoc.Text = FolderBrowserDialog1.SelectedPath
                If File.Exists(handbrakeLoc.Text & "\HandBrakeCLI.exe") = False Then
                    MsgBox("HandBrakeCLI.exe not found in " & handbrakeLoc.Text & vbCrLf & "SO defaulting to install directory", , "HandBrakeCLI.exe NOT found")
                    handbrakeLoc.Text = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
                End If
                parmSource = parmSource & "CLI_LOC=" & FolderBrowserDialog1.SelectedPath & vbCrLf
            Case "ESCAPECHAR"
                mnuEscapeCharacterValue.Text = Trim(Mid(pl, eq_pos + 1))
                parmSource = parmSource & "ESCAPECHAR=" & mnuEscapeCharacterValue.Text & vbCrLf
            Case "NUM_PROCESSES"
                mnuprocessesToUse.Text = Trim(Mid(pl, eq_pos + 1))
                parmSource = parmSource & "NUM_PROCESSES=" & mnuprocessesToUse.Text & vbCrLf
            Case "GENSUFF"
                mnuGenSuff.Text = Trim(Mid(pl, eq_pos + 1))
                parmSource = parmSource & "GENSUFF=" & mnuGenSuff.Text & vbCrLf
            ' Opens a new slot with empty text, so a name with no following OPTIONSTRING line
            ' still gets an entry and optionStrings stays aligned with optionBox.
            Case "OPTIONNAME"
                optionBox.Items.Add(Trim(Mid(pl, eq_pos + 1)))
                optionStringCNT += 1
                optionStrings(optionStringCNT) = ""
                parmSource = parmSource & "OPTIONNAME=" & Trim(Mid(pl, eq_pos + 1)) & vbCrLf
            ' Fills the slot opened by the latest OPTIONNAME, so each OPTIONSTRING line has to
            ' come after its name.
            Case "OPTIONSTRING"
                optionStrings(optionStringCNT) = Trim(Mid(pl, eq_pos + 1))
                parmSource = parmSource & "OPTIONSTRING=" & Trim(Mid(pl, eq_pos + 1)) & vbCrLf
            ' Needs all OPTIONNAME lines before it so the index exists; when the index changes,
            ' optionBox_SelectedIndexChanged copies that option's text into optionText.
            ' saveParameters writes this line last for that reason.
            Case "SELECTED_OPTION"
                optionBox.SelectedIndex = Val(Trim(Mid(pl, eq_pos + 1)))
                parmSource = parmSource & "SELECTED_OPTION=" & Trim(Mid(pl, eq_pos + 1)) & vbCrLf
            Case Else
                MsgBox("Unknown parameter : " & curr_parm_name)
        End Select

        Exit Sub

EH0:
        FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        MsgBox("Folder " & Trim(Mid(pl, eq_pos + 1)) & " not found." & vbCrLf & FolderBrowserDialog1.SelectedPath & " substituted")
        Resume Next
    End Sub
    ''' <summary>
    ''' Treats a line without "=" as a flag, matched case-insensitively on its first 20 characters
    ''' after trimming; anything else, blank lines included, is echoed to parmSource but otherwise
    ''' ignored. Changing a check box here raises its CheckedChanged handler.
    ''' </summary>
    Sub SetParm_Option(parm_line As String)
        parmSource = parmSource & Microsoft.VisualBasic.Left(Trim(parm_line), 20) & vbCrLf
        Select Case UCase(Microsoft.VisualBasic.Left(Trim(parm_line), 20))
            Case "REVERSE_SELECTION"
                reverseSelection.Checked = True
            Case "KEEP_SELECTION"
                reverseSelection.Checked = False
            Case "DISPLAY_ONLY"
                DisplayCommandOnly.Checked = True
            Case "EXECUTE"
                DisplayCommandOnly.Checked = False
            Case "CASE_SENSITIVE"
                caseSensitive.Checked = True
            Case "CASE_INSENSITIVE"
                caseSensitive.Checked = False
        End Select
    End Sub

    ''' <summary>
    ''' Reads batchHandBrake.ini from the executable's folder, creating it empty on first run, after
    ''' setting the defaults that its lines may override. Lines containing "=" go to SetParm_Value
    ''' and all others to SetParm_Option, in file order.
    ''' </summary>
    Sub GetParameters()
        If File.Exists(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\batchHandBrake.ini") = False Then
            Dim objFile As FileStream = File.Create(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\batchHandBrake.ini")
            objFile.Close()
        End If
        Dim inFile As StreamReader = New StreamReader(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\batchHandBrake.ini")

        Dim respLine As String
        Dim respLineTMP As String
        Dim newEqPos As Integer
        Dim newValueFound As Boolean

        newValueFound = False

        ' Uses the standard install folder when HandBrakeCLI.exe is there, otherwise the program
        ' folder.
        If File.Exists("c:\Program Files\Handbrake\HandBrakeCLI.exe") = False Then
            handbrakeLoc.Text = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Else
            handbrakeLoc.Text = "c:\Program Files\Handbrake"
        End If
        ' -1 means no option slots yet; each OPTIONNAME line increments it before use.
        optionStringCNT = -1
        procFolder.Text = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        targetDir.Text = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        FolderBrowserDialog1.SelectedPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        mnuEscapeCharacterValue.Text = "\"

        ' Finally closes the reader even when a handler throws part way through the file.
        Try
            Do While inFile.Peek <> -1
                respLine = inFile.ReadLine
                respLineTMP = Trim(respLine)
                newEqPos = InStr(respLineTMP, "=")
                If newEqPos <> 0 Then
                    SetParm_Value(respLine, newEqPos)
                Else
                    SetParm_Option(respLine)
                End If
            Loop
        Finally
            inFile.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the whole ini from the current controls when the form closes, replacing the
    ''' previous content. The order serves the reload: folders first so the file list can load,
    ''' flags next, then each OPTIONNAME/OPTIONSTRING pair, and SELECTED_OPTION last.
    ''' </summary>
    Private Sub saveParameters()
        If File.Exists(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\batchHandBrake.ini") = False Then
            Dim objFile As FileStream = File.Create(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\batchHandBrake.ini")
            objFile.Close()
        End If
        Dim outFile As StreamWriter = New StreamWriter(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\batchHandBrake.ini")

        outFile.WriteLine("TARGET_DIR=" & targetDir.Text)
        outFile.WriteLine("SOURCE_DIR=" & procFolder.Text)
        outFile.WriteLine("CLI_LOC=" & handbrakeLoc.Text)
        outFile.WriteLine("ESCAPECHAR=" & mnuEscapeCharacterValue.Text)
        outFile.WriteLine("GENSUFF=" & mnuGenSuff.Text)
        outFile.WriteLine("NUM_PROCESSES=" & mnuprocessesToUse.Text)
        If caseSensitive.Checked = True Then
            outFile.WriteLine("CASE_SENSITIVE")
        Else
            outFile.WriteLine("CASE_INSENSITIVE")
        End If
        If reverseSelection.Checked = True Then
            outFile.WriteLine("REVERSE_SELECTION")
        Else
            outFile.WriteLine("KEEP_SELECTION")
        End If
        If DisplayCommandOnly.Checked = True Then
            outFile.WriteLine("DISPLAY_ONLY")
        Else
            outFile.WriteLine("EXECUTE")
        End If
        ' Pairs item i with optionStrings(i), relying on both having been appended together in
        ' saveOptions_Click or SetParm_Value.
        For i = 0 To optionBox.Items.Count - 1
            outFile.WriteLine("OPTIONNAME=" & optionBox.Items.Item(i).ToString)
            outFile.WriteLine("OPTIONSTRING=" & optionStrings(i))
        Next
        ' Str puts a leading space before non-negative numbers, which Trim removes; with nothing
        ' selected this writes -1.
        outFile.WriteLine("SELECTED_OPTION=" & Trim(Str(optionBox.SelectedIndex)))

        outFile.Close()
    End Sub

    ''' <summary>
    ''' Lets the user pick the source folder; the list is reloaded and the pattern reapplied even on
    ''' Cancel, so the current folder is re-read as well.
    ''' </summary>
    Private Sub fndDir_Click(sender As Object, e As EventArgs) Handles fndDir.Click
        Dim result As DialogResult
        Dim objFolderBrowseDialog As New FolderBrowserDialog
        objFolderBrowseDialog.Description = "Select the Folder to be processed"
        objFolderBrowseDialog.RootFolder = System.Environment.SpecialFolder.MyComputer
        result = objFolderBrowseDialog.ShowDialog()
        If result = DialogResult.OK Then
            procFolder.Text = objFolderBrowseDialog.SelectedPath
        End If
        refreshFileNames()
        searchPattern_TextChanged(sender, e)

    End Sub
    ''' <summary>
    ''' Lists the files directly in procFolder, without subfolders, and cuts off the folder prefix
    ''' so names are relative. A drive root such as "C:\" (length 3) already ends in a separator;
    ''' for "C:\Videos" (length 9) the path "C:\Videos\a.mkv" is cut at 10 to give "a.mkv".
    ''' </summary>
    Private Sub refreshFileNames()
        Dim defolderNameLen As Integer
        defolderNameLen = procFolder.Text.Length
        fileNames.Items.Clear()
        Dim fileName As String
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(procFolder.Text)
            fileName = foundFile
            If defolderNameLen = 3 Then
                fileNames.Items.Add(fileName.Substring(defolderNameLen))
            Else
                fileNames.Items.Add(fileName.Substring(defolderNameLen + 1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Accepts the chosen folder only if it holds HandBrakeCLI.exe; otherwise the program folder is
    ''' used. Cancel leaves the location unchanged.
    ''' </summary>
    Private Sub fndHandBrakeLoc_Click(sender As Object, e As EventArgs) Handles fndHandBrakeLoc.Click
        Dim result As DialogResult
        Dim objFolderBrowseDialog As New FolderBrowserDialog
        objFolderBrowseDialog.Description = "Select the Folder containing HandBrakeCLI.exe"
        objFolderBrowseDialog.RootFolder = System.Environment.SpecialFolder.MyComputer
        result = objFolderBrowseDialog.ShowDialog()
        If result = DialogResult.OK Then
            If File.Exists(objFolderBrowseDialog.SelectedPath & "\HandBrakeCLI.exe") = False Then
                MsgBox("HandBrakeCLI.exe not found in " & objFolderBrowseDialog.SelectedPath & vbCrLf & "So defaulting to install directory", , "HandBrakeCLI.exe NOT found")
                handbrakeLoc.Text = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
            Else
                handbrakeLoc.Text = objFolderBrowseDialog.SelectedPath
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets every item's selection: a name matching the pattern is selected, or deselected when
    ''' reverseSelection is checked, and every other name gets the opposite. With caseSensitive off,
    ''' pattern and name are both upper-cased before the test.
    ''' </summary>
    Private Sub searchPattern_TextChanged(sender As Object, e As EventArgs) Handles searchPattern.TextChanged
        Dim selectedFileName As String
        Dim thisPattern As String

        Dim selCnt As Integer
        selCnt = 0
        For i = 0 To fileNames.Items.Count - 1
            ' Lets the window repaint and respond while long lists are processed.
            Application.DoEvents()
            thisPattern = searchPattern.Text
            selectedFileName = fileNames.Items.Item(i).ToString
            If caseSensitive.Checked = False Then
                thisPattern = UCase(searchPattern.Text)
                selectedFileName = UCase(fileNames.Items.Item(i).ToString)
            End If
            If testSelection(thisPattern, selectedFileName) = True Then
                If reverseSelection.Checked = True Then
                    fileNames.SetSelected(i, False)
                Else
                    fileNames.SetSelected(i, True)
                End If
            Else
                If reverseSelection.Checked = True Then
                    fileNames.SetSelected(i, True)
                Else
                    fileNames.SetSelected(i, False)
                End If
            End If
        Next
        selCnt = fileNames.SelectedIndices.Count
        setFormCaption("Files Selected :" & Str(selCnt) & " of " & Str(fileNames.Items.Count))
        ToolStripStatusLabel1.Text = "Files Selected :" & Str(selCnt) & " of " & Str(fileNames.Items.Count)
    End Sub

    ''' <summary>
    ''' Matches a whole file name against a pattern in one left-to-right pass. In the pattern, "*"
    ''' skips name characters up to the first one equal to the character after it, "." matches any
    ''' single character, and the escape character makes the next pattern character literal; a
    ''' trailing "*" matches the rest. The match succeeds only when name and pattern run out
    ''' together.
    ''' </summary>
    Private Function testSelection(inPattern As String, inFileName As String) As Boolean
        Dim inFileChr As String
        Dim inFileCNT As Integer
        Dim inPatternChr As String
        Dim inPatternCNT As Integer
        Dim incCNT As Integer
        Dim savedAction As String

        Dim testVal As Boolean
        Dim lookAheadPatternchr As String
        Dim startPatternCNT As Integer
        testVal = False
        lookAheadPatternchr = ""
        inPatternCNT = 1
        inFileCNT = 1
        inPatternChr = Mid(inPattern, inPatternCNT, 1)
        inFileChr = Mid(inFileName, inFileCNT, 1)

        'implement a common special case *.ext
        'mainly of use when working with file names
        If Len(inPattern) > 2 And Microsoft.VisualBasic.Left(inPattern, 2) = "*." And InStr(3, inPattern, ".") = 0 And InStr(3, inPattern, "*") = 0 And InStr(inFileName, ".") > 0 AndAlso Mid(inFileName, InStrRev(inFileName, ".") + 1) = Mid(inPattern, 3) Then
            testVal = True

            'implement full pattern matching code
        Else
            savedAction = ""
            ' The first pattern character is classified here the same way as at each later step
            ' inside the loop.
            If inPatternChr = "*" Then
                ' A lone "*" matches any name.
                If inPatternCNT = Len(inPattern) Then
                    testVal = True
                    GoTo EndIt
                End If
                savedAction = "*"
                lookAheadPatternchr = Mid(inPattern, inPatternCNT + 1, 1)
            ElseIf inPatternChr = "." Then
                savedAction = "."
            ElseIf inPatternChr = mnuEscapeCharacterValue.Text Then
                If inPatternCNT <> Len(inPattern) Then
                    inPatternCNT += 1
                    inPatternChr = Mid(inPattern, inPatternCNT, 1)
                End If
            End If
            ' startPatternCNT remembers the position whose state is loaded, so the block after
            ' each step reloads only when the position has moved.
            startPatternCNT = inPatternCNT
            For incCNT = 1 To Len(inFileName)
                ' A "." consumes one name character without comparing it.
                If savedAction = "." Then
                    inPatternCNT += 1
                ElseIf savedAction = "*" Then
                    ' While skipping for "*", a name character equal to the look-ahead character
                    ' moves the pattern past both; that character is compared literally, so in
                    ' "*." the dot is a real dot. The first such character ends the skip: "*x"
                    ' against "axbx" stops at the first x and then fails on b.
                    If Mid(inFileName, incCNT, 1) = lookAheadPatternchr Then
                        inPatternCNT += 2
                    End If
                Else
                    ' A literal character has to equal the name character; once the pattern is
                    ' used up, inPatternChr is empty and any further name character fails here.
                    If inPatternChr <> Mid(inFileName, incCNT, 1) Then
                        testVal = False
                        GoTo EndIt
                    End If
                    inPatternCNT += 1
                End If
                If inPatternCNT <> startPatternCNT Then
                    startPatternCNT = inPatternCNT
                    inPatternChr = Mid(inPattern, inPatternCNT, 1)
                    savedAction = ""
                    If inPatternChr = "*" Then
                        If inPatternCNT = Len(inPattern) Then
                            testVal = True
                            GoTo EndIt
                        End If
                        savedAction = "*"
                        lookAheadPatternchr = Mid(inPattern, inPatternCNT + 1, 1)
                    ElseIf inPatternChr = "." Then
                        savedAction = "."
                    ElseIf inPatternChr = mnuEscapeCharacterValue.Text Then
                        If inPatternCNT <> Len(inPattern) Then
                            inPatternCNT += 1
                            inPatternChr = Mid(inPattern, inPatternCNT, 1)
                        End If
                    End If
                End If
            Next
            ' Example: "a.c" against "abc" matches a, consumes b, matches c and ends at position
            ' 4, which is Len + 1, so the name matches.
            If inPatternCNT = Len(inPattern) + 1 Then
                testVal = True
            End If
        End If
EndIt:
        testSelection = testVal
    End Function

    Private Sub findTargetDir_Click(sender As Object, e As EventArgs) Handles findTargetDir.Click
        Dim result As DialogResult
        Dim objFolderBrowseDialog As New FolderBrowserDialog
        objFolderBrowseDialog.Description = "Select the Folder to place all of the generated files in"
        objFolderBrowseDialog.RootFolder = System.Environment.SpecialFolder.MyComputer
        result = objFolderBrowseDialog.ShowDialog()
        If result = DialogResult.OK Then
            targetDir.Text = objFolderBrowseDialog.SelectedPath
        End If

    End Sub

    ''' <summary>
    ''' Keeps only the first character of the answer; an empty answer, which is also what Cancel
    ''' returns, becomes a space.
    ''' </summary>
    Private Sub mnuEscapeCharacterValue_Click(sender As Object, e As EventArgs) Handles mnuEscapeCharacterValue.Click
        Dim tmpEscapeChar As String
        tmpEscapeChar = InputBox("Enter Escape Character", "New Escape Character", mnuEscapeCharacterValue.Text)
        mnuEscapeCharacterValue.Text = Microsoft.VisualBasic.Left(tmpEscapeChar & " ", 1)
    End Sub

    ''' <summary>
    ''' Appends the typed name and the current option text as a new option; line breaks become
    ''' spaces because each option has to fit on one OPTIONSTRING line of the ini. Names are not
    ''' checked for duplicates.
    ''' </summary>
    Private Sub saveOptions_Click(sender As Object, e As EventArgs) Handles saveOptions.Click
        optionBox.Items.Add(optionName.Text)
        optionName.Text = ""
        optionStringCNT += 1
        optionStrings(optionStringCNT) = optionText.Text
        optionStrings(optionStringCNT) = optionStrings(optionStringCNT).Replace(vbCr, " ")
        optionStrings(optionStringCNT) = optionStrings(optionStringCNT).Replace(vbLf, " ")
    End Sub

    Private Sub batchHandBrake_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Form_Resize()
    End Sub

    ''' <summary>
    ''' Returns until Load has recorded the base sizes, since Resize can fire earlier. The form is
    ''' held at no less than its design size, and the list and option box grow by the form's change:
    ''' with the form 600 high and the list 400, a form of 800 gives a list of 600.
    ''' </summary>
    Private Sub Form_Resize()
        If formHeight = 0 Then Exit Sub
        If WindowState <> FormWindowState.Minimized Then

            If Width < formWidth Then
                Width = formWidth
            End If
            If Height < formHeight Then
                Height = formHeight
            End If
            fileNames.Height = Height - (formHeight - fileNamesHeight)
            fileNames.Width = Width - (formWidth - fileNamesWidth)
            optionText.Width = Width - (formWidth - optionTextWidth)
        End If
    End Sub
    ''' <summary>
    ''' Flipping the flag inverts every item's selection, which gives the same result as rerunning
    ''' the pattern with the new flag. Each SetSelected raises fileNames_SelectedIndexChanged, which
    ''' updates the counts.
    ''' </summary>
    Private Sub reverseSelection_CheckedChanged(sender As Object, e As EventArgs) Handles reverseSelection.CheckedChanged
        For i = 0 To fileNames.Items.Count - 1
            If fileNames.GetSelected(i) Then
                fileNames.SetSelected(i, False)
            Else
                fileNames.SetSelected(i, True)
            End If

        Next

    End Sub

    ''' <summary>
    ''' The match result depends on case, so the whole selection is recomputed.
    ''' </summary>
    Private Sub caseSensitive_CheckedChanged(sender As Object, e As EventArgs) Handles caseSensitive.CheckedChanged
        searchPattern_TextChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Shows the stored text of the chosen option; the assignment raises optionText_TextChanged,
    ''' which reformats it.
    ''' </summary>
    Private Sub optionBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles optionBox.SelectedIndexChanged
        optionText.Text = optionStrings(optionBox.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Builds one HandBrakeCLI command per selected file, reading from procFolder and writing
    ''' targetDir\name.suffix, with optionText appended. In display mode each command is only shown;
    ''' otherwise each file waits for a free slot and is started there, and after the last one the
    ''' handler waits until every slot's process has exited.
    ''' </summary>
    Private Sub startProcessing_Click(sender As Object, e As EventArgs) Handles startProcessing.Click
        Dim inLoc As Integer
        Dim fileNameNoExt As String
        Dim tmp As Integer
        Dim doProcess As Boolean
        Dim optTmp As String
        Dim tmp1 As Integer

        If fileNames.SelectedIndices.Count = 0 Then
            MsgBox("No files have been selected for processing")
            Exit Sub
        End If
        ' Val ignores the leading space Str leaves in the menu text; the menu handler keeps the
        ' value between 1 and 64, within the 101 slots.
        processesToUse = Val(mnuprocessesToUse.Text)
        ' The waits below let the window respond, so Start is off until this run ends, and the
        ' run works on the files selected now.
        startProcessing.Enabled = False

        ' Frees the slots for this run; none can still be running because Start stays off until
        ' the previous run has finished.
        For tmp = 0 To processesToUse - 1
            prcStarted(tmp) = False
        Next
        For Each inLoc In fileNames.SelectedIndices.Cast(Of Integer).ToArray
            ' Only the last extension is dropped: "show.s01.mkv" gives "show.s01".
            If InStr(fileNames.Items(inLoc), ".") > 0 Then
                fileNameNoExt = Microsoft.VisualBasic.Left(fileNames.Items(inLoc), InStrRev(fileNames.Items(inLoc), ".") - 1)
            Else
                fileNameNoExt = fileNames.Items(inLoc)
            End If

            If DisplayCommandOnly.Checked = True Then
                ' Shows the full command in an editable box so it can be copied; nothing is
                ' started in this mode.
                optTmp = InputBox("Generated Command:", "HandBrake Command", "cmd.exe /c """ & handbrakeLoc.Text & "\HandBrakeCLI.exe"" " & " -i """ & procFolder.Text & "\" & fileNames.Items(inLoc) & """" & " -o """ & targetDir.Text & "\" & fileNameNoExt & "." & mnuGenSuff.Text & """ " & optionText.Text)
            Else
                doProcess = True
                ' Scans for the first free slot, and Exit For leaves tmp at its index for the
                ' lines after the loop. If all are busy it waits 241 × 250 ms, about a minute,
                ' while pumping messages, then frees slots whose process has exited and scans
                ' again.
                While doProcess
                    For tmp = 0 To processesToUse - 1
                        If prcStarted(tmp) = False Then
                            doProcess = False
                            Exit For
                        End If
                    Next
                    Me.Refresh()
                    If doProcess = True Then
                        For tmp1 = 0 To 240
                            Thread.Sleep(250)
                            Me.Refresh()
                            Application.DoEvents()
                        Next
                        For tmp = 0 To processesToUse - 1
                            If prcStarted(tmp) = True Then
                                If prc(tmp).HasExited = True Then
                                    prcStarted(tmp) = False
                                End If
                            End If
                        Next
                    End If
                End While
                ' HandBrakeCLI.exe is started directly with the same arguments the display mode
                ' shows, without the cmd.exe wrapper.
                psi(tmp) = New ProcessStartInfo
                psi(tmp).Arguments = " -i """ & procFolder.Text & "\" & fileNames.Items(inLoc) & """" & " -o """ & targetDir.Text & "\" & fileNameNoExt & "." & mnuGenSuff.Text & """ " & optionText.Text
                psi(tmp).FileName = handbrakeLoc.Text & "\HandBrakeCLI.exe"
                ' Releases the Process object left in this slot by an earlier file before the slot
                ' is reused.
                If prc(tmp) IsNot Nothing Then prc(tmp).Dispose()
                prc(tmp) = New Process
                prc(tmp).StartInfo = psi(tmp)
                prc(tmp).Start()
                prcStarted(tmp) = True

            End If

            ToolStripStatusLabel1.Text = "Now processing " & fileNames.Items(inLoc)
            statusStrip1.Refresh()
        Next

        ' Waits until every slot is free, polling about once a minute as above, with tmp1 counting
        ' busy slots for the status line. In display mode no slot was started, so this ends after
        ' one pass.
        doProcess = True
        While doProcess
            doProcess = False
            tmp1 = 0
            For tmp = 0 To processesToUse - 1
                If prcStarted(tmp) = True Then
                    doProcess = True
                    tmp1 += 1
                End If
            Next
            Me.Refresh()
            If doProcess = True Then
                For tmp2 = 0 To 240
                    Thread.Sleep(250)
                    Me.Refresh()
                    Application.DoEvents()
                Next
                For tmp = 0 To processesToUse - 1
                    If prcStarted(tmp) = True Then
                        If prc(tmp).HasExited = True Then
                            prcStarted(tmp) = False
                        End If
                    End If
                Next
            End If

            ToolStripStatusLabel1.Text = "Waiting for " & Str(tmp1) & " processes to finish"
            statusStrip1.Refresh()
        End While

        ToolStripStatusLabel1.Text = "All Processing now compete"
        statusStrip1.Refresh()
        startProcessing.Enabled = True

    End Sub

    ''' <summary>
    ''' The answer replaces the suffix as typed; it goes after a dot in each output name.
    ''' </summary>
    Private Sub mnuGenSuff_Click(sender As Object, e As EventArgs) Handles mnuGenSuff.Click
        mnuGenSuff.Text = InputBox("Enter the suffix to be generated", "New File Suffix", mnuGenSuff.Text)
    End Sub

    ''' <summary>
    ''' Keeps the caption and status counts in step with clicks in the list and with SetSelected
    ''' calls.
    ''' </summary>
    Private Sub fileNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles fileNames.SelectedIndexChanged
        setFormCaption("Files Selected :" & Str(fileNames.SelectedIndices.Count) & " of " & Str(fileNames.Items.Count))
        ToolStripStatusLabel1.Text = "Files Selected :" & Str(fileNames.SelectedIndices.Count) & " of " & Str(fileNames.Items.Count)
    End Sub

    ''' <summary>
    ''' Normalises the option text on every change: it splits the text into tokens at spaces,
    ''' keeping "..." or '...' groups whole with their quotes, drops -i and -o with the token after
    ''' each and any token containing HandBrakeCLI.exe, and joins the rest with single spaces plus
    ''' one trailing space. Pasting "C:\hb\HandBrakeCLI.exe" -i "a.mkv" -o "b.mp4" -q 20 leaves "-q
    ''' 20 ".
    ''' </summary>
    Private Sub optionText_TextChanged(sender As Object, e As EventArgs) Handles optionText.TextChanged
        If Len(optionText.Text) = 0 Then
            Exit Sub
        End If

        ' Setting optionText.Text below raises this event again, and the flag makes that call
        ' return at once.
        If changingOptionText Then
            Exit Sub
        End If
        changingOptionText = True
        Dim cnt As Integer
        Dim optionPart As String
        Dim partCNT As Integer
        Dim parts(100) As String
        Dim newOptionText As String
        Dim caret As Integer
        caret = optionText.SelectionStart
        cnt = 1
        optionPart = ""
        partCNT = -1
        ' The loop stops one short of the last character, which is added after the loop unless it
        ' is a space; typing "-q  " thus becomes "-q " with the caret at the end.
        While cnt <= Len(optionText.Text) - 1
            If Mid(optionText.Text, cnt, 1) = " " Then
                If optionPart <> "" Then
                    partCNT += 1
                    parts(partCNT) = optionPart
                    optionPart = ""
                End If
            ElseIf Mid(optionText.Text, cnt, 1) = """" Then
                optionPart &= Mid(optionText.Text, cnt, 1)
                cnt += 1
                While (cnt <= Len(optionText.Text) - 1) And Not Mid(optionText.Text, cnt, 1) = """"
                    optionPart &= Mid(optionText.Text, cnt, 1)
                    cnt += 1
                End While
                If cnt <= Len(optionText.Text) Then
                    optionPart &= Mid(optionText.Text, cnt, 1)
                End If
                partCNT += 1
                parts(partCNT) = optionPart
                optionPart = ""
            ElseIf Mid(optionText.Text, cnt, 1) = "'" Then
                optionPart &= Mid(optionText.Text, cnt, 1)
                cnt += 1
                While (cnt <= Len(optionText.Text) - 1) And Not Mid(optionText.Text, cnt, 1) = "'"
                    optionPart &= Mid(optionText.Text, cnt, 1)
                    cnt += 1
                End While
                If cnt <= Len(optionText.Text) Then
                    optionPart &= Mid(optionText.Text, cnt, 1)
                End If
                partCNT += 1
                parts(partCNT) = optionPart
                optionPart = ""
            Else
                optionPart &= Mid(optionText.Text, cnt, 1)
            End If
            cnt += 1
        End While
        If Mid(optionText.Text, cnt, 1) <> " " Then
            optionPart &= Mid(optionText.Text, cnt, 1)
        End If
        If optionPart <> "" Then
            partCNT += 1
            parts(partCNT) = optionPart
            optionPart = ""
        End If

        newOptionText = ""
        For cnt = 0 To partCNT
            ' Changing the loop variable skips the token after -i or -o, which is the path.
            If (parts(cnt) = "-i") Or (parts(cnt) = "-o") Then
                optionPart = optionPart & parts(cnt) & vbCrLf
                cnt = cnt + 1
            Else
                If InStr(parts(cnt), "HandBrakeCLI.exe") > 0 Then
                Else
                    newOptionText = newOptionText & parts(cnt) & " "
                End If
            End If
            optionPart = optionPart & parts(cnt) & vbCrLf
        Next

        optionText.Text = newOptionText
        ' Setting the text puts the caret at the start, so it goes back where the typing left it.
        optionText.SelectionStart = Math.Min(caret, Len(newOptionText))
        changingOptionText = False
    End Sub

    ''' <summary>
    ''' Accepts 1 to 64: larger numbers become 64, 0 restores the default from Load, and negatives
    ''' become 1. A blank, non-numeric or cancelled answer gives 0 from Val and so also restores the
    ''' default.
    ''' </summary>
    Private Sub mnuprocessesToUse_Click(sender As Object, e As EventArgs) Handles mnuprocessesToUse.Click
        Dim inTmp As String
        inTmp = InputBox("Enter the number of processes to use", "Number of Processors", mnuprocessesToUse.Text)
        If Val(inTmp) > 0 Then
            If Val(inTmp) <= 64 Then
                mnuprocessesToUse.Text = Str(Val(inTmp))
            Else
                mnuprocessesToUse.Text = "64"
            End If
        ElseIf Val(inTmp) = 0 Then
            mnuprocessesToUse.Text = defaultProcessesToUse
        Else
            mnuprocessesToUse.Text = "1"

        End If
    End Sub

    Private Sub AboutToolStripItem_Click(sender As Object, e As EventArgs) Handles AboutToolStripItem.Click
        frmAbout.ShowDialog()

    End Sub

    ''' <summary>
    ''' Sets helpScreen's inputFile to the help document before showing it modally; the
    ''' version-history item does the same with another file.
    ''' </summary>
    Private Sub HelpToolStripItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripItem.Click
        helpScreen.Activate()
        helpScreen.inputFile = "batchHandBrake.rtf"
        helpScreen.ShowDialog()
    End Sub

    Private Sub VersionInformationItem_Click(sender As Object, e As EventArgs) Handles VersionInformationItem.Click
        helpScreen.Activate()
        helpScreen.inputFile = "batchHandBrakeVersHist.rtf"
        helpScreen.ShowDialog()
    End Sub


End Class
