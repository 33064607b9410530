<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: the program folder the build puts batchHandBrake.exe in, its ini, the
''' main form opened as the program opens it, and modal windows answered from a Timer.
''' </summary>
Friend Module Driver
    Friend ReadOnly ProgramFolder As String = Path.GetDirectoryName(GetType(Global.batchHandBrake.batchHandBrake).Assembly.Location)
    Friend ReadOnly IniFile As String = Path.Combine(ProgramFolder, "batchHandBrake.ini")
    Friend ReadOnly StubsFolder As String = Path.GetFullPath(Path.Combine(ProgramFolder, "..", "..", "..", "..", "stubs"))

    ''' <summary>What the last OpenMain showed in message boxes while the form loaded.</summary>
    Friend LoadMessages As List(Of String)

    ''' <summary>Writes the ini (none at all when no lines are given) and shows a new main form.</summary>
    Friend Function OpenMain(ParamArray iniLines As String()) As Global.batchHandBrake.batchHandBrake
        File.Delete(IniFile)
        If iniLines.Length > 0 Then File.WriteAllLines(IniFile, iniLines)
        Dim main As New Global.batchHandBrake.batchHandBrake
        LoadMessages = Answering(Sub() main.Show())
        Return main
    End Function

    ''' <summary>
    ''' Runs act. Each modal window it opens is recorded as its caption and texts, one a line. The
    ''' n-th window takes the n-th answer: an InputBox gets it typed in, a folder dialog gets that
    ''' folder chosen, and either is then OKed; a message box, or a window past the answers, is
    ''' closed.
    ''' </summary>
    Friend Function Answering(act As Action, ParamArray answers As String()) As List(Of String)
        Dim seen As New List(Of String)
        Dim handled As New List(Of Form)
        Dim ticker As New Timer With {.Interval = 100}
        AddHandler ticker.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso Not handled.Contains(f))
                If dialog Is Nothing Then Exit Sub
                handled.Add(dialog)
                Dim texts As New List(Of String) From {dialog.Text}
                Dim message = dialog.GetType.GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                If message IsNot Nothing Then texts.Add(message.GetValue(dialog))
                AddTexts(dialog, texts)
                seen.Add(String.Join(vbLf, texts))
                Dim input = dialog.Controls.OfType(Of TextBox).FirstOrDefault
                Dim tree = dialog.Controls.OfType(Of TreeView).FirstOrDefault
                If message Is Nothing AndAlso seen.Count <= answers.Length AndAlso (input IsNot Nothing OrElse tree IsNot Nothing) Then
                    If tree Is Nothing Then
                        input.Text = answers(seen.Count - 1)
                    Else
                        tree.SelectedNode = FolderNode(tree.Nodes(0).Nodes(0), answers(seen.Count - 1))
                    End If
                    dialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                Else
                    dialog.Close()
                End If
            End Sub
        ticker.Start()
        Try
            act()
        Finally
            ticker.Dispose()
        End Try
        Return seen
    End Function

    ''' <summary>Expands the folder tree from node, "/", down to folder.</summary>
    Private Function FolderNode(node As TreeNode, folder As String) As TreeNode
        If node.Tag.ToString = folder Then Return node
        node.Expand()
        Return FolderNode(node.Nodes.Cast(Of TreeNode).First(Function(n) (folder & "/").StartsWith(n.Tag.ToString & "/")), folder)
    End Function

    ''' <summary>A new folder under the temporary folder, holding the named files.</summary>
    Friend Function NewFolder(ParamArray files As String()) As String
        Dim folder = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "bhb " & Guid.NewGuid.ToString("N"))).FullName
        For Each name In files
            File.WriteAllText(Path.Combine(folder, name), name)
        Next
        Return folder
    End Function

    Private Sub AddTexts(parent As Control, texts As List(Of String))
        For Each c As Control In parent.Controls
            If c.Visible AndAlso (TypeOf c Is TextBoxBase OrElse TypeOf c Is Label) Then texts.Add(c.Text)
            AddTexts(c, texts)
        Next
    End Sub
End Module
