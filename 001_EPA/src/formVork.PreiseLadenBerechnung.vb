' Loads the price tables for the Hieb chosen in ucbHiebID into the shared DataSet dsvork and
' drives the step-by-step checks and calculations. loadpreise fills M5Holzpreise (joined with
' M4Los) as the parent, then fills M5KLPreise, M5ZuAbschlag and M5LosWert through adapters that
' have generated insert, update and delete commands. It links the three child tables to the parent
' on the same five key columns and binds the parent to ugrPreise. rechnefva moves the shared step
' counter inteinkz toward a target tab page. Steps 1 to 4 each pass a check first; a passed step
' may run its calculation and is then recorded with setEinKZ. A failed check stops the loop,
' selects that step's tab and shows writestr in rtbError.
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.ControlChars

Partial Public Class formVork
    Inherits System.Windows.Forms.Form


#Region "Declarations"
#End Region


    ''' <summary>
    ''' Every query filters on ucbHiebID.Value, so it must hold a valid Hieb ID before this is
    ''' called. Calling again reloads the same DataTable objects in place, so relations and the grid
    ''' binding made on the first call stay valid.
    ''' </summary>
    Private Sub loadpreise()

        Try

            ' The child tables are cleared before M5Holzpreise because DataTable.Clear throws when
            ' enforced relations would leave child rows without a parent.
            If dsvork.Tables.Contains("M5KLPreise") Then dsvork.Tables("M5KLPreise").Clear()
            If dsvork.Tables.Contains("M5ZuAbschlag") Then dsvork.Tables("M5ZuAbschlag").Clear()
            If dsvork.Tables.Contains("M5LosWert") Then dsvork.Tables("M5LosWert").Clear()
            If dsvork.Tables.Contains("M5Holzpreise") Then dsvork.Tables("M5Holzpreise").Clear()

            ' The shared connection is opened only when closed. Because Fill leaves an already
            ' open connection open, it is still open when this method returns.
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then clsDbEPA.DBConnection1.Open()


            ' The inner join with M4Los supplies HKSSorteID, so a price row without a matching
            ' M4Los row on all four shared keys is not loaded. Sorting follows the five-column key
            ' used below.
            strsql = "SELECT M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, M5Holzpreise.IDLosNr,  " & _
                   "M5Holzpreise.Sortiment, M4Los.HKSSorteID, M5Holzpreise.IDGuete, M5Holzpreise.EinheitMengeID, M5Holzpreise.Vol_EfmoR, " & _
                   " M5Holzpreise.Vol_EfmmR, M5Holzpreise.EinheitErloesID, M5Holzpreise.FlagDPreis, M5Holzpreise.Dpreis, " & _
                   " M5Holzpreise.Skonto_pz, M5Holzpreise.MwSt_pz, M5Holzpreise.Kaeufer " & _
                   " FROM M4Los INNER JOIN M5Holzpreise ON (M4Los.IDLosNr = M5Holzpreise.IDLosNr)  " & _
                   "AND (M4Los.IDKollektiv = M5Holzpreise.IDKollektiv) AND (M4Los.IDBa = M5Holzpreise.IDBa) " & _
                   " AND (M4Los.IDHieb = M5Holzpreise.IDHieb) " & _
                   " WHERE (M5Holzpreise.IDHieb = ?)" & _
                   " ORDER BY M5Holzpreise.IDHieb, M5Holzpreise.IDBa, M5Holzpreise.IDKollektiv, " & _
                   " M5Holzpreise.IDLosnr, M5Holzpreise.IDGuete "

            daM5Holzpreise = New OleDbDataAdapter(strsql, clsDbEPA.DBConnection1)
            ' OLE DB matches "?" placeholders by position, not by name, so the parameter name is
            ' ignored and the order of AddWithValue calls must follow the placeholders.
            daM5Holzpreise.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daM5Holzpreise.Fill(dsvork, "M5Holzpreise")
            ' Dim PK(4) gives five slots, 0 to 4. The key is set after the fill, so duplicate key
            ' combinations in the loaded rows raise an exception here.
            Dim PK(4) As DataColumn
            PK(0) = dsvork.Tables("M5Holzpreise").Columns("IDHieb")
            PK(1) = dsvork.Tables("M5Holzpreise").Columns("IDBa")
            PK(2) = dsvork.Tables("M5Holzpreise").Columns("IDKollektiv")
            PK(3) = dsvork.Tables("M5Holzpreise").Columns("IDLosNr")
            PK(4) = dsvork.Tables("M5Holzpreise").Columns("IDGuete")
            dsvork.Tables("M5Holzpreise").PrimaryKey = PK
            daM5Holzpreise.MissingSchemaAction = MissingSchemaAction.AddWithKey

            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, " & _
                    " IDGuete, HKSKlId, Vol_EfmoR, Preis, Vol_EfmmR " & _
                    " FROM M5KLPreise " & _
                    " WHERE (IDHieb = ?)" & _
                    " ORDER BY IDHieb, IDBa, IDKollektiv, " & _
                    " IDLosNr, HKSKlID"


            daM5KLPreise = New OleDbDataAdapter(strsql, clsDbEPA.DBConnection1)
            daM5KLPreise.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)

            ' AddWithKey makes Fill read the table's key information. OleDbCommandBuilder needs
            ' that key to build update and delete commands that can find each row.
            daM5KLPreise.MissingSchemaAction = MissingSchemaAction.AddWithKey

            ' The generated commands are taken out and bound to the shared connection. An Update
            ' on this adapter then writes edits to M5KLPreise over that same connection.
            dcbM5KLPreise = New OleDbCommandBuilder(daM5KLPreise)
            daM5KLPreise.InsertCommand = dcbM5KLPreise.GetInsertCommand()
            daM5KLPreise.DeleteCommand = dcbM5KLPreise.GetDeleteCommand()
            daM5KLPreise.UpdateCommand = dcbM5KLPreise.GetUpdateCommand()
            daM5KLPreise.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM5KLPreise.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM5KLPreise.UpdateCommand.Connection = clsDbEPA.DBConnection1

            ' On a reload the relation to M5Holzpreise already exists, so the parent must be
            ' filled first. Child rows whose key has no parent row would break the foreign-key
            ' constraint.
            daM5KLPreise.Fill(dsvork, "M5KLPreise")


            ' Only IDLosNr is sorted descending; the other sort columns ascend.
            strsql = "SELECT M5ZuAbschlag.IDHieb, M5ZuAbschlag.IDBa, M5ZuAbschlag.IDKollektiv, M5ZuAbschlag.IDLosNr, " & _
                    " M5ZuAbschlag.IDGuete, M5ZuAbschlag.IDZuAb, M5ZuAbschlag.Abschlag " & _
                    " FROM M5ZuAbschlag " & _
                    " WHERE (M5ZuAbschlag.IDHieb = ?)" & _
                    " ORDER BY M5ZuAbschlag.IDHieb, M5ZuAbschlag.IDBa, M5ZuAbschlag.IDKollektiv, " & _
                    "M5ZuAbschlag.IDLosNr DESC"

            daM5ZuAbschlag = New OleDbDataAdapter(strsql, clsDbEPA.DBConnection1)
            daM5ZuAbschlag.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daM5ZuAbschlag.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbM5ZuAbschlag = New OleDbCommandBuilder(daM5ZuAbschlag)
            daM5ZuAbschlag.InsertCommand = dcbM5ZuAbschlag.GetInsertCommand()
            daM5ZuAbschlag.DeleteCommand = dcbM5ZuAbschlag.GetDeleteCommand()
            daM5ZuAbschlag.UpdateCommand = dcbM5ZuAbschlag.GetUpdateCommand()
            daM5ZuAbschlag.InsertCommand.Connection = clsDbEPA.DBConnection1
            daM5ZuAbschlag.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daM5ZuAbschlag.UpdateCommand.Connection = clsDbEPA.DBConnection1

            daM5ZuAbschlag.Fill(dsvork, "M5ZuAbschlag")

            ' M5LosWert rows carry length and diameter ranges under the same five-column key.
            ' Several rows may share one key, and they are ordered by length, then minimum and
            ' maximum diameter.
            strsql = "SELECT IDHieb, IDBa, IDKollektiv, IDLosNr, IDGuete, Laenge_cm, " & _
                    " Dmin_mm, Dmax_mm, WertOptimierung FROM M5LosWert " & _
                    " WHERE (IDHieb = ?)" & _
                    " ORDER BY IDHIEB, IDBa, IDKollektiv, IDLosNr, IDGuete, Laenge_cm, " & _
                    " Dmin_mm, Dmax_mm "

            daLosWert = New OleDbDataAdapter(strsql, clsDbEPA.DBConnection1)
            daLosWert.SelectCommand.Parameters.AddWithValue("@IDHieb", ucbHiebID.Value)
            daLosWert.MissingSchemaAction = MissingSchemaAction.AddWithKey
            dcbLosWert = New OleDbCommandBuilder(daLosWert)
            daLosWert.InsertCommand = dcbLosWert.GetInsertCommand()
            daLosWert.DeleteCommand = dcbLosWert.GetDeleteCommand()
            daLosWert.UpdateCommand = dcbLosWert.GetUpdateCommand()
            daLosWert.InsertCommand.Connection = clsDbEPA.DBConnection1
            daLosWert.DeleteCommand.Connection = clsDbEPA.DBConnection1
            daLosWert.UpdateCommand.Connection = clsDbEPA.DBConnection1

            daLosWert.Fill(dsvork, "M5LosWert")

            ' Each relation is added only once for the lifetime of dsvork. Adding it with default
            ' constraints puts a unique constraint on the parent columns and a foreign key on the
            ' child columns. On the first call, any child row without a parent makes Add throw,
            ' and the Catch reports it.
            If Not dsvork.Relations.Contains("M5HolzpreiseM5KlassePreise") Then
                ' parentColPreis and childColPreis are form-level arrays and must have at least
                ' five slots, 0 to 4.
                parentColPreis(0) = dsvork.Tables("M5Holzpreise").Columns("IDHieb")
                parentColPreis(1) = dsvork.Tables("M5Holzpreise").Columns("IDBa")
                parentColPreis(2) = dsvork.Tables("M5Holzpreise").Columns("IDKollektiv")
                parentColPreis(3) = dsvork.Tables("M5Holzpreise").Columns("IDLosNr")
                parentColPreis(4) = dsvork.Tables("M5Holzpreise").Columns("IDGuete")

                childColPreis(0) = dsvork.Tables("M5KLPreise").Columns("IDHieb")
                childColPreis(1) = dsvork.Tables("M5KLPreise").Columns("IDBa")
                childColPreis(2) = dsvork.Tables("M5KLPreise").Columns("IDKollektiv")
                childColPreis(3) = dsvork.Tables("M5KLPreise").Columns("IDLosNr")
                childColPreis(4) = dsvork.Tables("M5KLPreise").Columns("IDGuete")

                myDataRelation = New DataRelation("M5HolzpreiseM5KlassePreise", parentColPreis, childColPreis)

                dsvork.Relations.Add(myDataRelation)
            End If

            If Not dsvork.Relations.Contains("M5HolzpreiseM5ZuAbschlag") Then
                parentColAbschlag(0) = dsvork.Tables("M5Holzpreise").Columns("IDHieb")
                parentColAbschlag(1) = dsvork.Tables("M5Holzpreise").Columns("IDBa")
                parentColAbschlag(2) = dsvork.Tables("M5Holzpreise").Columns("IDKollektiv")
                parentColAbschlag(3) = dsvork.Tables("M5Holzpreise").Columns("IDLosNr")
                parentColAbschlag(4) = dsvork.Tables("M5Holzpreise").Columns("IDGuete")

                childColAbschlag(0) = dsvork.Tables("M5ZuAbschlag").Columns("IDHieb")
                childColAbschlag(1) = dsvork.Tables("M5ZuAbschlag").Columns("IDBa")
                childColAbschlag(2) = dsvork.Tables("M5ZuAbschlag").Columns("IDKollektiv")
                childColAbschlag(3) = dsvork.Tables("M5ZuAbschlag").Columns("IDLosNr")
                childColAbschlag(4) = dsvork.Tables("M5ZuAbschlag").Columns("IDGuete")

                myDataRelation = New DataRelation("M5HolzpreiseM5ZuAbschlag", parentColAbschlag, childColAbschlag)

                dsvork.Relations.Add(myDataRelation)
            End If

            If Not dsvork.Relations.Contains("M5HolzpreiseM5LosWert") Then
                parentColWert(0) = dsvork.Tables("M5Holzpreise").Columns("IDHieb")
                parentColWert(1) = dsvork.Tables("M5Holzpreise").Columns("IDBa")
                parentColWert(2) = dsvork.Tables("M5Holzpreise").Columns("IDKollektiv")
                parentColWert(3) = dsvork.Tables("M5Holzpreise").Columns("IDLosNr")
                parentColWert(4) = dsvork.Tables("M5Holzpreise").Columns("IDGuete")

                childColWert(0) = dsvork.Tables("M5LosWert").Columns("IDHieb")
                childColWert(1) = dsvork.Tables("M5LosWert").Columns("IDBa")
                childColWert(2) = dsvork.Tables("M5LosWert").Columns("IDKollektiv")
                childColWert(3) = dsvork.Tables("M5LosWert").Columns("IDLosNr")
                childColWert(4) = dsvork.Tables("M5LosWert").Columns("IDGuete")

                myDataRelation = New DataRelation("M5HolzpreiseM5LosWert", parentColWert, childColWert)

                dsvork.Relations.Add(myDataRelation)

                ' The grid is bound only when this last relation is first created, so later calls
                ' refresh the bound table without rebinding. The lookup name differs in case from
                ' "M5Holzpreise", and DataTableCollection finds it case-insensitively.
                ugrPreise.DataSource = dsvork.Tables("M5HolzPreise")

            End If

            ' Band 3 of the grid is shown only when ucbDefOpt is 2 or 3. With VB Or, both
            ' comparisons are always evaluated.
            If ucbDefOpt.Value = 2 Or ucbDefOpt.Value = 3 Then
                ugrPreise.DisplayLayout.Bands(3).Hidden = False
            Else
                ugrPreise.DisplayLayout.Bands(3).Hidden = True
            End If

            ' This runs only when rows exist, so Rows(0) cannot fail. With no active row, the
            ' first row is made active and the grid then jumps to the last row, which ends up
            ' active.
            If ugrPreise.Rows.Count > 0 Then
                If ugrPreise.ActiveRow Is Nothing Then
                    ugrPreise.ActiveRow = ugrPreise.Rows(0)
                    ugrPreise.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.LastRowInGrid)
                End If
            End If

            Exit Sub

        Catch ex As Exception
            ' Any error is only shown in a message box. The method returns normally, and the
            ' tables may be left partly filled.
            MsgBox(ex.Message)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' The incoming intrechneinkz is overwritten with inteinkz at the top of each pass, so its
    ''' passed value is never read. For example, with inteinkz = 1 and inttabpage = 4, steps 1, 2
    ''' and 3 run in turn, and the loop stops once inteinkz becomes 4. A failed check leaves
    ''' inteinkz at that step, so the next call resumes there.
    ''' </summary>
    Private Function rechnefva(ByVal intrechneinkz As Integer, ByVal inttabpage As Integer) As Boolean
        Dim blnproof As Boolean = True
        Dim objM6 As clsM6

        Try
            While inteinkz <> inttabpage And blnproof
                intrechneinkz = inteinkz
                Select Case intrechneinkz
                    Case 0
                        ' Step 0 only advances to 1, with no check or calculation.
                        inteinkz = 1
                    Case 1
                        showprogress()
                        ' If the check fails, tab 1 is selected and inteinkz stays 1. If it
                        ' passes, the calculation runs and step 2 is recorded. showprogress is
                        ' called again after either outcome.
                        If Not proofBHD() Then
                            Me.tbctrlVork.SelectedTab = Me.tbctrlVork.TabPages(1)
                            blnproof = False
                        Else
                            Call showprogress()
                            ' The calculation runs only when the form caption is exactly
                            ' "Vorkalkulation". Under any other caption, the checks still run and
                            ' the step is still recorded.
                            If Me.Text = "Vorkalkulation" Then
                                StartmodM2(CInt(Me.ucbHiebID.Value))
                            End If
                            ' setEinKZ records the reached step for this Hieb, and inteinkz
                            ' mirrors it in memory so the While condition sees the advance.
                            Call setEinKZ(CInt(ucbHiebID.Value), 2)
                            inteinkz = 2
                        End If
                        Call showprogress()
                        Exit Select
                    Case 2
                        showprogress()
                        If Not proofGut() Then
                            Me.tbctrlVork.SelectedTab = Me.tbctrlVork.TabPages(2)
                            ' blnproofsingle tracks the last single check. Steps 2 and 3 set it on
                            ' both outcomes, step 4 only on failure, and step 1 never.
                            blnproofsingle = False
                            blnproof = False
                        Else
                            Call showprogress()
                            blnproofsingle = True
                            If Me.Text = "Vorkalkulation" Then
                                StartmodM3(CInt(Me.ucbHiebID.Value))
                            End If
                            Call setEinKZ(CInt(ucbHiebID.Value), 3)
                            inteinkz = 3
                            Call showprogress()
                        End If
                        Exit Select
                    Case 3
                        Call showprogress()
                        ' Before proofLos runs, the Lose tab is prepared. With no rows, the
                        ' sorting fields are cleared for a new entry and the Lose buttons are
                        ' disabled. With rows, the last row is selected and fillsorti fills the
                        ' fields from it.
                        If Me.ugrLose.Rows.Count = 0 Then
                            Call showprogress()
                            Call clearsorti()
                            blnnewsorti = True
                            lbllosNr.Text = "0"
                            ucbBaLos.Enabled = True
                            btnNewtbpgvorLos.Enabled = False
                            btnDeltbpgvorLos.Enabled = False

                        Else
                            blnnewsorti = False
                            ' An active row is ensured before jumping to the last row, the same
                            ' pattern as in loadpreise.
                            If IsNothing(Me.ugrLose.ActiveRow) Then
                                Me.ugrLose.ActiveRow = Me.ugrLose.Rows(0)
                            End If
                            Me.ugrLose.PerformAction(Infragistics.Win.UltraWinGrid.UltraGridAction.LastRowInGrid)
                            Call fillsorti()
                        End If
                        Call showprogress()

                        If Not proofLos(CInt(ucbHiebID.Value)) Then
                            tbctrlVork.SelectedTab = tbctrlVork.TabPages(3)
                            blnproof = False
                            blnproofsingle = False
                        Else
                            showprogress()
                            blnproofsingle = True
                            If Me.Text = "Vorkalkulation" Then
                                StartM4(CInt(ucbHiebID.Value), False, True)
                            End If
                            showprogress()
                            Call setEinKZ(CInt(ucbHiebID.Value), 4)
                            inteinkz = 4
                        End If
                        Call showprogress()
                        Exit Select
                    Case 4
                        showprogress()
                        If Not proofPreise() Then
                            Me.tbctrlVork.SelectedTab = Me.tbctrlVork.TabPages(4)
                            blnproof = False
                            blnproofsingle = False
                        Else
                            showprogress()
                            If Me.Text = "Vorkalkulation" Then
                                StartM5(CInt(ucbHiebID.Value))
                            End If
                            Call setEinKZ(CInt(ucbHiebID.Value), 5)
                            inteinkz = 5
                        End If
                        Call showprogress()
                        Exit Select

                    Case 5
                        showprogress()
                        ' Step 5 has no check, so it always advances to 6. A new clsM6 is created
                        ' on each pass, but StartM6 runs only under the "Vorkalkulation" caption.
                        objM6 = New clsM6(True, True)
                        If Me.Text = "Vorkalkulation" Then
                            objM6.StartM6(CInt(ucbHiebID.Value))
                        End If
                        Call setEinKZ(CInt(ucbHiebID.Value), 6)
                        inteinkz = 6
                        Exit Select
                End Select


            End While

            ' On failure, writestr is shown unchanged in rtbError.
            If Not blnproof Then
                rtbError.Show()
                rtbError.Text = writestr
            Else
                ' InStr returns 0 when the text is not found, so any hit counts as True. When
                ' writestr already contains "BERECHNUNGEN", the GoTo skips the two appends, so
                ' repeated calls do not add the same sentences again. Both searches are
                ' case-sensitive under the default binary comparison.
                If InStr(writestr, "HINWEIS") Then
                    If InStr(writestr, "BERECHNUNGEN") Then
                        GoTo skip
                    End If
                    If Me.Text = "Vorkalkulation" Then
                        writestr = writestr & Constants.vbCrLf & "BERECHNUNGEN wurden durchgeführt!"
                    End If
                    writestr = writestr & Constants.vbCrLf & _
                                                    "Sie können trotz der Hinweise weiterarbeiten, " & _
                                                    "ohne Einfluß auf die Qualität der Ergebnisse!"
skip:
                    rtbError.Show()
                    rtbError.Text = writestr

                Else


                    ' With no notes in writestr, the message box is emptied and hidden.
                    rtbError.Text = ""
                    rtbError.Hide()
                End If

            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            ' inteinkz keeps the last step reached before the exception, so a later call resumes
            ' from there.
            blnproof = False
        Finally

        End Try

        ' An exception is caught and shown, and False is returned.
        Return blnproof
    End Function
End Class
