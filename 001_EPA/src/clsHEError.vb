''' <summary>
''' Keeps warnings (Hinweis) and errors (Fehler) as strings in two separate ArrayLists and remembers
''' the most recent text of each kind. Adding a text appends it and records it as the latest;
''' clearing empties the list and resets the latest text to String.Empty. Before any add, the
''' latest-text fields are Nothing rather than empty.
''' </summary>
Public Class clsHEError
    Implements IHEErrorList

    Private arlHinweisListe As New ArrayList

    Private arlFehlerListe As New ArrayList

    ''' <summary>
    ''' Stays Nothing until the first HinweisHinzufügen, while after LoescheHinweisliste it is
    ''' String.Empty.
    ''' </summary>
    Private strLetzterHinweis As String

    Private strLetzterFehler As String

    ''' <summary>
    ''' Returns the list object itself, so a caller that adds to or clears it changes this instance
    ''' without updating the latest-text field.
    ''' </summary>
    Public Function GetHinweisliste() As ArrayList Implements IHEErrorList.GetHinweisliste
        Return arlHinweisListe
    End Function

    Public Function GetFehlerliste() As ArrayList Implements IHEErrorList.GetFehlerliste
        Return arlFehlerListe
    End Function

    Public Sub FehlerHinzufügen(ByVal strFehlertext As String) Implements IHEErrorList.FehlerHinzufügen
        arlFehlerListe.Add(strFehlertext)
        strLetzterFehler = strFehlertext
    End Sub

    Public Sub HinweisHinzufügen(ByVal strHinweistext As String) Implements IHEErrorList.HinweisHinzufügen
        arlHinweisListe.Add(strHinweistext)
        strLetzterHinweis = strHinweistext
    End Sub

    Public Sub LoescheFehlerliste() Implements IHEErrorList.LoescheFehlerliste
        Me.arlFehlerListe.Clear()
        Me.strLetzterFehler = String.Empty
    End Sub

    Public Sub LoescheHinweisliste() Implements IHEErrorList.LoescheHinweisliste
        Me.arlHinweisListe.Clear()
        Me.strLetzterHinweis = String.Empty
    End Sub

    Public ReadOnly Property FehlerVorhanden() As Boolean Implements IHEErrorList.FehlerVorhanden
        Get
            Return (Me.arlFehlerListe.Count > 0)
        End Get
    End Property

    Public ReadOnly Property HinweisVorhanden() As Boolean Implements IHEErrorList.HinweisVorhanden
        Get
            Return (Me.arlHinweisListe.Count > 0)
        End Get
    End Property

    Public ReadOnly Property GetTextLetzterHinweis() As String Implements IHEErrorList.GetTextLetzterHinweis
        Get
            Return Me.strLetzterHinweis
        End Get
    End Property

    Public ReadOnly Property GetTextLetzterFehler() As String Implements IHEErrorList.GetTextLetzterFehler
        Get
            Return Me.strLetzterFehler
        End Get
    End Property

End Class
