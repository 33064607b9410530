''' <summary>
''' Fills the About dialog from the assembly's metadata when it loads, and closes it on OK. The
''' caption uses the assembly title, or the assembly name without any extension when the title is
''' empty.
''' </summary>
Public NotInheritable Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If My.Application.Info.Title <> "" Then
            Me.Text = String.Format("About {0}", My.Application.Info.Title)

        Else
            Me.Text = String.Format("About {0}", System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName))

        End If

        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
