' Pairs a layout name with a string-to-string dictionary. The dictionary starts as Nothing.
Option Explicit On
Option Strict On

Public Class CDeckLayout

    Private m_DeckLayoutName As String
    ''' <summary>
    ''' The property hands out this same instance, so any caller that edits the returned dictionary
    ''' changes the layout itself.
    ''' </summary>
    Private m_DeckLayoutDictionary As Dictionary(Of String, String)

    Public Property DeckLayoutDictionary() As Dictionary(Of String, String)
        Get
            Return m_DeckLayoutDictionary
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            m_DeckLayoutDictionary = value
        End Set
    End Property

    Public Property DeckLayoutName() As String
        Get
            Return m_DeckLayoutName
        End Get
        Set(ByVal Value As String)
            m_DeckLayoutName = Value
        End Set
    End Property

End Class
