''' <summary>
''' The main window: its menu opens the program's forms. Stammdaten and Modelldefinition EPA stay
''' disabled while one of their forms is open; those forms enable them again when they close.
''' </summary>
Public Class form1HE

    Private Sub FormstammToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormstammToolStripMenuItem.Click
        StammdatenToolStripMenuItem.Enabled = False
        Dim frmStamm As New formstamm
        frmStamm.Show()
    End Sub

    Private Sub FormStammEPAToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FormStammEPAToolStripMenuItem.Click
        StammdatenToolStripMenuItem.Enabled = False
        Dim frmStammEPA As New formStammEPA
        frmStammEPA.Show()
    End Sub

    ''' <summary>
    ''' formVork takes its mode from its caption: Vorkalkulation or Modelldefinition.
    ''' </summary>
    Private Sub VorkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VorkalkulationToolStripMenuItem.Click, ModelldefinitionToolStripMenuItem.Click
        ModelldefinitionEPAToolStripMenuItem.Enabled = False
        Dim frmVork As New formVork
        frmVork.Text = CType(sender, ToolStripMenuItem).Text
        frmVork.Show()
    End Sub

    Private Sub EPAAbschaetzungToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EPAAbschaetzungToolStripMenuItem.Click
        Dim frmSerien As New formSerien
        frmSerien.Show()
    End Sub

    Private Sub InfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoToolStripMenuItem.Click
        Using frmAbout As New frmInfo
            frmAbout.ShowDialog(Me)
        End Using
    End Sub

    Private Sub BeendenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

End Class
