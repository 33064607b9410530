<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class helpScreen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.help = New System.Windows.Forms.RichTextBox
        Me.textHelp = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'help
        '
        Me.help.Location = New System.Drawing.Point(9, 9)
        Me.help.Name = "help"
        Me.help.Size = New System.Drawing.Size(731, 353)
        Me.help.TabIndex = 0
        Me.help.Text = ""
        '
        'textHelp
        '
        Me.textHelp.Location = New System.Drawing.Point(9, 9)
        Me.textHelp.Multiline = True
        Me.textHelp.Name = "textHelp"
        Me.textHelp.Size = New System.Drawing.Size(731, 360)
        Me.textHelp.TabIndex = 1
        '
        'helpScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(748, 378)
        Me.Controls.Add(Me.textHelp)
        Me.Controls.Add(Me.help)
        Me.Name = "helpScreen"
        Me.Text = "General Help"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents help As System.Windows.Forms.RichTextBox
    Friend WithEvents textHelp As System.Windows.Forms.TextBox
End Class
