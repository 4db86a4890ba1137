' Fills the about dialog from the assembly information when it loads, using the assembly name as a
' fallback title, and closes the dialog when OK is clicked.
Imports System.Reflection

Public NotInheritable Class frmAbout

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim apptitle As String
        ' An empty Title falls back to the assembly name with its last extension removed, so an
        ' assembly name such as "My.App" would show as "My".
        If My.Application.Info.Title <> "" Then
            apptitle = My.Application.Info.Title
        Else
            apptitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("Info {0}", apptitle)
        ' Werte der AboutBox1 einfügen.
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
