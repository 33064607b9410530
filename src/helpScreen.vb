' Shows the help file named in inputFile, which the caller sets before the form loads. Loading
' sets the baseline sizes and looks for the file as given, then in the executable's folder. An
' .rtf file goes to the rich text box; any other file is read line by line into the plain text
' box. A missing file shows a message there instead, and resizing keeps both boxes matched to the
' form.
Imports System.Reflection.Assembly
Imports System.IO.Path
Imports System.IO.File
Imports System.IO

Public Class helpScreen
    Public inputFile As String
    Dim rtfWidth, rtfHeight, textWidth, textHeight, formHeight, formWidth As Integer

    Private Sub helpScreen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        rtfWidth = 731
        rtfHeight = 360
        textWidth = 731
        textHeight = 360
        formWidth = 764
        formHeight = 416

        ' Sizes both boxes now. The resize handler measures margins from the baselines, so they
        ' must be set before this call.
        helpScreen_Resize(sender, e)

        Dim inputF As String
        inputF = inputFile

        textHelp.Visible = False
        help.Visible = True

        ' file must reside either in program or current folder
        If Not System.IO.File.Exists(inputF) Then
            inputF = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\" & inputFile

            If Not System.IO.File.Exists(inputF) Then
                textHelp.Visible = True
                help.Visible = False

                textHelp.Text = "Help file '" & inputFile & "' not found in either:" _
                                     & vbCrLf & "    1. the current directory " _
                                     & vbCrLf & "    2. " & System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) _
                                     & vbCrLf & "    3. " & inputF

                Exit Sub
            End If
        End If

        Dim extension As String

        ' Uses the text after the last dot of the name as given, so "notes.Rtf" gives "RTF". With
        ' no dot, InStrRev returns 0 and the whole name is compared.
        extension = UCase(Mid(inputFile, InStrRev(inputFile, ".") + 1))

        If extension = "RTF" Then

            help.LoadFile(inputF)

        Else
            textHelp.Visible = True

            help.Visible = False

            Dim sr As New StreamReader(inputF)

            While sr.Peek <> -1

                ' Each line is trimmed, so any indentation in the file is lost.
                textHelp.Text = textHelp.Text & Trim(sr.ReadLine) & vbCrLf
            End While

            sr.Close()
        End If


        Select Case UCase(inputFile)

            Case "BATCHHANDBRAKE.TXT"
                Me.Text = "batchHandBrake Help"

            Case "BATCHHANDBRAKE.RTF"
                Me.Text = "batchHandBrake Help"

            Case "BATCHHANDBRAKEVERSHIST.TXT"
                Me.Text = "batchHandBrake Version History"

            Case "BATCHHANDBRAKEVERSHIST.RTF"
                Me.Text = "batchHandBrake Version History"


            Case Else
                Me.Text = "batchHandBrake Help"

        End Select

        ' A name such as "guide.txt" falls to the default title and then gets "   - guide.txt"
        ' appended.
        Me.Text = Me.Text & "   - " & inputFile

    End Sub

    Private Sub helpScreen_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        '  don't resize in a minimized window

        If WindowState = FormWindowState.Minimized Then
        Else
            'don't allow any smaller than the original

            If Width < formWidth Then Width = formWidth
            If Height < formHeight Then Height = formHeight

            ' Keeps the baseline margin: the form is 764 wide and the box 731, so the box stays 33
            ' pixels narrower than the form.
            help.Width = Width - (formWidth - rtfWidth)
            help.Height = Height - (formHeight - rtfHeight)

            textHelp.Width = Width - (formWidth - textWidth)
            textHelp.Height = Height - (formHeight - textHeight)

        End If
    End Sub

    Private Sub textHelp_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles textHelp.TextChanged

    End Sub

End Class
