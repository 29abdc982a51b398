' Stands in for Infragistics (namespace Infragistics.Win.UltraWinGrid): the grid's print preview
' settings and a PrintDocument that prints the grid's visible columns and rows, with the page
' header and footer ("<#>" is the page number) the InitializePrintPreview handlers set.
Imports System.Drawing.Printing

Namespace Infragistics.Win.UltraWinGrid

    Public Class LogicalPageLayoutInfo
        ''' <summary>
        ''' Only stored: the printing below always fits all columns to one page width, whatever this
        ''' holds, whereas Infragistics spreads the columns over the number of pages it names and
        ''' does not fit the width at 0.
        ''' </summary>
        Public Property FitWidthToPages As Integer
        Public Property PageHeader As String = ""
        Public Property PageHeaderHeight As Integer
        Public ReadOnly Property PageHeaderAppearance As New Appearance
        Public Property PageHeaderBorderStyle As UIElementBorderStyle
        Public Property PageFooter As String = ""
        Public Property PageFooterHeight As Integer
        Public ReadOnly Property PageFooterAppearance As New Appearance
        Public Property PageFooterBorderStyle As UIElementBorderStyle
        Public Property ClippingOverride As ClippingOverride
    End Class

    Public Class PrintPreviewSettings
        Public Property DialogHeight As Integer
        Public Property DialogWidth As Integer
        Public Property Zoom As Double
    End Class

    Public Class CancelablePrintPreviewEventArgs
        Inherits CancelEventArgs

        Friend Sub New(ByVal dokument As PrintDocument)
            PrintDocument = dokument
        End Sub

        Public ReadOnly Property DefaultLogicalPageLayoutInfo As New LogicalPageLayoutInfo
        Public ReadOnly Property PrintPreviewSettings As New PrintPreviewSettings
        Public ReadOnly Property PrintDocument As PrintDocument
    End Class

    Friend Class GridDruck
        Friend ReadOnly Dokument As New PrintDocument
        Private ReadOnly m_grid As UltraGrid
        Private m_info As New LogicalPageLayoutInfo
        Private m_tabelle As List(Of Object())
        Private m_zeile As Integer
        Private m_seite As Integer

        Friend Sub New(ByVal grid As UltraGrid)
            m_grid = grid
            AddHandler Dokument.BeginPrint, AddressOf Beginnen
            AddHandler Dokument.PrintPage, AddressOf SeiteDrucken
        End Sub

        Friend Sub Einrichten(ByVal e As CancelablePrintPreviewEventArgs)
            m_info = e.DefaultLogicalPageLayoutInfo
        End Sub

        Private Sub Beginnen(ByVal sender As Object, ByVal e As PrintEventArgs)
            m_tabelle = m_grid.Tabelle()
            m_zeile = 1
            m_seite = 0
        End Sub

        Private Function Schrift(ByVal a As Appearance, ByVal basis As Font) As Font
            ' Only the point size and bold are taken from the appearance, and the text is always
            ' black; its font name, italic, underline and colors, which Infragistics prints, are
            ' ignored in this stub.
            Dim groesse As Single = If(a.FontData.SizeInPoints > 0, a.FontData.SizeInPoints, basis.SizeInPoints)
            Dim stil As FontStyle = If(String.Equals(a.FontData.BoldAsString, "True", StringComparison.OrdinalIgnoreCase), FontStyle.Bold, FontStyle.Regular)
            Return New Font(basis.FontFamily, groesse, stil)
        End Function

        Private Sub Text(ByVal g As Graphics, ByVal s As String, ByVal a As Appearance, ByVal f As Font, ByVal r As RectangleF, ByVal rahmen As UIElementBorderStyle)
            Using sf As New StringFormat
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = If(a.TextHAlign = HAlign.Center, StringAlignment.Center, If(a.TextHAlign = HAlign.Right, StringAlignment.Far, StringAlignment.Near))
                g.DrawString(s.Replace("<#>", m_seite.ToString()), f, Brushes.Black, r, sf)
            End Using
            ' Any border style other than None and Default gives the same thin black rectangle in
            ' this stub, where Infragistics draws each border style its own way.
            If rahmen <> UIElementBorderStyle.None AndAlso rahmen <> UIElementBorderStyle.Default Then g.DrawRectangle(Pens.Black, r.X, r.Y, r.Width, r.Height)
        End Sub

        Private Sub SeiteDrucken(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            m_seite += 1
            Dim g As Graphics = e.Graphics
            Dim rand As Rectangle = e.MarginBounds
            Dim y As Single = rand.Top
            Using basis As New Font(FontFamily.GenericSansSerif, 8)
                If m_info.PageHeader <> "" Then
                    Dim h As Single = If(m_info.PageHeaderHeight > 0, m_info.PageHeaderHeight, 30)
                    Using f As Font = Schrift(m_info.PageHeaderAppearance, basis)
                        Text(g, m_info.PageHeader, m_info.PageHeaderAppearance, f, New RectangleF(rand.Left, y, rand.Width, h), m_info.PageHeaderBorderStyle)
                    End Using
                    y += h + 4
                End If
                Dim fussH As Single = If(m_info.PageFooter = "", 0, If(m_info.PageFooterHeight > 0, m_info.PageFooterHeight, 30))
                Dim unten As Single = rand.Bottom - fussH
                If m_tabelle.Count > 0 Then
                    ' all columns on one page width
                    Dim spalten As Integer = 1
                    For Each z As Object() In m_tabelle
                        spalten = Math.Max(spalten, z.Length)
                    Next
                    Dim breite As Single = CSng(rand.Width) / spalten
                    Dim zh As Single = basis.GetHeight(g) + 4
                    Zeile(g, m_tabelle(0), basis, rand.Left, y, breite, zh)
                    y += zh
                    While m_zeile < m_tabelle.Count AndAlso y + zh <= unten
                        Zeile(g, m_tabelle(m_zeile), basis, rand.Left, y, breite, zh)
                        y += zh
                        m_zeile += 1
                    End While
                End If
                If fussH > 0 Then
                    Using f As Font = Schrift(m_info.PageFooterAppearance, basis)
                        Text(g, m_info.PageFooter, m_info.PageFooterAppearance, f, New RectangleF(rand.Left, unten, rand.Width, fussH), m_info.PageFooterBorderStyle)
                    End Using
                End If
            End Using
            e.HasMorePages = m_zeile < m_tabelle.Count
        End Sub

        Private Sub Zeile(ByVal g As Graphics, ByVal werte() As Object, ByVal f As Font, ByVal x As Single, ByVal y As Single, ByVal breite As Single, ByVal h As Single)
            For i As Integer = 0 To werte.Length - 1
                If werte(i) Is Nothing Then Continue For
                Dim r As New RectangleF(x + i * breite, y, breite, h)
                g.DrawRectangle(Pens.Gray, r.X, r.Y, r.Width, r.Height)
                g.DrawString(werte(i).ToString(), f, Brushes.Black, r)
            Next
        End Sub
    End Class

End Namespace
