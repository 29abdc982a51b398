''' <summary>
''' Opens the program's info form and checks its caption, product name, version, developer and
''' description texts, and that the logo picture box holds an image.
''' </summary>
Public Class FormInfoTests

    <Fact>
    Public Sub Info_ShowsTheProgramsValuesAndLogo()
        Using frmAbout As New frmInfo
            frmAbout.Show()
            Assert.Equal("Info EPA", frmAbout.Text)
            Assert.Equal("EPA – Holzernte-Planung", frmAbout.LabelProductName.Text)
            Assert.Equal("Version 1.0.0.0", frmAbout.LabelVersion.Text)
            Assert.Equal("EPA-Entwickler", frmAbout.LabelCompanyName.Text)
            Assert.StartsWith("Planung von Holzernten", frmAbout.TextBoxDescription.Text)
            Assert.NotNull(frmAbout.LogoPictureBox.Image)
        End Using
    End Sub

End Class
