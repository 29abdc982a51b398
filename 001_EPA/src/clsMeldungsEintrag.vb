' Holds one message entry, made of a numeric code, a description and a module tag, as a plain data
' object whose values can be changed through its properties after construction.
Option Strict On
Option Explicit On

''' -----------------------------------------------------------------------------
''' <summary>
''' Objektklasse für grundlegende Fehlercodes.
''' </summary>
''' -----------------------------------------------------------------------------
Public Class clsMeldungsEintrag
    Private intCode As Integer
    Private strModul As String
    Private strBeschreibung As String

    Public Sub New(ByVal CodeNr As Integer, ByVal Beschreibung As String)
        Me.intCode = CodeNr
        ' The module is not a constructor parameter, so every new entry starts with the fixed tag
        ' "M6" until a caller changes it through Modul.
        Me.strModul = "M6"
        Me.strBeschreibung = Beschreibung
    End Sub

    Public Property CodeNr() As Integer
        Get
            Return intCode
        End Get
        Set(ByVal Value As Integer)
            intCode = Value
        End Set
    End Property

    Public Property Modul() As String
        Get
            Return strModul
        End Get
        Set(ByVal Value As String)
            strModul = Value
        End Set
    End Property

    Public Property Beschreibung() As String
        Get
            Return strBeschreibung
        End Get
        Set(ByVal Value As String)
            strBeschreibung = Value
        End Set
    End Property

End Class
