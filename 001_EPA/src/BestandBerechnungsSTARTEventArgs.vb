''' -----------------------------------------------------------------------------
''' <summary>
''' Übergibt der berechnenden Methode die dazugehörige Konstante für den zu berechnenden Bstand
''' </summary>
''' -----------------------------------------------------------------------------
Public Class BestandBerechnungsSTARTEventArgs
    Inherits System.EventArgs
    Private strKennungAktuellerBestand As String

    ''' <summary>
    ''' The identifier goes through the property setter with no check, so an empty string or Nothing
    ''' is stored as given.
    ''' </summary>
    Public Sub New(ByVal AktuellerBestandKennung As String)
        KennungAktuellerBestand = AktuellerBestandKennung
    End Sub

    Public Property KennungAktuellerBestand() As String
        Get
            Return strKennungAktuellerBestand
        End Get
        Set(ByVal Value As String)
            strKennungAktuellerBestand = Value
        End Set
    End Property


End Class
