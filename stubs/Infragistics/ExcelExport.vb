' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid.ExcelExport): writes the
' grid's visible columns (captions, in their shown order) and rows into a spreadsheet file.
Imports System.IO
Imports System.Xml

Namespace Infragistics.Win.UltraWinGrid.ExcelExport

    Public Class UltraGridExcelExporter
        Inherits Component

        Public Sub New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>Writes the grid as an XML spreadsheet (one worksheet) to the file.</summary>
        Public Sub Export(ByVal grid As UltraGrid, ByVal fileName As String)
            Const ss As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim einst As New XmlWriterSettings With {.Indent = True}
            Using w As XmlWriter = XmlWriter.Create(fileName, einst)
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ss)
                w.WriteStartElement("Worksheet", ss)
                w.WriteAttributeString("Name", ss, If(grid.Text = "", "Tabelle1", Left(grid.Text, 31)))
                w.WriteStartElement("Table", ss)
                For Each zeile As String() In grid.Tabelle()
                    w.WriteStartElement("Row", ss)
                    For Each wert As String In zeile
                        Dim d As Double
                        Dim zahl As Boolean = Double.TryParse(wert, Globalization.NumberStyles.Float, Globalization.CultureInfo.CurrentCulture, d)
                        w.WriteStartElement("Cell", ss)
                        w.WriteStartElement("Data", ss)
                        w.WriteAttributeString("Type", ss, If(zahl, "Number", "String"))
                        w.WriteString(If(zahl, d.ToString(Globalization.CultureInfo.InvariantCulture), wert))
                        w.WriteEndElement()
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
                w.WriteEndElement()
                w.WriteEndElement()
            End Using
        End Sub
    End Class

End Namespace
