''' <summary>
''' Lets the user view and edit six master-data definition tables in one shared grid, dgvEHDef, and
''' picks the table with option controls. Each Anzeigen method sets all six DataTable fields to
''' Nothing and loads one table through clsDataEPA, plus lookup tables for its combo columns. It
''' binds the table through a new BindingSource and replaces the generated grid columns with
''' configured ones. Edits set FlagEdit and turn btnSpeichern red, and cell and row validation keep
''' the user in a row while any cell has error text. btnSpeichern_Click sends only the changed rows
''' of the selected table to the matching clsDataEPA Set method, and btnZurueck_Click asks before
''' closing while FlagEdit is set.
''' </summary>
Public Class formStammEPA



    ''' <summary>
    ''' Each view keeps its loaded table in one of these fields. Every Anzeigen method first sets
    ''' all six to Nothing, so btnSpeichern_Click finds a table only where the current view loaded
    ''' one. Lookup tables such as dtBHE stay filled while they back combo columns.
    ''' </summary>
    Private dtHiebskennung As System.Data.DataTable
    Private dtBHE As System.Data.DataTable
    Private dtBHT As System.Data.DataTable
    Private dtFoA98 As System.Data.DataTable
    Private dtAltersindex As System.Data.DataTable
    Private dtAltersindexZuBHT As System.Data.DataTable
    ''' <summary>
    ''' Dirty flag. dgvEHDef_CellValueChanged sets it, and a successful load, any save branch or a
    ''' confirmed abort clears it. btnZurueck_Click reads it to decide whether to ask through
    ''' bleibimEdit before closing, and the red fore color of btnSpeichern mirrors it.
    ''' </summary>
    Private FlagEdit As Boolean = False


    ''' <summary>
    ''' Only forwards to the base class, so the grid stays empty until an option is checked or
    ''' btnAnzeigen is clicked.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)

    End Sub

    ''' <summary>
    ''' Shows the FoA98 table. It loads the table through clsDataEPA.GetDefFoA98, binds it, then
    ''' swaps the generated IDFoA98 and Bezeichnung columns for configured text columns. A Nothing
    ''' result only unbinds the grid. Any exception ends in the message box and leaves FlagEdit as
    ''' it was, including one from Columns.Remove when an expected column name is absent.
    ''' </summary>
    Private Sub AnzeigenForstamt()
        Dim bsForstamt As BindingSource
        Dim strSQL As String

        dtHiebskennung = Nothing
        dtBHE = Nothing
        dtBHT = Nothing
        dtAltersindex = Nothing
        dtFoA98 = Nothing
        dtAltersindexZuBHT = Nothing

        ' Clearing first drops the columns built for the previous view, so their names and combo
        ' bindings cannot clash with the columns created below.
        dgvEHDef.Columns.Clear()
        bsForstamt = New BindingSource

        Try
            dtFoA98 = clsDataEPA.GetDefFoA98()

            If dtFoA98 Is Nothing Then
                dgvEHDef.DataSource = Nothing
            Else
                ' -------------------------------------
                ' bindingsource im dgvHiebskennung anzeigen
                bsForstamt.DataSource = dtFoA98
                dgvEHDef.Columns.Clear()
                ' Setting DataSource lets the grid generate one column per DataTable column, named
                ' after it, and the Remove calls below look up those names.
                dgvEHDef.DataSource = bsForstamt
                dgvEHDef.ShowCellErrors = True
                dgvEHDef.ShowCellToolTips = True
                dgvEHDef.ShowRowErrors = True
                ' Each Remove and Add pair replaces one generated column with a configured one
                ' bound to the same field through DataPropertyName. DisplayIndex decides the
                ' position on screen, not the Add order, so the ID column shows first even though
                ' it is added last.
                dgvEHDef.Columns.Remove("IDFoA98")
                Dim col As DataGridViewTextBoxColumn
                ' ID-Spalte einfügen
                col = New DataGridViewTextBoxColumn
                col.Name = "colIDFoA98"
                col.DataPropertyName = "IDFoA98"
                col.HeaderText = "ID"
                col.Width = 40
                col.DisplayIndex = 0
                ' Typing stops at 5 characters, so an ID of up to 99999 can be entered.
                col.MaxInputLength = 5
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("Bezeichnung")
                col = New DataGridViewTextBoxColumn
                col.Name = "colBHTBezeichnung"
                col.DataPropertyName = "Bezeichnung"
                col.HeaderText = "BHT-Bezeichnung"
                col.Width = 120
                col.DisplayIndex = 1
                col.MaxInputLength = 50
                dgvEHDef.Columns.Add(col)
            End If
            ' Reached only when loading did not throw, so the freshly loaded view counts as
            ' unchanged.
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False

        Catch ex As System.Exception
            MessageBox.Show(ex.Message.ToString, "Fehler beim Laden der internen DataTable")
        End Try

    End Sub

    ''' <summary>
    ''' Same load-and-replace flow as AnzeigenForstamt, applied to the BHT table with IDBHT and
    ''' Bezeichnung as the configured columns.
    ''' </summary>
    Private Sub AnzeigenBHT()
        Dim bsBHT As BindingSource
        Dim strSQL As String

        dtHiebskennung = Nothing
        dtBHE = Nothing
        dtBHT = Nothing
        dtAltersindex = Nothing
        dtFoA98 = Nothing
        dtAltersindexZuBHT = Nothing

        dgvEHDef.Columns.Clear()
        bsBHT = New BindingSource

        Try
            dtBHT = clsDataEPA.GetDefBHT()

            ' GetDefBHT returning Nothing just unbinds the grid, whose columns were already
            ' cleared above.
            If dtBHT Is Nothing Then
                dgvEHDef.DataSource = Nothing
            Else
                ' -------------------------------------
                ' bindingsource im dgvHiebskennung anzeigen
                bsBHT.DataSource = dtBHT
                dgvEHDef.Columns.Clear()
                dgvEHDef.DataSource = bsBHT
                dgvEHDef.ShowCellErrors = True
                dgvEHDef.ShowCellToolTips = True
                dgvEHDef.ShowRowErrors = True
                dgvEHDef.Columns.Remove("IDBHT")
                Dim col As DataGridViewTextBoxColumn
                ' ID-Spalte einfügen
                col = New DataGridViewTextBoxColumn
                col.Name = "colIDBHT"
                col.DataPropertyName = "IDBHT"
                col.HeaderText = "ID"
                col.Width = 40
                col.DisplayIndex = 0
                col.MaxInputLength = 5
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("Bezeichnung")
                col = New DataGridViewTextBoxColumn
                col.Name = "colBHTBezeichnung"
                col.DataPropertyName = "Bezeichnung"
                col.HeaderText = "BHT-Bezeichnung"
                col.Width = 120
                col.DisplayIndex = 1
                col.MaxInputLength = 50
                dgvEHDef.Columns.Add(col)
            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False

        Catch ex As System.Exception
            MessageBox.Show(ex.Message.ToString, "Fehler beim Laden der DataTable")

        End Try


    End Sub

    ''' <summary>
    ''' Same load-and-replace flow for the BHE table, with four configured columns. Of these, only
    ''' BHEKuerzel limits input length.
    ''' </summary>
    Private Sub AnzeigenBHE()
        Dim bsBHE As BindingSource
        Dim strSQL As String

        dtHiebskennung = Nothing
        dtBHE = Nothing
        dtBHT = Nothing
        dtAltersindex = Nothing
        dtFoA98 = Nothing
        dtAltersindexZuBHT = Nothing

        dgvEHDef.Columns.Clear()
        bsBHE = New BindingSource

        Try
            dtBHE = clsDataEPA.GetDefBHE()

            If dtBHE Is Nothing Then
                dgvEHDef.DataSource = Nothing
            Else
                ' -------------------------------------
                ' bindingsource im dgvHiebskennung anzeigen
                bsBHE.DataSource = dtBHE
                dgvEHDef.Columns.Clear()
                dgvEHDef.DataSource = bsBHE
                dgvEHDef.ShowCellErrors = True
                dgvEHDef.ShowCellToolTips = True
                dgvEHDef.ShowRowErrors = True
                dgvEHDef.Columns.Remove("IDBHE")
                Dim col As DataGridViewTextBoxColumn
                ' ID-Spalte einfügen
                col = New DataGridViewTextBoxColumn
                col.Name = "colIDBHE"
                col.DataPropertyName = "IDBHE"
                col.HeaderText = "ID"
                col.Width = 40
                col.DisplayIndex = 0
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("BHEKuerzel")
                col = New DataGridViewTextBoxColumn
                col.Name = "colBHEKuerzel"
                col.DataPropertyName = "BHEKuerzel"
                col.HeaderText = "BHE-Kürzel"
                col.Width = 100
                col.DisplayIndex = 1
                ' One character only, so a Kürzel such as "A" fits but "AB" cannot be typed.
                col.MaxInputLength = 1
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("BHEBezeichnung")
                col = New DataGridViewTextBoxColumn
                col.Name = "colBHEBezeichnung"
                col.DataPropertyName = "BHEBezeichnung"
                col.HeaderText = "BHE-Bezeichnung"
                col.Width = 100
                col.DisplayIndex = 2
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("BHENamelang")
                col = New DataGridViewTextBoxColumn
                col.Name = "colBHENamelang"
                col.DataPropertyName = "BHENamelang"
                col.HeaderText = "BHE-Name lang"
                col.Width = 130
                col.DisplayIndex = 3
                dgvEHDef.Columns.Add(col)
            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False

        Catch ex As System.Exception
            MessageBox.Show(ex.Message.ToString, "Fehler beim Laden der DataTable")

        End Try

    End Sub

    ''' <summary>
    ''' Shows Hiebskennung rows and presents their three foreign keys as combo columns. The BHE, BHT
    ''' and FoA98 tables are loaded before binding because each combo column uses one of them as its
    ''' item list. They stay in their fields, but btnSpeichern_Click only runs the branch of the
    ''' checked option.
    ''' </summary>
    Private Sub AnzeigenHiebskennung()
        Dim bsHiebsKennung As BindingSource
        Dim strSQL As String

        bsHiebsKennung = New BindingSource

        dtHiebskennung = Nothing
        dtBHE = Nothing
        dtBHT = Nothing
        dtAltersindex = Nothing
        dtFoA98 = Nothing
        dtAltersindexZuBHT = Nothing

        ' Item lists for the three combo columns below. Each must hold the key column named in
        ' ValueMember and the text column named in DisplayMember.
        dtBHE = clsDataEPA.GetDefBHE()
        dtBHT = clsDataEPA.GetDefBHT()
        dtFoA98 = clsDataEPA.GetDefFoA98()

        Try
            dtHiebskennung = clsDataEPA.GetDefHiebKennung()
            If dtHiebskennung Is Nothing Then
                dgvEHDef.DataSource = Nothing
            Else

                ' -------------------------------------
                ' bindingsource im dgvHiebskennung anzeigen
                bsHiebsKennung.DataSource = dtHiebskennung
                dgvEHDef.Columns.Clear()
                dgvEHDef.DataSource = bsHiebsKennung
                dgvEHDef.ShowCellErrors = True
                dgvEHDef.ShowCellToolTips = True
                dgvEHDef.ShowRowErrors = True
                dgvEHDef.Columns.Remove("IDHiebskennung")

                Dim comboBoxColumn As DataGridViewComboBoxColumn
                Dim col As DataGridViewTextBoxColumn
                ' ID-Spalte einfügen
                col = New DataGridViewTextBoxColumn
                col.Name = "colID"
                col.DataPropertyName = "IDHiebskennung"
                col.HeaderText = "ID"
                col.Width = 40
                col.DisplayIndex = 0
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("Hiebskennung")
                col = New DataGridViewTextBoxColumn
                col.Name = "colKennung"
                col.DataPropertyName = "Hiebskennung"
                col.HeaderText = "Hiebskennung"
                col.Width = 80
                col.DisplayIndex = 1
                ' Up to 10 characters. In this column dgvEHDef_CellValidating also requires the
                ' text to parse as an Integer.
                col.MaxInputLength = 10
                dgvEHDef.Columns.Add(col)

                dgvEHDef.Columns.Remove("BHEID")
                ' For each row, the combo cell shows the BHENamelang of the dtBHE row whose IDBHE
                ' equals the row's BHEID, and it writes the chosen IDBHE back into BHEID. For
                ' example, BHEID 3 displays the name stored for IDBHE 3. A key missing from dtBHE
                ' makes the grid raise DataError.
                comboBoxColumn = New DataGridViewComboBoxColumn
                comboBoxColumn.Name = "colbxBHE"
                comboBoxColumn.DataSource = dtBHE
                comboBoxColumn.DataPropertyName = "BHEID"
                comboBoxColumn.ValueMember = "IDBHE"
                comboBoxColumn.DisplayMember = "BHENamelang"
                comboBoxColumn.HeaderText = "Behandlungseinheit"
                comboBoxColumn.DisplayIndex = 2
                comboBoxColumn.Width = 220
                ' DisplayStyle Nothing draws the cell as plain text without a drop-down button,
                ' and the list appears only while the cell is being edited.
                comboBoxColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                dgvEHDef.Columns.Add(comboBoxColumn)

                dgvEHDef.Columns.Remove("BHTID")
                comboBoxColumn = New DataGridViewComboBoxColumn
                comboBoxColumn.Name = "colbxBHT"
                comboBoxColumn.DataSource = dtBHT
                comboBoxColumn.DataPropertyName = "BHTID"
                comboBoxColumn.ValueMember = "IDBHT"
                comboBoxColumn.DisplayMember = "Bezeichnung"
                comboBoxColumn.HeaderText = "Behandlungstyp"
                comboBoxColumn.DisplayIndex = 3
                comboBoxColumn.Width = 130
                comboBoxColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                dgvEHDef.Columns.Add(comboBoxColumn)

                dgvEHDef.Columns.Remove("FoA98ID")
                comboBoxColumn = New DataGridViewComboBoxColumn
                comboBoxColumn.Name = "colbxForstamt"
                comboBoxColumn.DataSource = dtFoA98
                comboBoxColumn.DataPropertyName = "FoA98ID"
                comboBoxColumn.ValueMember = "IDFoA98"
                comboBoxColumn.DisplayMember = "Bezeichnung"
                comboBoxColumn.HeaderText = "Forstamt"
                comboBoxColumn.DisplayIndex = 4
                comboBoxColumn.Width = 120
                comboBoxColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                dgvEHDef.Columns.Add(comboBoxColumn)
            End If

            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False

        Catch ex As System.Exception
            MessageBox.Show(ex.Message.ToString, "Fehler beim Laden der DataTable")

        End Try

    End Sub

    ''' <summary>
    ''' Loads the age-index table with an inline SELECT through clsDataEPA.GetTable instead of a
    ''' dedicated getter. It shows the ID, the lower limit and the upper limit as text columns, with
    ''' each limit capped at 20 typed characters.
    ''' </summary>
    Private Sub AnzeigenAltersindex()
        Dim bsAltersindex As BindingSource
        Dim strSQL As String

        dtHiebskennung = Nothing
        dtBHE = Nothing
        dtBHT = Nothing
        dtAltersindex = Nothing
        dtFoA98 = Nothing
        dtAltersindexZuBHT = Nothing

        dgvEHDef.Columns.Clear()
        bsAltersindex = New BindingSource

        Try
            ' The result holds exactly these three columns, and the replacement code below removes
            ' each of them by name.
            strSQL = "SELECT IDAltersindex, untere_Grenze, obere_Grenze FROM EHDefAltersindex"

            dtAltersindex = clsDataEPA.GetTable(strSQL)

            If dtAltersindex Is Nothing Then
                dgvEHDef.DataSource = Nothing
            Else
                ' -------------------------------------
                ' bindingsource im dgvHiebskennung anzeigen
                bsAltersindex.DataSource = dtAltersindex
                dgvEHDef.Columns.Clear()
                dgvEHDef.DataSource = bsAltersindex
                dgvEHDef.ShowCellErrors = True
                dgvEHDef.ShowCellToolTips = True
                dgvEHDef.ShowRowErrors = True
                dgvEHDef.Columns.Remove("IDAltersindex")
                Dim col As DataGridViewTextBoxColumn

                ' ID-Spalte einfügen
                col = New DataGridViewTextBoxColumn
                col.Name = "colIDAltersindex"
                col.DataPropertyName = "IDAltersindex"
                col.HeaderText = "ID"
                col.Width = 40
                col.DisplayIndex = 0
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("untere_Grenze")
                col = New DataGridViewTextBoxColumn
                col.Name = "coluntereGrenze"
                col.DataPropertyName = "untere_Grenze"
                col.HeaderText = "untere Grenze"
                col.Width = 100
                col.DisplayIndex = 1
                col.MaxInputLength = 20
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("obere_Grenze")
                col = New DataGridViewTextBoxColumn
                col.Name = "colobereGrenze"
                col.DataPropertyName = "obere_Grenze"
                col.HeaderText = "obere Grenze"
                col.Width = 100
                col.DisplayIndex = 2
                col.MaxInputLength = 20
                dgvEHDef.Columns.Add(col)

            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False

        Catch ex As System.Exception
            MessageBox.Show(ex.Message.ToString, "Fehler beim Laden der DataTable")

        End Try


    End Sub


    ''' <summary>
    ''' Shows the rows of EHDef1AltersindexzuBHT, each linking an age index to a BHT and a BHE, with
    ''' all three links as combo columns. The three lookup tables are loaded before the mapping
    ''' table because the combo columns bind to them.
    ''' </summary>
    Private Sub AnzeigenAltersindexZuBHT()
        Dim bsAltersindexZuBHT As BindingSource
        Dim strSQL As String

        dtHiebskennung = Nothing
        dtBHE = Nothing
        dtBHT = Nothing
        dtAltersindex = Nothing
        dtFoA98 = Nothing
        dtAltersindexZuBHT = Nothing
        dtBHE = clsDataEPA.GetDefBHE()
        dtBHT = clsDataEPA.GetDefBHT()
        ' A narrower query than in AnzeigenAltersindex, and the combo column below reads only
        ' IDAltersindex from it.
        strSQL = "SELECT IDAltersindex, untere_Grenze AS untereGrenze FROM EHDefAltersindex"
        dtAltersindex = clsDataEPA.GetTable(strSQL)
        dgvEHDef.Columns.Clear()
        bsAltersindexZuBHT = New BindingSource

        Try
            ' All four columns of this result are replaced below by configured ones, so the view
            ' shows no generated columns.
            strSQL = "SELECT ID, AltersindexID, BHTID, BHEID FROM EHDef1AltersindexzuBHT"
            dtAltersindexZuBHT = clsDataEPA.GetTable(strSQL)
            If dtAltersindexZuBHT Is Nothing Then
                dgvEHDef.DataSource = Nothing
            Else
                ' -------------------------------------
                ' bindingsource im dgvHiebskennung anzeigen
                bsAltersindexZuBHT.DataSource = dtAltersindexZuBHT
                dgvEHDef.Columns.Clear()
                dgvEHDef.DataSource = bsAltersindexZuBHT
                dgvEHDef.ShowCellErrors = True
                dgvEHDef.ShowCellToolTips = True
                dgvEHDef.ShowRowErrors = True
                dgvEHDef.Columns.Remove("ID")
                Dim comboBoxColumn As DataGridViewComboBoxColumn
                Dim col As DataGridViewTextBoxColumn
                ' ID-Spalte einfügen
                col = New DataGridViewTextBoxColumn
                col.Name = "colID"
                col.DataPropertyName = "ID"
                col.HeaderText = "ID"
                col.Width = 40
                col.DisplayIndex = 0
                dgvEHDef.Columns.Add(col)
                dgvEHDef.Columns.Remove("AltersindexID")
                comboBoxColumn = New DataGridViewComboBoxColumn
                comboBoxColumn.Name = "colbxAltersindexID"
                comboBoxColumn.DataSource = dtAltersindex
                comboBoxColumn.DataPropertyName = "AltersindexID"
                comboBoxColumn.ValueMember = "IDAltersindex"
                ' Value and display member are both IDAltersindex, so the cell shows the index
                ' number itself, for example 4, and stores that same number in AltersindexID.
                comboBoxColumn.DisplayMember = "IDAltersindex"
                comboBoxColumn.HeaderText = "ID Altersindex"
                comboBoxColumn.DisplayIndex = 1
                comboBoxColumn.Width = 80
                comboBoxColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                dgvEHDef.Columns.Add(comboBoxColumn)

                dgvEHDef.Columns.Remove("BHTID")
                comboBoxColumn = New DataGridViewComboBoxColumn
                comboBoxColumn.Name = "colbxBHT"
                comboBoxColumn.DataSource = dtBHT
                comboBoxColumn.DataPropertyName = "BHTID"
                comboBoxColumn.ValueMember = "IDBHT"
                comboBoxColumn.DisplayMember = "Bezeichnung"
                comboBoxColumn.HeaderText = "BHT"
                comboBoxColumn.DisplayIndex = 2
                comboBoxColumn.Width = 130
                comboBoxColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                dgvEHDef.Columns.Add(comboBoxColumn)

                dgvEHDef.Columns.Remove("BHEID")
                comboBoxColumn = New DataGridViewComboBoxColumn
                comboBoxColumn.Name = "colbxBHEID"
                comboBoxColumn.DataSource = dtBHE
                comboBoxColumn.DataPropertyName = "BHEID"
                comboBoxColumn.ValueMember = "IDBHE"
                comboBoxColumn.DisplayMember = "BHENamelang"
                comboBoxColumn.HeaderText = "BHE"
                comboBoxColumn.DisplayIndex = 3
                comboBoxColumn.Width = 180
                comboBoxColumn.DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing
                dgvEHDef.Columns.Add(comboBoxColumn)

            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False

        Catch ex As System.Exception
            MessageBox.Show(ex.Message.ToString, "Fehler beim Laden der DataTable")

        End Try

    End Sub

    ''' <summary>
    ''' Marks the view as edited when a committed change comes from a cell in edit mode, meaning the
    ''' user typed or picked the value.
    ''' </summary>
    Private Sub dgvEHDef_CellValueChanged(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvEHDef.CellValueChanged

        Dim dgRow As DataGridViewRow
        Dim dgvc As DataGridViewCell

        dgRow = dgvEHDef.Rows(e.RowIndex)
        dgvc = dgRow.Cells(e.ColumnIndex)

        ' A change arriving while the cell is not being edited leaves FlagEdit and the button
        ' color as they are.
        If dgvc.IsInEditMode Then
            btnSpeichern.ForeColor = Color.Red
            FlagEdit = True
        End If
    End Sub

    ''' <summary>
    ''' Handling the event, even with an empty body, stops the DataGridView from showing its default
    ''' error dialog. This covers cases such as a combo key missing from its lookup table or a typed
    ''' value that does not convert to the column type.
    ''' </summary>
    Private Sub dgvEHDef_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvEHDef.DataError

    End Sub

    ''' <summary>
    ''' Asks whether to abandon editing. On No it returns True, meaning stay. On Yes it clears
    ''' FlagEdit, resets the color of btnSpeichern and returns False. The prompt text and the answer
    ''' pass through the shared fields Lib_global.strmessage and Lib_global.msgbres, overwriting
    ''' what they held.
    ''' </summary>
    Private Function bleibimEdit() As Boolean
        Dim bReturn As Boolean = True

        Lib_global.strmessage = " Wollen Sie den Editiervorgang abbrechen ? "

        Lib_global.msgbres = MsgBox(Lib_global.strmessage, MsgBoxStyle.YesNo, "Achtung")

        If Lib_global.msgbres = MsgBoxResult.Yes Then
            bReturn = False
            FlagEdit = False
            btnSpeichern.ForeColor = Color.Black
        End If

        bleibimEdit = bReturn

    End Function

    ''' <summary>
    ''' Checks only cells in edit mode. The Hiebskennung column must parse as an Integer, and every
    ''' other column must be non-empty. A failure only sets ErrorText without cancelling, so the
    ''' value can still be committed, and dgvEHDef_RowValidating then blocks leaving the row.
    ''' </summary>
    Private Sub dgvEHDef_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvEHDef.CellValidating
        Dim dgvRow As DataGridViewRow
        Dim dgvCell As DataGridViewCell
        Dim iIn As Integer

        dgvRow = dgvEHDef.Rows(e.RowIndex)
        dgvCell = dgvRow.Cells(e.ColumnIndex)

        If dgvCell.IsInEditMode Then
            ' nachprüfen, ob die vom Benutzer eingegebenen Daten korrekt sind
            If optEHDefHiebskennung.Checked AndAlso e.ColumnIndex = dgvEHDef.Columns("colKennung").Index Then
                ' For example, "123" passes, while "12a" fails. "3000000000" also fails: it fits
                ' the 10-character limit but exceeds Integer.MaxValue, 2147483647. Empty text
                ' fails as well, because TryParse rejects it.
                If Not Integer.TryParse(e.FormattedValue.ToString(), iIn) Then
                    dgvEHDef.Rows(e.RowIndex).Cells(e.ColumnIndex).ErrorText = "Die eingegebene Hiebskennung hat das falsche Format (zu groß)"
                Else
                    dgvCell.ErrorText = Nothing
                End If
            Else
                ' Applies to every other column, including ID and combo columns. For example,
                ' clearing a BHE-Kürzel cell yields "Fehlende Eingabe !".
                If String.IsNullOrEmpty(e.FormattedValue.ToString) Then
                    dgvCell.ErrorText = "Fehlende Eingabe !"
                Else
                    dgvCell.ErrorText = Nothing
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Cancelling keeps focus in this row while any cell still carries error text, so the user must
    ''' correct the errors before moving on. The row-level text is visible because every load turns
    ''' ShowRowErrors on.
    ''' </summary>
    Private Sub dgvEHDef_RowValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvEHDef.RowValidating
        Dim dgvCell As DataGridViewCell

        ' Every cell is scanned, not only the one just edited, because ErrorText set by an earlier
        ' validation persists until a later validation clears it.
        For Each dgvCell In Me.dgvEHDef.Rows(e.RowIndex).Cells
            If Not String.IsNullOrEmpty(dgvCell.ErrorText) Then
                Me.dgvEHDef.Rows(e.RowIndex).ErrorText = "Diese Zeile hat noch nicht korrigierte Fehler"
                e.Cancel = True
                Return
            End If
        Next

        ' Wenn alles in Ordnung ist, löschen Sie die
        ' ErrorText für den Fall, dass ein anderer Fehler angezeigt wird
        Me.dgvEHDef.Rows(e.RowIndex).ErrorText = Nothing
    End Sub

    ''' <summary>
    ''' Saves only the table of each checked option. GetChanges yields just the added, modified and
    ''' deleted rows, and returns Nothing when there are none, which skips the Set call. Merge and
    ''' AcceptChanges then mark the local rows unchanged, so the next save does not send them again.
    ''' Every branch resets FlagEdit and the button color at its end.
    ''' </summary>
    Private Sub btnSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpeichern.Click
        Dim dtChangesHiebskennung As DataTable
        Dim dtChangesBHE As DataTable
        Dim dtChangesAltersindex As DataTable
        Dim dtChangesAltersIndexZuBHT As DataTable
        Dim dtChangesBHT As DataTable
        Dim dtChangesFoA98 As DataTable

        If optEHDefHiebskennung.Checked Then
            ' speichern der Änderungen der internen datatable mit Hiebskennungen
            If Not dtHiebskennung Is Nothing Then
                Try
                    dtChangesHiebskennung = dtHiebskennung.GetChanges()
                    If Not dtChangesHiebskennung Is Nothing Then
                        ' Only the changed rows go to the data class. Merge then folds that change
                        ' table, including any values the Set call altered in it, back into the
                        ' bound table before AcceptChanges.
                        clsDataEPA.SetDefHiebskennung(dtChangesHiebskennung)
                        dtHiebskennung.Merge(dtChangesHiebskennung)
                        dtHiebskennung.AcceptChanges()
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message.ToString, "Fehler beim Speichern der DataTable dtHiebskennung")
                    ' RejectChanges undoes every pending add, edit and delete since the last
                    ' AcceptChanges, so the grid falls back to the values last loaded or saved.
                    dtHiebskennung.RejectChanges()
                End Try

            End If
            ' Reset after a failed save as well, since RejectChanges has already dropped the
            ' pending edits.
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False
        End If

        If optEHDefBehandlungseinheit.Checked Then
            ' speichern der Änderungen der internen datatable mit BHE
            If Not dtBHE Is Nothing Then
                Try
                    dtChangesBHE = dtBHE.GetChanges()
                    If Not dtChangesBHE Is Nothing Then
                        clsDataEPA.SetDefBHE(dtChangesBHE)
                        dtBHE.Merge(dtChangesBHE)
                        dtBHE.AcceptChanges()
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message.ToString, "Fehler beim Speichern der DataTable dtBHE")
                    ' Same rollback as for Hiebskennung: the BHE grid returns to its last accepted
                    ' state.
                    dtBHE.RejectChanges()
                End Try

            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False
        End If

        If optEHDefAltersindex.Checked Then
            ' speichern der Änderungen der internen datatable mit Altersindex
            If Not dtAltersindex Is Nothing Then
                Try
                    dtChangesAltersindex = dtAltersindex.GetChanges()
                    If Not dtChangesAltersindex Is Nothing Then
                        clsDataEPA.SetDefAltersIndex(dtChangesAltersindex)
                        dtAltersindex.Merge(dtChangesAltersindex)
                        dtAltersindex.AcceptChanges()
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message.ToString, "Fehler beim Speichern der DataTable dtAltersindex")
                    dtAltersindex.RejectChanges()
                End Try
            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False
        End If

        If optEHDefAltersindexzuBHT.Checked Then
            ' speichern der Änderungen der internen datatable mit Altersindexzubht
            If Not dtAltersindexZuBHT Is Nothing Then
                Try
                    dtChangesAltersIndexZuBHT = dtAltersindexZuBHT.GetChanges()
                    If Not dtChangesAltersIndexZuBHT Is Nothing Then
                        ' Each mapping row sent here holds only the three key values chosen in the
                        ' combo columns plus its ID.
                        clsDataEPA.SetDefAltersindexZuBHT(dtChangesAltersIndexZuBHT)
                        dtAltersindexZuBHT.Merge(dtChangesAltersIndexZuBHT)
                        dtAltersindexZuBHT.AcceptChanges()
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message.ToString, "Fehler beim Speichern der DataTable dtAltersindexZuBHT")
                    dtAltersindexZuBHT.RejectChanges()
                End Try
            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False
        End If

        If optEHDefBHT.Checked Then
            ' speichern der Änderungen der internen datatable mit BHT
            If Not dtBHT Is Nothing Then
                Try
                    dtChangesBHT = dtBHT.GetChanges()
                    If Not dtChangesBHT Is Nothing Then
                        clsDataEPA.SetDefBHT(dtChangesBHT)
                        dtBHT.Merge(dtChangesBHT)
                        dtBHT.AcceptChanges()
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message.ToString, "Fehler beim Speichern der DataTable dtBHT")
                    dtBHT.RejectChanges()
                End Try
            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False
        End If

        If optEHDefFoA98.Checked Then
            ' speichern der Änderungen der internen datatable mit FoA98
            If Not dtFoA98 Is Nothing Then
                Try
                    dtChangesFoA98 = dtFoA98.GetChanges()
                    If Not dtChangesFoA98 Is Nothing Then
                        clsDataEPA.SetDefFoA98(dtChangesFoA98)
                        dtFoA98.Merge(dtChangesFoA98)
                        dtFoA98.AcceptChanges()
                    End If
                Catch ex As System.Exception
                    MessageBox.Show(ex.Message.ToString, "Fehler beim Speichern der DataTable dtFoA98")
                    dtFoA98.RejectChanges()
                End Try
            End If
            btnSpeichern.ForeColor = Color.Black
            FlagEdit = False
        End If

    End Sub

    ''' <summary>
    ''' Closes the form, first asking through bleibimEdit when edits are pending.
    ''' StammdatenToolStripMenuItem on form1HE is re-enabled only on the paths that actually close.
    ''' </summary>
    Private Sub btnZurueck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZurueck.Click
        If FlagEdit Then
            If Not bleibimEdit() Then
                form1HE.StammdatenToolStripMenuItem.Enabled = True
                Close()
            End If
        Else
            form1HE.StammdatenToolStripMenuItem.Enabled = True
            Close()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the view of each checked option, which also refreshes a view already loaded through
    ''' its CheckedChanged handler. Each Anzeigen method replaces its table without checking
    ''' FlagEdit, so unsaved edits are dropped without a prompt.
    ''' </summary>
    Private Sub btnAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAnzeigen.Click
        If optEHDefHiebskennung.Checked Then
            AnzeigenHiebskennung()
        End If

        If optEHDefBehandlungseinheit.Checked Then
            AnzeigenBHE()
        End If

        If optEHDefBHT.Checked Then
            AnzeigenBHT()
        End If

        If optEHDefFoA98.Checked Then
            AnzeigenForstamt()
        End If

        If optEHDefAltersindex.Checked Then
            AnzeigenAltersindex()
        End If

        If optEHDefAltersindexzuBHT.Checked Then
            AnzeigenAltersindexZuBHT()
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires when this option is unchecked, and the test ignores that case so
    ''' only the newly checked view loads.
    ''' </summary>
    Private Sub optEHDefBehandlungseinheit_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEHDefBehandlungseinheit.CheckedChanged
        If optEHDefBehandlungseinheit.Checked Then
            AnzeigenBHE()
        End If

    End Sub

    Private Sub optEHDefAltersindex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEHDefAltersindex.CheckedChanged
        If optEHDefAltersindex.Checked Then
            AnzeigenAltersindex()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the other option handlers: this view's three lookup tables and the mapping
    ''' table are fetched again on every check.
    ''' </summary>
    Private Sub optEHDefAltersindexzuBHT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEHDefAltersindexzuBHT.CheckedChanged
        If optEHDefAltersindexzuBHT.Checked Then
            AnzeigenAltersindexZuBHT()
        End If
    End Sub

    Private Sub optEHDefBHT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEHDefBHT.CheckedChanged
        If optEHDefBHT.Checked Then
            AnzeigenBHT()
        End If
    End Sub

    Private Sub optEHDefFoA98_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEHDefFoA98.CheckedChanged
        If optEHDefFoA98.Checked Then
            AnzeigenForstamt()
        End If
    End Sub

    ''' <summary>
    ''' Like the other option handlers, switching to this view reloads without consulting FlagEdit,
    ''' so pending edits in the previous view are lost without a prompt.
    ''' </summary>
    Private Sub optEHDefHiebskennung_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEHDefHiebskennung.CheckedChanged
        If optEHDefHiebskennung.Checked Then
            AnzeigenHiebskennung()
        End If
    End Sub
End Class
