<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class formStammEPA
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.dgvEHDef = New System.Windows.Forms.DataGridView
        Me.FlowLayoutPanel3 = New System.Windows.Forms.FlowLayoutPanel
        Me.optEHDefHiebskennung = New System.Windows.Forms.RadioButton
        Me.optEHDefBehandlungseinheit = New System.Windows.Forms.RadioButton
        Me.optEHDefBHT = New System.Windows.Forms.RadioButton
        Me.optEHDefFoA98 = New System.Windows.Forms.RadioButton
        Me.optEHDefAltersindex = New System.Windows.Forms.RadioButton
        Me.optEHDefAltersindexzuBHT = New System.Windows.Forms.RadioButton
        Me.btnAnzeigen = New System.Windows.Forms.Button
        Me.btnSpeichern = New System.Windows.Forms.Button
        Me.btnZurueck = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgvEHDef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FlowLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.dgvEHDef, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.FlowLayoutPanel3, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(2, 4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 11.11111!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 88.88889!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(675, 521)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'dgvEHDef
        '
        Me.dgvEHDef.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvEHDef.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvEHDef.Location = New System.Drawing.Point(3, 60)
        Me.dgvEHDef.Name = "dgvEHDef"
        Me.dgvEHDef.Size = New System.Drawing.Size(669, 458)
        Me.dgvEHDef.TabIndex = 5
        '
        'FlowLayoutPanel3
        '
        Me.FlowLayoutPanel3.AutoScroll = True
        Me.FlowLayoutPanel3.AutoScrollMinSize = New System.Drawing.Size(400, 30)
        Me.FlowLayoutPanel3.Controls.Add(Me.optEHDefHiebskennung)
        Me.FlowLayoutPanel3.Controls.Add(Me.optEHDefBehandlungseinheit)
        Me.FlowLayoutPanel3.Controls.Add(Me.optEHDefBHT)
        Me.FlowLayoutPanel3.Controls.Add(Me.optEHDefFoA98)
        Me.FlowLayoutPanel3.Controls.Add(Me.optEHDefAltersindex)
        Me.FlowLayoutPanel3.Controls.Add(Me.optEHDefAltersindexzuBHT)
        Me.FlowLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.FlowLayoutPanel3.Name = "FlowLayoutPanel3"
        Me.FlowLayoutPanel3.Size = New System.Drawing.Size(669, 51)
        Me.FlowLayoutPanel3.TabIndex = 4
        '
        'optEHDefHiebskennung
        '
        Me.optEHDefHiebskennung.AutoSize = True
        Me.optEHDefHiebskennung.Location = New System.Drawing.Point(3, 3)
        Me.optEHDefHiebskennung.Name = "optEHDefHiebskennung"
        Me.optEHDefHiebskennung.Size = New System.Drawing.Size(126, 17)
        Me.optEHDefHiebskennung.TabIndex = 0
        Me.optEHDefHiebskennung.Text = "EHDefHiebskennung"
        Me.optEHDefHiebskennung.UseVisualStyleBackColor = True
        '
        'optEHDefBehandlungseinheit
        '
        Me.optEHDefBehandlungseinheit.AutoSize = True
        Me.optEHDefBehandlungseinheit.Location = New System.Drawing.Point(135, 3)
        Me.optEHDefBehandlungseinheit.Name = "optEHDefBehandlungseinheit"
        Me.optEHDefBehandlungseinheit.Size = New System.Drawing.Size(150, 17)
        Me.optEHDefBehandlungseinheit.TabIndex = 1
        Me.optEHDefBehandlungseinheit.Text = "EHDefBehandlungseinheit"
        Me.optEHDefBehandlungseinheit.UseVisualStyleBackColor = True
        '
        'optEHDefBHT
        '
        Me.optEHDefBHT.AutoSize = True
        Me.optEHDefBHT.Location = New System.Drawing.Point(291, 3)
        Me.optEHDefBHT.Name = "optEHDefBHT"
        Me.optEHDefBHT.Size = New System.Drawing.Size(133, 17)
        Me.optEHDefBHT.TabIndex = 3
        Me.optEHDefBHT.Text = "EHDefBehandlungstyp"
        Me.optEHDefBHT.UseVisualStyleBackColor = True
        '
        'optEHDefFoA98
        '
        Me.optEHDefFoA98.AutoSize = True
        Me.optEHDefFoA98.Location = New System.Drawing.Point(430, 3)
        Me.optEHDefFoA98.Name = "optEHDefFoA98"
        Me.optEHDefFoA98.Size = New System.Drawing.Size(88, 17)
        Me.optEHDefFoA98.TabIndex = 4
        Me.optEHDefFoA98.Text = "EHDefFoA98"
        Me.optEHDefFoA98.UseVisualStyleBackColor = True
        '
        'optEHDefAltersindex
        '
        Me.optEHDefAltersindex.AutoSize = True
        Me.optEHDefAltersindex.Location = New System.Drawing.Point(524, 3)
        Me.optEHDefAltersindex.Name = "optEHDefAltersindex"
        Me.optEHDefAltersindex.Size = New System.Drawing.Size(108, 17)
        Me.optEHDefAltersindex.TabIndex = 5
        Me.optEHDefAltersindex.Text = "EHDefAltersindex"
        Me.optEHDefAltersindex.UseVisualStyleBackColor = True
        '
        'optEHDefAltersindexzuBHT
        '
        Me.optEHDefAltersindexzuBHT.AutoSize = True
        Me.optEHDefAltersindexzuBHT.Location = New System.Drawing.Point(3, 26)
        Me.optEHDefAltersindexzuBHT.Name = "optEHDefAltersindexzuBHT"
        Me.optEHDefAltersindexzuBHT.Size = New System.Drawing.Size(141, 17)
        Me.optEHDefAltersindexzuBHT.TabIndex = 6
        Me.optEHDefAltersindexzuBHT.Text = "EHDefAltersindexzuBHT"
        Me.optEHDefAltersindexzuBHT.UseVisualStyleBackColor = True
        '
        'btnAnzeigen
        '
        Me.btnAnzeigen.Location = New System.Drawing.Point(8, 535)
        Me.btnAnzeigen.Name = "btnAnzeigen"
        Me.btnAnzeigen.Size = New System.Drawing.Size(76, 30)
        Me.btnAnzeigen.TabIndex = 5
        Me.btnAnzeigen.Text = "&anzeigen"
        Me.btnAnzeigen.UseVisualStyleBackColor = True
        Me.btnAnzeigen.Visible = False
        '
        'btnSpeichern
        '
        Me.btnSpeichern.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSpeichern.Location = New System.Drawing.Point(90, 536)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(75, 29)
        Me.btnSpeichern.TabIndex = 6
        Me.btnSpeichern.Text = "&speichern"
        Me.btnSpeichern.UseVisualStyleBackColor = True
        '
        'btnZurueck
        '
        Me.btnZurueck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnZurueck.Location = New System.Drawing.Point(590, 536)
        Me.btnZurueck.Name = "btnZurueck"
        Me.btnZurueck.Size = New System.Drawing.Size(70, 30)
        Me.btnZurueck.TabIndex = 7
        Me.btnZurueck.Text = "&zurück..."
        Me.btnZurueck.UseVisualStyleBackColor = True
        '
        'formStammEPA
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(682, 577)
        Me.Controls.Add(Me.btnZurueck)
        Me.Controls.Add(Me.btnSpeichern)
        Me.Controls.Add(Me.btnAnzeigen)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "formStammEPA"
        Me.Text = "Stammdatentabellen EPA"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgvEHDef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FlowLayoutPanel3.ResumeLayout(False)
        Me.FlowLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents FlowLayoutPanel3 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents optEHDefHiebskennung As System.Windows.Forms.RadioButton
    Friend WithEvents optEHDefBehandlungseinheit As System.Windows.Forms.RadioButton
    Friend WithEvents optEHDefBHT As System.Windows.Forms.RadioButton
    Friend WithEvents optEHDefFoA98 As System.Windows.Forms.RadioButton
    Friend WithEvents optEHDefAltersindex As System.Windows.Forms.RadioButton
    Friend WithEvents optEHDefAltersindexzuBHT As System.Windows.Forms.RadioButton
    Friend WithEvents btnAnzeigen As System.Windows.Forms.Button
    Friend WithEvents btnSpeichern As System.Windows.Forms.Button
    Friend WithEvents btnZurueck As System.Windows.Forms.Button
    Friend WithEvents dgvEHDef As System.Windows.Forms.DataGridView
End Class
