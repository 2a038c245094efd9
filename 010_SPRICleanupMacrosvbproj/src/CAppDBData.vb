' Connects the application to its database through one CConnectDB instance that the object keeps
' for its whole life. To fetch a file, it asks that connection for an application's row, takes the
' bytes in the sixth column, closes the reader and the connection, and passes the bytes to
' ByteToFile under the given name. Image pages built by CreateImageClass start marked as changed,
' so a later PushImagePageObjectsToDB call writes each one through UpdateImageDataTable.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports System.Data
Imports System.Drawing

Public Class CAppDBData

    Private m_AppObj As CConnectDB

    Public Sub New()
        If m_AppObj Is Nothing Then
            m_AppObj = New CConnectDB
        End If
    End Sub

    Public Sub GetApplicationExcelFile(ByVal excelFile As String, ByVal appName As String)
        GetApplicationFile(excelFile, appName)
    End Sub

    Public Sub GetApplicationXMLFile(ByVal xmlFile As String, ByVal appName As String)
        GetApplicationFile(xmlFile, appName)
    End Sub

    ''' <summary>
    ''' The reader and connection are closed in the Finally block even if the column read throws, so
    ''' ByteToFile runs only after a successful read.
    ''' </summary>
    Public Sub GetApplicationFile(ByRef fileName As String, ByVal appName As String)

        Dim byteFile As Byte()
        Dim dr As SqlDataReader

        dr = m_AppObj.GetFileFromDB(appName)
        Try
            byteFile = CType(dr.GetValue(5), Byte())
        Finally
            dr.Close()
            CloseDBConnection()
        End Try

        ByteToFile(fileName, byteFile)

    End Sub

    ''' <summary>
    ''' Any non-empty error text from CloseSQLDBConn is thrown again as an Exception prefixed with
    ''' this method's name; Nothing or empty text is ignored.
    ''' </summary>
    Public Sub CloseDBConnection()
        Dim strError As String = String.Empty

        m_AppObj.CloseSQLDBConn(strError)

        If strError Is Nothing Or strError = String.Empty Then
            'do nothing
        ElseIf strError.Equals(String.Empty) = False Then
            Throw New Exception("CAppDBData::CloseDBConnection(): " + strError)
        End If

    End Sub

#Region "***** DB Access *****"

    ''' <summary>
    ''' Only pages with ImagePageChanged set are sent, and the loop stops once strError is
    ''' non-empty. The result is True only for a non-empty list that finishes with no error text and
    ''' no exception, so an empty list returns False.
    ''' </summary>
    Public Function PushImagePageObjectsToDB(ByVal imgPageList As List(Of CImagePage)) As Boolean

        Dim bolRes As Boolean = False
        Dim contPage As CImagePage
        Dim strError As String

        Try
            strError = String.Empty
            Dim pageEnum As List(Of CImagePage).Enumerator = imgPageList.GetEnumerator()
            While pageEnum.MoveNext

                contPage = pageEnum.Current
                If contPage.ImagePageChanged = True Then
                    m_AppObj.UpdateImageDataTable(contPage.DBID, contPage.AppName, CInt(contPage.ImagePageNumber), contPage.Description, contPage.ImageFile, contPage.DeckID, strError)
                End If
                If strError.Equals(String.Empty) = False Then
                    bolRes = False
                    Exit While
                End If

                bolRes = True
            End While


        Catch ex As Exception
            bolRes = False

        End Try

        Return bolRes

    End Function

    Public Function CreateImageClass(ByVal dbID As String, ByVal deckID As String, ByVal imgFile As String, ByVal desc As String, ByVal pageNo As String, ByVal appName As String, ByVal img As Image) As CImagePage
        Dim imgObj As CImagePage = Nothing

        imgObj = New CImagePage
        imgObj.DBID = dbID
        imgObj.DeckID = deckID
        imgObj.ImageFile = imgFile
        imgObj.Description = desc
        imgObj.ImagePageNumber = pageNo
        imgObj.AppName = appName
        imgObj.DeckImage = img
        ' Marked as changed so that PushImagePageObjectsToDB will write this new page.
        imgObj.ImagePageChanged = True

        Return imgObj

    End Function

#End Region

    Public Function CheckImageByAppname(ByVal appName As String) As Boolean
        Return m_AppObj.CheckImageByAppname(appName)
    End Function

End Class
