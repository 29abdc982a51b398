Public NotInheritable Class frmInfo
    Private Sub frmInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Titelleiste auf dem Infodialog initialisieren
        Dim FileName As String
        ' An empty assembly title falls back to the assembly name, so the caption never reads just
        ' "Info ".
        If My.Application.Info.Title <> "" Then
            FileName = My.Application.Info.Title
        Else
            FileName = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = System.String.Format("Info {0}", FileName)

        ' Infodialogfelder beim Start der Anwendung initialisieren.
        Me.LabelProductName.Text = My.Application.Info.ProductName
        Me.LabelVersion.Text = System.String.Format("Version {0}", My.Application.Info.Version.ToString)
        Me.LabelCopyright.Text = My.Application.Info.Copyright
        Me.LabelCompanyName.Text = My.Application.Info.CompanyName
        Me.TextBoxDescription.Text = My.Application.Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        ' Escape also ends the dialog, because OKButton is the form's CancelButton with
        ' DialogResult Cancel.
        Me.Close()
    End Sub

End Class
