' Holds one image page: database ID, deck ID, description, in-memory image, application name, page
' number and image file path, plus a changed flag. CAppDBData.CreateImageClass fills it and sets
' the flag. PushImagePageObjectsToDB saves only flagged pages through UpdateImageDataTable, which
' updates the row matching DBID or inserts a new one.
Option Explicit On
Option Strict On
Public Class CImagePage

    ''' <summary>
    ''' If no ImageData row has this ID, saving inserts a new row under a freshly generated ID
    ''' instead.
    ''' </summary>
    Private m_DBID As String
    Private m_DeckID As String
    Private m_Description As String
    ''' <summary>
    ''' Saving does not send this image to the database. The stored bytes are read from the file at
    ''' ImageFile.
    ''' </summary>
    Private m_DeckImage As Image
    Private m_AppName As String
    ''' <summary>
    ''' Kept as text. PushImagePageObjectsToDB converts it with CInt, so a non-numeric value makes
    ''' the whole push return False.
    ''' </summary>
    Private m_PageNo As String
    Private m_ImageFile As String
    ''' <summary>
    ''' PushImagePageObjectsToDB skips pages where this flag is False.
    ''' </summary>
    Private m_ImagePageChanged As Boolean


    Public Property DeckID() As String
        Get
            Return m_DeckID
        End Get
        Set(ByVal Value As String)
            m_DeckID = Value
        End Set
    End Property

    Public Property Description() As String
        Get
            Return m_Description
        End Get
        Set(ByVal Value As String)
            m_Description = Value
        End Set
    End Property

    Public Property DeckImage() As Image
        Get
            Return m_DeckImage
        End Get
        Set(ByVal Value As Image)
            m_DeckImage = Value
        End Set
    End Property

    Public Property AppName() As String
        Get
            Return m_AppName
        End Get
        Set(ByVal Value As String)
            m_AppName = Value
        End Set
    End Property

    Public Property DBID() As String
        Get
            Return m_DBID
        End Get
        Set(ByVal Value As String)
            m_DBID = Value
        End Set
    End Property

    Public Property ImagePageNumber() As String
        Get
            Return m_PageNo
        End Get
        Set(ByVal Value As String)
            m_PageNo = Value
        End Set
    End Property

    Public Property ImageFile() As String
        Get
            Return m_ImageFile
        End Get
        Set(ByVal Value As String)
            m_ImageFile = Value
        End Set
    End Property


    Public Property ImagePageChanged() As Boolean
        Get
            Return m_ImagePageChanged
        End Get
        Set(ByVal Value As Boolean)
            m_ImagePageChanged = Value
        End Set
    End Property


End Class
