' Provides shared global state and helpers for the program's database and printing code. The query
' helpers run SQL on the connection, command and reader held by clsDbEPA. Each call overwrites
' those fields and closes the reader before returning, so a call must not overlap other use of
' that reader. On an error, each query helper shows the message in a message box and returns its
' default result. The date and time helpers turn user text into delimited literals for building
' SQL strings.
Imports System.Data.OleDb
Imports System.Data
Imports Microsoft.Win32
Imports System.Drawing.Printing

Module Lib_global
    Public strIniFileName As String
    ''' <summary>
    ''' GetLast and GetMultiLast overwrite this with the last query they built. The parameter of the
    ''' same name in GetRecord shadows it, so GetRecord leaves it untouched.
    ''' </summary>
    Public strsql As String
    Public strmessage As String
    Public strdefprinter As String
    Public dtakt As Date
    Public strDate As String
    Public msgbres As MsgBoxResult
    Public intlast As Integer
    Public i As Integer
    Public stropensavefile As String

    Public Function GetRecord(ByVal strsql As String) As Boolean
        ' ---------- bool, ob Datensatz schon vorhanden ist ----------------
        Dim blnfound As Boolean = False
        ' Unlike GetLast and GetMultiLast, this does not open the connection, so DBConnection1
        ' must already be open. Any returned row counts as found, while no rows or an exception
        ' give False.
        Try
            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            If clsDbEPA.reader.HasRows Then
                blnfound = True
            End If
        Catch excpt As Exception
            MsgBox(excpt.Message)
        Finally
            clsDbEPA.reader.Close()
        End Try
        Return blnfound
    End Function

    Public Function GetLast(ByVal strID As String, ByVal strTabelle As String) As Integer
        ' Ermitteln der hoechsten Nummer in der angegebenen Tabelle
        ' !!!!!!!! Verwendung nur als Vorschlagswert
        Dim intfound As Integer = 0
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            ' Max over the whole table yields exactly one row. For an empty table that value is
            ' NULL, so the result stays 0. With IDs 3, 7 and 9 it returns 9.
            strsql = "SELECT Max(" + strID + ") AS HIGHEST FROM " + strTabelle + _
                     " ORDER BY Max(" + strID + ")"
            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            clsDbEPA.reader.Read()
            If Not clsDbEPA.reader.IsDBNull(0) Then
                intfound = CInt(clsDbEPA.reader.GetValue(0))
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            clsDbEPA.reader.Close()
        End Try
        Return intfound
    End Function

    Public Function GetMultiLast(ByVal strorder As String, _
                                 ByVal strlast As String, _
                                 ByVal strTabelle As String, _
                                 ByVal strhaving As String) As Integer
        ' Funkiton ermittelt eine Kennzahl, welche sich aus
        ' mehreren Gruppierungen (order by) ergibt
        ' strOrder      = Haupt-Gruppierung
        ' strLast       = max. Kennziffer
        ' strTabelle    = Tabellenname
        ' strhaving     = Zusatzbedingung
        Dim intfound As Integer = 0
        Try
            If clsDbEPA.DBConnection1.State = ConnectionState.Closed Then
                clsDbEPA.DBConnection1.Open()
            End If
            ' The query returns one row per distinct strorder value that passes the HAVING
            ' condition. Only the first row after sorting by strorder is read below.
            strsql = "SELECT " + strorder + ", Max( " + strlast + " ) AS WERT" + _
                     " FROM " + strTabelle + " GROUP BY " + strorder + _
                     " HAVING ( " + strhaving + " ) ORDER BY " + strorder + ", Max( " + strlast + ")"
            clsDbEPA.sqlCommand = New OleDbCommand(strsql, clsDbEPA.DBConnection1)
            clsDbEPA.reader = clsDbEPA.sqlCommand.ExecuteReader
            clsDbEPA.reader.Read()
            If clsDbEPA.reader.HasRows Then
                ' WERT is always the last column, so it is read at FieldCount minus one; for
                ' example, one grouping column gives FieldCount 2 and reads column 1. Three or
                ' more grouping columns match no case and leave 0, and an empty result also gives
                ' 0.
                Select Case clsDbEPA.reader.FieldCount
                    Case 1
                        intfound = CInt(clsDbEPA.reader.GetValue(0))
                    Case 2
                        intfound = CInt(clsDbEPA.reader.GetValue(1))
                    Case 3
                        intfound = CInt(clsDbEPA.reader.GetValue(2))
                End Select
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            clsDbEPA.reader.Close()
        End Try
        Return intfound
    End Function


    ' String zu Date-String formatieren
    Public Function getDbDate(ByVal DateString As String) As Object
        Dim _DateString As String
        Dim strTemp As String
        getDbDate = Nothing
        ' Empty or Nothing input yields "##" instead of a date literal.
        If Not IsDBNull(DateString) Then
            If DateString > "" Then
                ' The positions below assume the text form of the date is day first, "DD.MM.YYYY".
                ' Mid(4,2) takes MM, Left 2 takes DD and Right 4 takes YYYY, giving "#MM-DD-YYYY#"
                ' for Access.
                strTemp = CStr(DateValue(DateString))
                ' Access
                _DateString = "#" + Mid(strTemp, 4, 2) + "-" + Left(strTemp, 2) + "-" + Microsoft.VisualBasic.Right(strTemp, 4) + "#"
                getDbDate = _DateString
            Else
                getDbDate = "##"
            End If
        End If
    End Function

    ' String zu Date-String formatieren
    Public Function getDbDateODBC(ByVal DateString As String) As Object
        Dim _DateString As String
        Dim strTemp As String
        getDbDateODBC = Nothing
        If Not IsDBNull(DateString) Then
            If DateString > "" Then
                strTemp = CStr(DateValue(DateString))
                ' MySQL
                _DateString = "'" + Left(strTemp, 2) + "/" + Mid(strTemp, 4, 2) + "/" + Microsoft.VisualBasic.Right(strTemp, 4) + "'"
                getDbDateODBC = _DateString
            Else
                getDbDateODBC = "''"
            End If
        End If
    End Function

    ' String zu Zeit-String formatieren
    Public Function getDbTime(ByVal DateString As String) As Object
        Dim _DateString As String
        getDbTime = Nothing
        If Not IsDBNull(DateString) Then
            If DateString > "" Then
                ' TimeValue parses the text to a time, and CStr renders it in the current culture
                ' before it is wrapped in # delimiters.
                _DateString = CStr(TimeValue(DateString))
                getDbTime = "#" + _DateString + "#"
            Else
                getDbTime = "##"
            End If
        End If
    End Function

    ' Standarddrucker ermitteln
    Public Sub getstandardprinter()
        Dim PrinDoc As New PrintDocument

        ' A new PrintDocument's settings refer to the default printer. If this check fails,
        ' strdefprinter keeps its previous value.
        If PrinDoc.PrinterSettings.IsDefaultPrinter Then
            strdefprinter = PrinDoc.PrinterSettings.PrinterName
        End If
    End Sub

End Module
