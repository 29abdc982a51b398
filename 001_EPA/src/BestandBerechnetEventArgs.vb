''' -----------------------------------------------------------------------------
''' <summary>
''' Verhindert, dass bei mehreren Durchgängen der ACC 
''' ===> bei Fehlern die Fehlerliste doppelt angezeigt wird.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class BestandBerechnetEventArgs
    Inherits System.EventArgs

    Private strKennungAktuellerBestand As String
    Private intFehleranzahl As Integer
    ''' <summary>
    ''' The constructor stores the identifier through the property setter but writes the error count
    ''' straight to its field; both values are kept unchanged.
    ''' </summary>
    Public Sub New(ByVal AktuellerBestandKennung As String, ByVal Fehleranzahl As Integer)
        KennungAktuellerBestand = AktuellerBestandKennung
        intFehleranzahl = Fehleranzahl
    End Sub

    ''' <summary>
    ''' Both properties have setters, so any handler that receives these arguments can overwrite the
    ''' identifier or the count.
    ''' </summary>
    Public Property KennungAktuellerBestand() As String
        Get
            Return strKennungAktuellerBestand
        End Get
        Set(ByVal Value As String)
            strKennungAktuellerBestand = Value
        End Set
    End Property

    Public Property Fehleranzahl() As Integer
        Get
            Return intFehleranzahl
        End Get
        Set(ByVal Value As Integer)
            intFehleranzahl = Value
        End Set
    End Property


End Class
