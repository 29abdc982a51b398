' Saves the settings of the harvest-info tab and loads energy-wood rows for the selected harvest
' (IDHieb). The save handler checks the survey, sampling, sorting and standard-model inputs in a
' fixed order. It then builds one UPDATE on M1HiebID that mixes concatenated values with
' positional OleDb parameters, and afterwards refreshes dependent data and sets EinKZ. The load
' function clears and refills the M4EnergieholzNutzung table in dsvork through a fresh adapter
' whose commands come from a command builder, and it binds that table to ugrEnergie. Both methods
' share the form fields DBConnection1, strsql, sqlCommand and the dataset, opening the connection
' only when it is closed.
Partial Public Class formVork
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

    'Diese Designer-Vorlage darf nicht verändert werden.
#End Region

    Private Sub btnSavetbpgVorkInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSavetbpgVorkInfo.Click
        Dim decGroesse As Decimal
        Try
            Cursor.Current = Cursors.WaitCursor

            ' Each failed check shows a message, focuses the offending control and leaves before
            ' any database work, so nothing is written. Survey type 2 also needs a nonzero harvest
            ' area.
            If ucbErh.Value Is Nothing Then
                MsgBox("Bitte wählen Sie eine Erhebungsart aus!")
                ucbErh.Focus() : Exit Sub
            ElseIf nudHbsfl.Value = 0 And ucbErh.Value = 2 Then
                MsgBox("Keine Angabe der Hiebsfläche bei Stichprobe !")
                nudHbsfl.Focus() : Exit Sub
            End If

            ' For survey type 2, form, count and size must all be nonzero. Form 1 takes its size
            ' from the radius box and form 2 from the area box.
            If ucbErh.Value = 2 Then
                If ucbForm.Value = 0 Then
                    MsgBox("Keine Angabe der Stichproben-Form !") : ucbForm.Focus() : Exit Sub
                ElseIf uceAnzahl.Value = 0 Then
                    MsgBox("Keine Angabe der Anzahl bei Stichprobe !") : uceAnzahl.Focus() : Exit Sub
                Else
                    If ucbForm.Value = 1 Then
                        If ucbRadius.Value = 0 Then
                            MsgBox("Keine Angabe der Groesse bei Stichprobe !") : ucbRadius.Focus() : Exit Sub
                        End If
                    ElseIf ucbForm.Value = 2 Then
                        If ucbFlaeche.Value = 0 Then
                            MsgBox("Keine Angabe der Groesse bei Stichprobe !") : ucbFlaeche.Focus() : Exit Sub
                        End If
                    End If
                End If
            End If
            ' If the form is neither 1 nor 2, decGroesse keeps its Decimal default of 0, and 0 is
            ' written to M2_Groesse.
            If ucbForm.Value = 1 Then
                decGroesse = CDec(ucbRadius.Value)
            ElseIf ucbForm.Value = 2 Then
                decGroesse = CDec(ucbFlaeche.Value)
            End If

            ' Sorting type 2 requires an optimisation choice.
            If ucbDefSort.Value = 2 Then
                If ucbDefOpt.Value = 0 Then
                    MsgBox("Keine Optimierungsangabe!")
                    ucbDefOpt.Focus()
                    Exit Sub
                End If
            End If

            ' An empty partner text is stored as 0 instead of the combo's value.
            Dim intModellPartner As Integer = IIf(ucbPartnerModell.Text = "", 0, ucbPartnerModell.Value)

            If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()

            ' In model-definition mode with the standard box checked, the save stops if another
            ' harvest (different IDHieb) with the same Variante is already flagged as both model
            ' and standard.
            If Me.Text = "Modelldefinition" Then
                If cbModellStandard.Checked = intTrue Then
                    strsql = "SELECT IDHieb, ModellStandard, Variante, Modell FROM M1HiebID WHERE ((IDHieb <> " & ucbHiebID.Value & ") AND (ModellStandard = " & intTrue & ")" & _
                                            " AND (Variante = " & ucbVariante.Value & ") AND ( Modell = " & intTrue & "))"
                    sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection1)
                    reader = sqlCommand.ExecuteReader
                    If reader.HasRows Then
                        MsgBox("Es gibt bereits einen Standard-Modellhieb für diesen Durchmesser-Bereich!") : reader.Close() : Exit Sub
                    End If
                    reader.Close()
                End If
            End If

            intchecked = intFalse
            ' OleDb binds "?" placeholders by position, not by name. The AddWithValue calls below
            ' must stay in this order: VarInfo, Betriebsklasse, Distr, Abt, Be, Revier,
            ' Teilflaeche, ModellKennung.
            strsql = "UPDATE M1HiebID SET Variante = " & ucbVariante.Value & ", VarInfo = ?, EinKZ = 1, " & _
                                    "Betriebsklasse = ?, Distr = ?, Abt = ?, Be = ?, " & _
                                    "Revier = ?, Teilflaeche = ?, " & _
                                    "IDKalkulationsart = 1, DringID = " & ucbDring.Value & ", NutzartID = " & ucbNutz.Value & ", " & _
                                    "Hiebsflaeche_ha = "
            ' The decimal is turned into text using the current culture. For Access it is quoted
            ' as is. Otherwise REPLACE swaps the comma for a dot, so 1,5 becomes ' 1.5' (the
            ' leading space comes from the literal).
            If strDBArt = "Access" Then
                strsql += "'" & nudHbsfl.Value & "'"
            Else
                strsql += " REPLACE (' " & nudHbsfl.Value & "',',','.') "
            End If

            strsql += ", M2_ErhebungsArtID = " & ucbErh.Value & ", M2_StichprobeFormID = " & ucbForm.Value & ", M2_AnzProbe = " & uceAnzahl.Value & ", M2_Groesse = "

            If strDBArt = "Access" Then
                strsql += "'" & decGroesse & "'"
            Else
                strsql += " REPLACE (' " & decGroesse & "',',','.') "
            End If

            ' Checked values are concatenated as Boolean text into the statement.
            strsql += ", M4_OptimierungsartID = " & ucbDefOpt.Value & ", M4_SortierungsartID = " & ucbDefSort.Value & ", M4_EnergieHolzFlag = " & cbEnergie.Checked & ", " & _
                                                    " Modell = " & cbModell.Checked & ", ModellKennung = ?," & _
                                                    " ModellStandard = " & cbModellStandard.Checked & ", ModellPartner = " & intModellPartner & _
                                                    " WHERE (M1HiebID.IDHieb = " & ucbHiebID.Value & ")"

            sqlCommand = New OleDb.OleDbCommand(strsql, DBConnection1)
            sqlCommand.Parameters.AddWithValue("@VarInfo", rtbVarInfo.Text)
            sqlCommand.Parameters.AddWithValue("@Betriebsklasse", txtBKL.Text)
            sqlCommand.Parameters.AddWithValue("@Distr", txtDistrikt.Text)
            sqlCommand.Parameters.AddWithValue("@Abt", txtAbt.Text)
            sqlCommand.Parameters.AddWithValue("@Be", txtUabt.Text)
            sqlCommand.Parameters.AddWithValue("@Revier", txtRevier.Text)
            sqlCommand.Parameters.AddWithValue("@Teilflaeche", txtTFL.Text)
            sqlCommand.Parameters.AddWithValue("@ModellKennung", txtModell.Text)
            sqlCommand.ExecuteNonQuery()

            ' The refresh and the EinKZ update run only if the UPDATE did not throw.
            FillBaKollInfo()

            setEinKZ(CInt(ucbHiebID.Value), 1)

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' This also runs on the early Exit Sub paths, so the edit flag and the cursor are
            ' reset after failed validation too.
            blnedit = False
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    Private Function loadEnergieholz() As Boolean
        Try
            ' On a reload, the old rows are cleared and the old adapter disposed, so Fill does not
            ' add rows for a new harvest on top of the previous ones.
            If dsvork.Tables.Contains("M4EnergieholzNutzung") Then
                dsvork.Tables("M4EnergieholzNutzung").Clear()
                daEnergie.Dispose()
            End If
            If DBConnection1.State = ConnectionState.Closed Then
                DBConnection1.Open()
            End If
            strsql = "SELECT IDHieb, IDBaGr, DerbholzNutz_pz, ReisigNutz_pz, Dmax_cmmR " & _
            "FROM M4EnergieholzNutzung WHERE (IDHieb = " & ucbHiebID.Value & ")" & _
            " ORDER BY IDHIEB, IDBaGr "
            daEnergie = New OleDb.OleDbDataAdapter(strsql, DBConnection1)
            ' AddWithKey loads the primary key, which the command builder needs to generate the
            ' update and delete commands.
            daEnergie.MissingSchemaAction = MissingSchemaAction.AddWithKey

            dcbEnergie = New OleDb.OleDbCommandBuilder(daEnergie)
            daEnergie.InsertCommand = dcbEnergie.GetInsertCommand()
            daEnergie.DeleteCommand = dcbEnergie.GetDeleteCommand()
            daEnergie.UpdateCommand = dcbEnergie.GetUpdateCommand()
            ' The generated commands are bound explicitly to the shared connection, so a later
            ' Update on this adapter writes through DBConnection1.
            daEnergie.InsertCommand.Connection = DBConnection1
            daEnergie.DeleteCommand.Connection = DBConnection1
            daEnergie.UpdateCommand.Connection = DBConnection1
            daEnergie.Fill(dsvork, "M4EnergieholzNutzung")
            ' Grid edits change the rows of this table directly.
            ugrEnergie.DataSource = dsvork.Tables("M4EnergieholzNutzung")
        Catch ex As Exception
            ' Errors are reported in a message box and are not rethrown.
            MsgBox(ex.Message)
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function
End Class
