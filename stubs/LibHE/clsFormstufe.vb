' Stand-in for the outside form-class component (clsGlobal.GetFormQ03Komponente, found by its
' method GetFormstufe in strLibHEHoehenkurvenDLL).
' The form number is Schiffel's form quotient q0.3 = d(0.3 * h) / d(1.3), the one clsSchaft
' returns as Formigkeitszahl. Five form classes (Formstufen) with these upper limits and centres:
'   1: q <= 0.72 (centre 0.70)   2: <= 0.76 (0.74)   3: <= 0.80 (0.78)   4: <= 0.84 (0.82)
'   5: above 0.84 (0.86)
Public Class clsFormstufe

    Private Shared ReadOnly sngObergrenze() As Single = {0.72F, 0.76F, 0.8F, 0.84F}
    Private Shared ReadOnly sngMitte() As Single = {0.7F, 0.74F, 0.78F, 0.82F, 0.86F}

    ''' <summary>Form class 1 to 5 of a form quotient q0.3; 0 (none) for a value of 0 or less.</summary>
    Public Function GetFormstufe(ByVal Formzahl As Single) As Short
        Dim i As Short
        If Formzahl <= 0 Then Return 0
        For i = 0 To CShort(sngObergrenze.Length - 1)
            If Formzahl <= sngObergrenze(i) Then Return CShort(i + 1)
        Next
        Return CShort(sngMitte.Length)
    End Function

    ''' <summary>Centre q0.3 of form class Stufe (1 to 5); 0 for any other value.</summary>
    Friend Shared Function Stufenmitte(ByVal Stufe As Integer) As Single
        If Stufe < 1 Or Stufe > sngMitte.Length Then Return 0
        Return sngMitte(Stufe - 1)
    End Function

End Class
