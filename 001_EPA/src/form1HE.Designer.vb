<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class form1HE
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StammdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormstammToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormStammEPAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelldefinitionEPAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VorkalkulationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModelldefinitionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EPAAbschaetzungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.StammdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FormstammToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FormStammEPAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelldefinitionEPAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.VorkalkulationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ModelldefinitionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EPAAbschaetzungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StammdatenToolStripMenuItem, Me.ModelldefinitionEPAToolStripMenuItem, Me.EPAAbschaetzungToolStripMenuItem, Me.InfoToolStripMenuItem, Me.BeendenToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'StammdatenToolStripMenuItem
        '
        Me.StammdatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormstammToolStripMenuItem, Me.FormStammEPAToolStripMenuItem})
        Me.StammdatenToolStripMenuItem.Name = "StammdatenToolStripMenuItem"
        Me.StammdatenToolStripMenuItem.Text = "Stammdaten"
        Me.FormstammToolStripMenuItem.Name = "FormstammToolStripMenuItem"
        Me.FormstammToolStripMenuItem.Text = "Stammdaten Holzernte"
        Me.FormStammEPAToolStripMenuItem.Name = "FormStammEPAToolStripMenuItem"
        Me.FormStammEPAToolStripMenuItem.Text = "Stammdatentabellen EPA"
        '
        'ModelldefinitionEPAToolStripMenuItem
        '
        Me.ModelldefinitionEPAToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VorkalkulationToolStripMenuItem, Me.ModelldefinitionToolStripMenuItem})
        Me.ModelldefinitionEPAToolStripMenuItem.Name = "ModelldefinitionEPAToolStripMenuItem"
        Me.ModelldefinitionEPAToolStripMenuItem.Text = "Modelldefinition EPA"
        Me.VorkalkulationToolStripMenuItem.Name = "VorkalkulationToolStripMenuItem"
        Me.VorkalkulationToolStripMenuItem.Text = "Vorkalkulation"
        Me.ModelldefinitionToolStripMenuItem.Name = "ModelldefinitionToolStripMenuItem"
        Me.ModelldefinitionToolStripMenuItem.Text = "Modelldefinition"
        '
        'EPAAbschaetzungToolStripMenuItem
        '
        Me.EPAAbschaetzungToolStripMenuItem.Name = "EPAAbschaetzungToolStripMenuItem"
        Me.EPAAbschaetzungToolStripMenuItem.Text = "EPA-Abschätzung"
        Me.InfoToolStripMenuItem.Name = "InfoToolStripMenuItem"
        Me.InfoToolStripMenuItem.Text = "Info"
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'form1HE
        '
        Me.ClientSize = New System.Drawing.Size(800, 500)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "form1HE"
        Me.Text = "Holzernte EPA"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
