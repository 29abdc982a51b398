' Drives the price grid ugrPreise and the two selection combos beside it: it switches the grid
' between a locked and an editable layout, previews and exports the grid, and loads the lot
' results and the crosstab price table behind ucbLosAusw and ucbVorPreis. Three lookup helpers
' query by integer keys over the shared clsDbEPA.DBConnection3 and clsDbEPA.sqlCommand. Each opens
' that connection only if it is closed and closes it in Finally, so every lookup leaves it closed.
' findehmenge reports through the form fields intehmenge and intvorgsort, while findpreisID yields
' an IDPreis, the key that findpreis filters on. The database, print and export routines show
' exceptions in a message box and do not rethrow them, so callers get preset defaults or partial
' results, not an error.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' With True, the group box and button are disabled and bands 0 to 3 refuse updates and
    ''' deletes; with False, all of these are allowed again. Both branches recolour the same set of
    ''' headers, WindowText when locked and Blue when editable, so a column added to one list must
    ''' also be added to the other. Columns are addressed by position, so reordering the grid's
    ''' columns changes which headers are recoloured, and an index past a band's column count throws
    ''' because nothing here catches it.
    ''' </summary>
    Private Sub setwzpreiseoptik(ByVal blnwzkz As Boolean)
        If blnwzkz = True Then 'nur WZPronosen überarbeiten
            grpLosWahl.Enabled = False
            btnbertbpgvorPreis.Enabled = False
            Me.ugrPreise.DisplayLayout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            Me.ugrPreise.DisplayLayout.Bands(0).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False

            ' Neither branch touches band 0's AllowAddNew; the add-new setting is switched only
            ' for child bands 1 to 3.
            Me.ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            Me.ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            Me.ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            Me.ugrPreise.DisplayLayout.Bands(2).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            Me.ugrPreise.DisplayLayout.Bands(2).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            Me.ugrPreise.DisplayLayout.Bands(2).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False
            Me.ugrPreise.DisplayLayout.Bands(3).Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
            Me.ugrPreise.DisplayLayout.Bands(3).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.False
            Me.ugrPreise.DisplayLayout.Bands(3).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.False

            Me.ugrPreise.DisplayLayout.Bands(0).Columns(4).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(10).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(11).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(12).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(13).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(14).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(15).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(1).Columns(5).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(1).Columns(7).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(2).Columns(5).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(2).Columns(6).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(5).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(6).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(7).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(8).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.WindowText)
        Else
            grpLosWahl.Enabled = True
            btnbertbpgvorPreis.Enabled = True
            Me.ugrPreise.DisplayLayout.Bands(0).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            Me.ugrPreise.DisplayLayout.Bands(0).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True

            ' The add-new mode for editing is given as the raw enum value 8, not a named member,
            ' and the same value is used for bands 1 to 3.
            Me.ugrPreise.DisplayLayout.Bands(1).Override.AllowAddNew = CType(8, Infragistics.Win.UltraWinGrid.AllowAddNew)
            Me.ugrPreise.DisplayLayout.Bands(1).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
            Me.ugrPreise.DisplayLayout.Bands(1).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            Me.ugrPreise.DisplayLayout.Bands(2).Override.AllowAddNew = CType(8, Infragistics.Win.UltraWinGrid.AllowAddNew)
            Me.ugrPreise.DisplayLayout.Bands(2).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
            Me.ugrPreise.DisplayLayout.Bands(2).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True
            Me.ugrPreise.DisplayLayout.Bands(3).Override.AllowAddNew = CType(8, Infragistics.Win.UltraWinGrid.AllowAddNew)
            Me.ugrPreise.DisplayLayout.Bands(3).Override.AllowDelete = Infragistics.Win.DefaultableBoolean.True
            Me.ugrPreise.DisplayLayout.Bands(3).Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.True

            Me.ugrPreise.DisplayLayout.Bands(0).Columns(4).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(10).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(11).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(12).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(13).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(14).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(0).Columns(15).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(1).Columns(5).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(1).Columns(7).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(2).Columns(5).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(2).Columns(6).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)

            Me.ugrPreise.DisplayLayout.Bands(3).Columns(5).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(6).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(7).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
            Me.ugrPreise.DisplayLayout.Bands(3).Columns(8).Header.Appearance.ForeColor = System.Drawing.Color.FromKnownColor(System.Drawing.KnownColor.Blue)
        End If
    End Sub

    ''' <summary>
    ''' Reads the M4Los row for one IDHieb, IDBa, IDKollektiv and IDLosNr and puts EinheitMengeID
    ''' into intehmenge and IDSortiment into intvorgsort. It returns nothing, so callers must read
    ''' those fields after the call.
    ''' </summary>
    Private Sub findehmenge(ByVal inthieb As Integer, ByVal intba As Integer, ByVal intkoll As Integer, ByVal intlosnr As Integer)
        Dim drw As OleDb.OleDbDataReader
        Try
            ' These defaults survive when no row matches. For example, if no M4Los row has the
            ' four keys, the caller sees intehmenge = 1 and intvorgsort = 0.
            intehmenge = 1
            intvorgsort = 0

            ' The connection is opened only when it is closed, but Finally closes it whenever it
            ' is open, even if the caller had opened it earlier.
            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection3.Open()
            End If
            ' The keys are Integers concatenated into the SQL text, so they need no quoting.
            strsql = " SELECT EinheitMengeID, IDSortiment FROM M4Los " & _
                      " WHERE (IDHieb =  " & inthieb & ") AND (IDBa =  " & intba & ") AND (IDKollektiv =  " & intkoll & _
                      ") AND (IDLosNr =  " & intlosnr & ") "
            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection3)
            drw = clsDbEPA.sqlCommand.ExecuteReader

            If drw.HasRows Then
                ' When several rows match, each one overwrites both fields, so the last row read
                ' wins.
                Do While drw.Read()
                    intehmenge = drw.GetValue(0)
                    ' A NULL IDSortiment becomes 0, the same value as the default, so callers
                    ' cannot tell a NULL from a missing row.
                    If drw.GetValue(1) Is System.DBNull.Value Then
                        intvorgsort = 0
                    Else
                        intvorgsort = drw.GetValue(1)
                    End If
                Loop
            End If

            drw.Close()
        Catch exc As Exception
            ' The error is shown and swallowed, and the fields keep whatever was assigned before
            ' the failure.
            MsgBox(exc.Message)
        Finally
            If clsDbEPA.DBConnection3.State = ConnectionState.Open Then
                clsDbEPA.DBConnection3.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the IDPreis from Vor5Holzpreise for one IDsortiment and GueteID pair. It returns 0
    ''' when no row matches or the query fails, and the last row read when several match.
    ''' </summary>
    Private Function findpreisID(ByVal intsortiment As Integer, ByVal intguete As Integer) As Integer
        Dim drw As OleDb.OleDbDataReader
        Try
            findpreisID = 0
            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection3.Open()
            End If

            strsql = " SELECT IDPreis FROM Vor5Holzpreise " & _
                      " WHERE (IDsortiment =  " & intsortiment & ") AND (GueteID =  " & intguete & ") "
            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection3)
            drw = clsDbEPA.sqlCommand.ExecuteReader

            If drw.HasRows Then
                Do While drw.Read()
                    findpreisID = drw.GetValue(0)
                Loop
            End If

            drw.Close()
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            If clsDbEPA.DBConnection3.State = ConnectionState.Open Then
                clsDbEPA.DBConnection3.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the Preis from Vor5KLPreise for one IDPreis and HKSKlID. It returns 0.0 when the row
    ''' is missing or an error was shown, so a zero result does not separate a missing price from a
    ''' stored zero.
    ''' </summary>
    Private Function findpreis(ByVal intPreisID As Integer, ByVal intHKSKL As Integer) As Double
        Dim drw As OleDb.OleDbDataReader
        Try
            findpreis = 0.0
            If clsDbEPA.DBConnection3.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection3.Open()
            End If

            strsql = " SELECT Preis FROM Vor5KLPreise " & _
                      " WHERE (IDPreis =  " & intPreisID & ") AND (HKSKlID =  " & intHKSKL & ") "
            clsDbEPA.sqlCommand = New OleDb.OleDbCommand(strsql, clsDbEPA.DBConnection3)
            drw = clsDbEPA.sqlCommand.ExecuteReader

            If drw.HasRows Then
                Do While drw.Read()
                    ' GetValue returns an Object, which is converted implicitly to Double when
                    ' assigned to the function result.
                    findpreis = drw.GetValue(0)
                Loop
            End If

            drw.Close()
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            ' Because every lookup closes the shared connection, calls made back to back each
            ' reopen it.
            If clsDbEPA.DBConnection3.State = ConnectionState.Open Then
                clsDbEPA.DBConnection3.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Entering the grid resets both combos to DBNull, so a lot or price chosen earlier is no
    ''' longer selected once focus moves into the grid.
    ''' </summary>
    Private Sub ugrPreise_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ugrPreise.Enter
        ucbLosAusw.Value = System.DBNull.Value
        ucbVorPreis.Value = System.DBNull.Value
    End Sub

    Private Sub btnPrinttbpgvorPreis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrinttbpgvorPreis.Click
        Try
            ' The flag and the white background last only for the preview. Finally resets the
            ' layout appearance and clears the flag even if PrintPreview throws. ResetAppearance
            ' restores the whole layout appearance, not just BackColor.
            blnprintpreview = True
            ugrPreise.DisplayLayout.Appearance.BackColor = System.Drawing.Color.White ' Printfarbe ist weiß

            ugrPreise.PrintPreview()

        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            ugrPreise.DisplayLayout.ResetAppearance()
            blnprintpreview = False
        End Try
    End Sub

    Private Sub btnExceltbpgvorPreis_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExceltbpgvorPreis.Click
        Try
            ' Each export targets the same fixed file, PreisjeHieb.xls, under the configured
            ' export folder. Any exporter failure, such as a missing folder, ends in a message
            ' box.
            Me.UltraGridExcelExporter1.Export(ugrPreise, clsDbEPA.strEXCELExportPath & "\PreisjeHieb.xls")
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Runs when PrintPreview starts. It fits all columns into one page width and opens the dialog
    ''' at 800 by 500 with zoom 1, and the header uses ucbHiebID's displayed text and strDate as
    ''' they are at that moment.
    ''' </summary>
    Private Sub ugrPreise_InitializePrintPreview(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CancelablePrintPreviewEventArgs) Handles ugrPreise.InitializePrintPreview
        e.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
        e.PrintPreviewSettings.DialogHeight = 500
        e.PrintPreviewSettings.DialogWidth = 800
        e.PrintPreviewSettings.Zoom = 1
        e.DefaultLogicalPageLayoutInfo.PageHeader = "Los-Preise für Hiebs-ID " & ucbHiebID.Text & " am " & strDate
        e.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
        e.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
        e.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid

        ' <#> is the grid's page-number placeholder, so the third page's footer reads "Seite 3".
        e.DefaultLogicalPageLayoutInfo.PageFooter = "Seite <#>"
        e.DefaultLogicalPageLayoutInfo.PageFooterHeight = 40
        e.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = Infragistics.Win.HAlign.Right
        e.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid

        e.DefaultLogicalPageLayoutInfo.ClippingOverride = Infragistics.Win.UltraWinGrid.ClippingOverride.Yes
        e.PrintDocument.DocumentName = "Los-Preise"
    End Sub

    ''' <summary>
    ''' Refills both combo sources for the chosen hieb. Lot results come from the user database into
    ''' table M5ResLos for ucbLosAusw, and a crosstab of all wood prices comes from the main
    ''' database into LosPreise for ucbVorPreis. ucbHiebID must already hold the hieb, because its
    ''' value is the only filter on the lot query. Both adapters stay in form fields after the call.
    ''' </summary>
    Private Sub loadworkLos()
        Try
            ' Fill adds rows to an existing table instead of replacing it, so both tables are
            ' cleared first; without this, a reload would add the previous hieb's rows to the new
            ' ones.
            If dsvork.Tables.Contains("M5ResLos") Then
                dsvork.Tables("M5ResLos").Clear()
            End If
            If dsvork.Tables.Contains("LosPreise") Then
                dsvork.Tables("LosPreise").Clear()
            End If
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.UserDBConnection1.Open()
            End If
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If

            ' The IIf sorts negative lot numbers after positive ones. For example, lots 3, 7, -1
            ' and -2 get the sort keys 3, 7, 100000 and 200000, so the order is 3, 7, -1, -2. This
            ' holds only while positive lot numbers stay below 100000.
            strsql = "SELECT IDHieb, IDBa, BaumartName, IDKollektiv, IDLosNr, Sortimentname, GueteID, GueteName, HKSSorteID, HKSSorteName,  " & _
                        " Vol_EfmoR, Vol_EfmmR, mLaenge_m, mDm_cmoR, Anzahl  FROM M5ResLos" & _
                        " WHERE IDHieb = ?" & _
                        " ORDER BY IDHieb, IDBA, IDKollektiv, " & _
                        "IIf(IDLosnr<0,IDLosnr*-100000,IDLosNr), GueteID, HKSSorteID"

            daM5ResLos = New OleDb.OleDbDataAdapter(strsql, clsDbEPA.UserDBConnection1)
            ' OleDb binds "?" placeholders by position, not by name, so this single value fills
            ' the single placeholder in the WHERE clause.
            daM5ResLos.SelectCommand.Parameters.AddWithValue("?", ucbHiebID.Value)
            daM5ResLos.Fill(dsvork, "M5ResLos")
            ucbLosAusw.DataSource = dsvork.Tables("M5ResLos")
            ' Display and value are both IDLosNr, but the rows also carry GueteID and HKSSorteID,
            ' so the same lot number can appear on several rows of the list.
            ucbLosAusw.DisplayMember = "IDLosNr"
            ucbLosAusw.ValueMember = "IDLosNr"

            ' A Jet crosstab that returns one row per IDPreis with BaID, Baumart, HKSSorte,
            ' Sortiment, Guete, FlagDPreis and Dpreis, plus one column per HKSKlName holding the
            ' first Preis for that class. The right and left joins keep every Vor5Holzpreise row,
            ' even one without lookup entries or class prices. The pivot columns come from the
            ' data, so LosPreise's column set changes whenever the class names present change.
            strsql = "TRANSFORM First(Vor5KLPreise.Preis) AS [ErsterWert von Preis] SELECT Vor5Holzpreise.IDPreis, Vor5Holzpreise.BaID, Def1BaZuordnung.Germ AS Baumart, DefM4HKSSorte.Germ AS HKSSorte, Vor5Holzpreise.Sortiment, Def1Gueteklassen.Guete, Vor5Holzpreise.FlagDPreis, Vor5Holzpreise.Dpreis FROM (DefM4HKSSorte RIGHT JOIN (Def1Gueteklassen RIGHT JOIN (Def1BaZuordnung RIGHT JOIN Vor5Holzpreise ON Def1BaZuordnung.IDBa = Vor5Holzpreise.BaID) ON Def1Gueteklassen.IDGuete = Vor5Holzpreise.GueteID) ON DefM4HKSSorte.IDHKSSO = Vor5Holzpreise.HKSSorteID) LEFT JOIN (Def1KlasseHKS RIGHT JOIN Vor5KLPreise ON Def1KlasseHKS.IDHKSKl = Vor5KLPreise.HKSKlID) ON Vor5Holzpreise.IDPreis = Vor5KLPreise.IDPreis GROUP BY Vor5Holzpreise.IDPreis, Vor5Holzpreise.BaID, Def1BaZuordnung.Germ, DefM4HKSSorte.Germ, Vor5Holzpreise.Sortiment, Def1Gueteklassen.Guete, Vor5Holzpreise.FlagDPreis, Vor5Holzpreise.Dpreis ORDER BY Vor5Holzpreise.BaID, DefM4HKSSorte.Germ, Vor5Holzpreise.Sortiment DESC , Def1Gueteklassen.Guete, Def1KlasseHKS.HKSKlName PIVOT Def1KlasseHKS.HKSKlName "

            daPreisAusw = New OleDb.OleDbDataAdapter(strsql, clsDbEPA.DBConnection1)
            daPreisAusw.Fill(dsvork, "LosPreise")
            ucbVorPreis.DataSource = dsvork.Tables("LosPreise")
            ' The combo displays and returns IDPreis, the same key that findpreis filters
            ' Vor5KLPreise on.
            ucbVorPreis.DisplayMember = "IDPreis"
            ucbVorPreis.ValueMember = "IDPreis"
        Catch exc As Exception
            MsgBox(exc.Message)
        Finally
            ' The user database connection is closed here whether or not the loads succeeded.
            If clsDbEPA.UserDBConnection1.State = ConnectionState.Open Then
                clsDbEPA.UserDBConnection1.Close()
            End If
        End Try
    End Sub

End Class
