' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid.ExcelExport): writes the
' grid's visible columns (captions, in their shown order) and rows, child bands under their parent
' rows, into an Excel workbook (.xls) through NPOI.
Imports System.IO
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace Infragistics.Win.UltraWinGrid.ExcelExport

    Public Class UltraGridExcelExporter
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>Numbers are written as numbers, everything else as the text the grid shows.</summary>
        Public Sub Export(ByVal grid As UltraGrid, ByVal fileName As String)
            Dim mappe As New HSSFWorkbook()
            Dim blatt As ISheet = mappe.CreateSheet(WorkbookUtil.CreateSafeSheetName(If(grid.Text = "", "Tabelle1", grid.Text)))
            Dim i As Integer = 0
            For Each werte As Object() In grid.Tabelle()
                Dim zeile As IRow = blatt.CreateRow(i)
                i += 1
                For j As Integer = 0 To werte.Length - 1
                    Dim zelle As UltraGridCell = TryCast(werte(j), UltraGridCell)
                    If zelle Is Nothing Then
                        If werte(j) IsNot Nothing Then zeile.CreateCell(j).SetCellValue(werte(j).ToString())
                    ElseIf IsNumeric(zelle.Value) AndAlso Not TypeOf zelle.Value Is String AndAlso Not TypeOf zelle.Value Is Boolean AndAlso TryCast(zelle.Column.ValueList, UltraDropDown) Is Nothing Then
                        zeile.CreateCell(j).SetCellValue(CDbl(zelle.Value))
                    Else
                        zeile.CreateCell(j).SetCellValue(zelle.Text)
                    End If
                Next
            Next
            Using datei As New FileStream(fileName, FileMode.Create)
                mappe.Write(datei)
            End Using
        End Sub
    End Class

End Namespace
