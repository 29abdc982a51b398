Imports Infragistics.Win.UltraWinGrid

' The members of formstamm's Güte tab that no piece held: the button for a new species/quality
' grade and the four partial collectives (Vor3GueteStamm) of one diameter class, loaded, cleared
' and saved through the entry fields ucbePrN, ucbgutN1..N3 and ucbelangN1/N2.
Partial Public Class formstamm
    Inherits System.Windows.Forms.Form

    ' The IL share cell that failed the 100 % check (Nothing while the shares are fine).
    Private cbadcell As UltraGridCell
    ' The grid row just saved, activated to move it to its sorted place.
    Private rowakt As UltraGridRow

    ' The Vor3GueteStamm columns in the order of the fields Teilkollektiv returns.
    Private ReadOnly strKollSpalten() As String = {"StammAnt_PZ", "GueteID1", "Laenge1_m", "GueteID2", "Laenge2_m", "GueteID3"}

    ''' <summary>
    ''' The entry fields of partial collective k (1 to 4): share, grade 1, length 1, grade 2,
    ''' length 2, grade 3.
    ''' </summary>
    Private Function Teilkollektiv(ByVal k As Integer) As Object()
        Select Case k
            Case 1
                Return New Object() {ucbePr1, ucbgut11, ucbelang11, ucbgut12, ucbelang12, ucbgut13}
            Case 2
                Return New Object() {ucbePr2, ucbgut21, ucbelang21, ucbgut22, ucbelang22, ucbgut23}
            Case 3
                Return New Object() {ucbePr3, ucbgut31, ucbelang31, ucbgut32, ucbelang32, ucbgut33}
            Case Else
                Return New Object() {ucbePr4, ucbgut41, ucbelang41, ucbgut42, ucbelang42, ucbgut43}
        End Select
    End Function

    ''' <summary>
    ''' A new species/quality grade (ADMIN only): edit mode as for editing, with the entry combos
    ''' ucbgutban, ucbgutQualn and uneBHD in place of the selection combos. Choosing the quality
    ''' enables the collectives and btnIL, which saves the grade so its IL shares can follow.
    ''' </summary>
    Private Sub btnNewtbpgbasgut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNewtbpgbasgut.Click
        btnworktbpgBasGtu_Click(sender, e)
        blnnewgut = True
        ucbGutBA.Hide()
        ucbGutQual.Hide()
        ucbGutBHD.Hide()
        ugrGutIL.Hide()
        ucbgutban.Show()
        ucbgutQualn.Show()
        uneBHD.Show()
        btnIL.Show()
        btnIL.Enabled = False
        grpTeilkoll.Enabled = False
        btnnewBHD.Enabled = False
        btndelBHD.Enabled = False
        uneBHD.Value = 999
        cleargut(True)
        ucbgutban.Focus()
    End Sub

    ''' <summary>
    ''' Sets all shares and lengths to 0 and empties the grades. With blnStandard the first grade
    ''' of collective 1 gets the standard grade of the stem wood (IDHKSSO 1).
    ''' </summary>
    Private Sub cleargut(ByVal blnStandard As Boolean)
        Dim koll() As Object
        For intGueteKoll = 1 To 4
            koll = Teilkollektiv(intGueteKoll)
            For j As Integer = 0 To 5
                If j = 0 Or j = 2 Or j = 4 Then
                    koll(j).Value = 0
                Else
                    koll(j).Value = Nothing
                End If
            Next
        Next
        If blnStandard Then
            For Each drGuete As DataRow In dsStamm.Tables("Def1Gueteklassen").Rows
                If drGuete("IDHKSSO") = 1 AndAlso drGuete("Def") = intTrue Then
                    ucbgut11.Value = drGuete("IDGuete")
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Shows the partial collectives of the chosen species, quality and diameter class: the
    ''' Vor3GueteStamm row with IDGueteKoll k fills the fields of collective k.
    ''' </summary>
    Private Sub fillgutKoll()
        Dim koll() As Object
        Try
            cleargut(False)
            If IsNothing(ucbGutBA.Value) Or IsNothing(ucbGutQual.Value) Or IsNothing(ucbGutBHD.Value) Then Exit Sub
            For intGueteKoll = 1 To 4
                gutrow = dsStamm.Tables("Vor3GueteStamm").Rows.Find(New Object() {0, ucbGutBA.Value, ucbGutQual.Value, ucbGutBHD.Value, intGueteKoll})
                If gutrow IsNot Nothing Then
                    koll = Teilkollektiv(intGueteKoll)
                    For j As Integer = 0 To 5
                        koll(j).Value = gutrow(strKollSpalten(j))
                    Next
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the four partial collectives of intBA, intQual and intBHD to Vor3GueteStamm: a share
    ''' of 0 deletes the collective, any other share needs its first grade and creates or updates
    ''' it (a missing length is stored as 0, a missing grade as empty). Returns False when a first
    ''' grade is missing or the save fails; nothing is then written.
    ''' </summary>
    Private Function saveteilkoll() As Boolean
        Dim koll() As Object
        saveteilkoll = True
        Try
            For intGueteKoll = 1 To 4
                koll = Teilkollektiv(intGueteKoll)
                gutrow = dsStamm.Tables("Vor3GueteStamm").Rows.Find(New Object() {0, intBA, intQual, intBHD, intGueteKoll})
                If IsNothing(koll(0).Value) OrElse koll(0).Value = 0 Then
                    If gutrow IsNot Nothing Then gutrow.Delete()
                ElseIf IsNothing(koll(1).Value) OrElse IsDBNull(koll(1).Value) Then
                    MsgBox("Bitte geben Sie eine Güteklasse ein!")
                    koll(1).Focus()
                    saveteilkoll = False
                    Exit For
                Else
                    blnnewGutStamm = gutrow Is Nothing
                    If blnnewGutStamm Then gutrow = dsStamm.Tables("Vor3GueteStamm").NewRow
                    gutrow("IDHerkunft") = 0
                    gutrow("IDBa") = intBA
                    gutrow("IDGQual") = intQual
                    gutrow("IDBHD") = intBHD
                    gutrow("IDGueteKoll") = intGueteKoll
                    For j As Integer = 0 To 5
                        If Not IsNothing(koll(j).Value) Then
                            gutrow(strKollSpalten(j)) = koll(j).Value
                        ElseIf j = 2 Or j = 4 Then
                            gutrow(strKollSpalten(j)) = 0
                        Else
                            gutrow(strKollSpalten(j)) = DBNull.Value
                        End If
                    Next
                    If blnnewGutStamm Then dsStamm.Tables("Vor3GueteStamm").Rows.Add(gutrow)
                End If
            Next
            If saveteilkoll Then
                If DBConnection1.State = ConnectionState.Closed Then DBConnection1.Open()
                daGutST.Update(dsStamm, "Vor3GueteStamm")
                dsStamm.Tables("Vor3GueteStamm").AcceptChanges()
            Else
                dsStamm.Tables("Vor3GueteStamm").RejectChanges()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            dsStamm.Tables("Vor3GueteStamm").RejectChanges()
            saveteilkoll = False
        End Try
    End Function

End Class
