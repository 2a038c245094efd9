' Fetches a stored file from the ImageData table by application name and writes it to disk, saves
' changed image pages back to that table, and builds new image-page objects ready for saving.
' Every database call goes through the one CConnectDB held in m_AppObj. GetApplicationFile closes
' the reader and the connection before it writes the bytes out, so the database is released even
' if the file write fails.
Imports System.Data
Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Public Class CAppDBData
    Private m_AppObj As CConnectDB

    Public Sub New()
        If m_AppObj Is Nothing Then
            m_AppObj = New CConnectDB()
        End If
    End Sub

    Public Sub GetApplicationExcelFile(ByVal excelFile As String, ByVal appName As String)
        GetApplicationFile(excelFile, appName)

    End Sub

    Public Sub GetApplicationXMLFile(ByVal xmlFile As String, ByVal appName As String)
        GetApplicationFile(xmlFile, appName)

    End Sub

    ''' <summary>
    ''' Reads only the first matching row and takes the sixth column of SELECT * (index 5), so the
    ''' result depends on the table's column order. The application name must match at least one
    ''' row, or GetValue has no row to read.
    ''' </summary>
    Public Sub GetApplicationFile(ByRef fileName As String, ByVal appName As String)
        Dim fileBytes() As Byte
        Dim dataReader As SqlClient.SqlDataReader

        dataReader = m_AppObj.GetFileFromDB(appName)
        Try
            dataReader.Read()
            fileBytes = CType(dataReader.GetValue(5), Byte())
        Finally
            dataReader.Close()
            ' Closing here, inside Finally, means a failed read still releases the connection
            ' before the exception leaves this method.
            Me.CloseDBConnection()
        End Try

        UtilMod.ByteToFile(fileName, fileBytes)

    End Sub

    Public Sub CloseDBConnection()
        Dim errMessage As String = String.Empty
        m_AppObj.CloseSQLDBConn(errMessage)
        ' CloseSQLDBConn sets errMessage to Nothing on success, so both Nothing and an empty
        ' string count as success. Only a real message is raised as an exception.
        If errMessage Is Nothing Or errMessage = String.Empty Then
        ElseIf Not errMessage.Equals(String.Empty) Then
            Throw New Exception("CAppDBData::CloseDBConnection(): " & errMessage)
        End If

    End Sub

    ''' <summary>
    ''' Saves only the changed pages and stops at the first error. Returns False for an empty list,
    ''' an exception or an error.
    ''' </summary>
    Public Function PushImagePageObjectsToDB(ByVal imgPageList As List(Of CImagePage)) As Boolean
        Dim res As Boolean = False
        Try
            Dim err As String = String.Empty
            For Each img As CImagePage In imgPageList
                If img.ImagePageChanged Then
                    ' CInt on the page-number string throws for non-numeric text. That exception
                    ' lands in the Catch below, and the push returns False.
                    m_AppObj.UpdateImageDataTable(img.DBID, img.AppName, CInt(img.ImagePageNumber), img.Description, img.ImageFile, img.DeckID, err)
                End If
                ' This check also runs for unchanged pages. It still works because each save
                ' resets err to empty first. For example, if the second of three changed pages
                ' fails, the first stays saved, the third is never tried, and False is returned.
                If Not err.Equals(String.Empty) Then
                    res = False
                    Exit For
                Else
                    res = True
                End If
            Next
        Catch ex As Exception
            res = False
        End Try
        Return res

    End Function

    Public Function CreateImageClass(ByVal dbID As String, ByVal deckID As String, ByVal imgFile As String, ByVal desc As String, ByVal pageNo As String, ByVal appName As String, ByVal img As Image) As Modified_TruSEQ_DNA_Library_PrepMacros.vbproj.CImagePage
        Dim imgClass As Modified_TruSEQ_DNA_Library_PrepMacros.vbproj.CImagePage = Nothing
        imgClass = New Modified_TruSEQ_DNA_Library_PrepMacros.vbproj.CImagePage()
        imgClass.DBID = dbID
        imgClass.DeckID = deckID
        imgClass.ImageFile = imgFile
        imgClass.Description = desc
        imgClass.ImagePageNumber = pageNo
        imgClass.AppName = appName
        imgClass.DeckImage = img
        ' Flagging the new page as changed makes PushImagePageObjectsToDB save it as its next
        ' step.
        imgClass.ImagePageChanged = True
        Return imgClass

    End Function

    Public Function CheckImageByAppname(ByVal appName As String) As Boolean
        Return m_AppObj.CheckImageByAppname(appName)

    End Function
End Class
