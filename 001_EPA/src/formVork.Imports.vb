Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Microsoft.Office.Interop
Imports Infragistics.Win.CalcEngine

Imports Infragistics.Win.UltraWinTabControl
Imports System.Data.SqlClient
Imports Microsoft.Office.Interop.Word


Partial Public Class formVork
    Inherits System.Windows.Forms.Form

End Class
