' Runs parameterized SQL against the ImageData table through a single SqlConnection kept in
' m_DBConn. OpenSQLDBConn opens it from the SQLDBConn setting. Methods that return a reader leave
' the connection open so the caller can read, and the caller must then close both the reader and
' the connection. UpdateImageDataTable looks a row up by ID, closes that reader, and then updates
' or inserts on the still-open connection; both write helpers close the connection when they
' finish. Failures are reported through a ByRef err string rather than by throwing.
Imports System.Data.SqlClient
Imports System.IO

Public Class CConnectDB
    ''' <summary>
    ''' Every method shares this connection. It is Nothing until the first open, and again after
    ''' CloseSQLDBConn or a failed open.
    ''' </summary>
    Private m_DBConn As SqlConnection

    ''' <summary>
    ''' Returns an open reader over every ImageData row for the application, or Nothing if the query
    ''' failed. The connection stays open until the caller closes it.
    ''' </summary>
    Public Function GetDBImageData(ByVal appName As String) As SqlDataReader
        Dim err As String
        Dim dataReader As SqlDataReader
        Dim sqlCmd As String = String.Empty
        err = String.Empty
        sqlCmd = "SELECT * FROM ImageData WHERE ApplicationName = @appName;"
        Dim appNameParam As New SqlParameter("@appName", SqlDbType.VarChar)
        ' An ADO.NET parameter whose Value is Nothing counts as not supplied, so Nothing is sent
        ' as an empty string instead.
        appNameParam.Value = If(appName, String.Empty)
        dataReader = ExecuteSQLReaderCommand(sqlCmd, err, appNameParam)
        ' err is set only by the Catch in ExecuteSQLReaderCommand, which already returns Nothing
        ' in that case. This keeps the result Nothing on any error.
        If Not err.Equals(String.Empty) Then
            dataReader = Nothing
        End If
        Return dataReader
    End Function

    ''' <summary>
    ''' Closes the reader and the connection so the next query can open it again. If the query
    ''' fails, the reader is Nothing and False is returned.
    ''' </summary>
    Public Function CheckImageByAppname(ByVal appName As String) As Boolean
        Dim res As Boolean
        Dim dataReader As SqlDataReader = GetDBImageData(appName)
        If dataReader Is Nothing Then
            Return False
        End If
        res = dataReader.HasRows
        dataReader.Close()
        ' Close keeps the connection object, so the next OpenSQLDBConn reuses it.
        m_DBConn.Close()
        Return res
    End Function

    ''' <summary>
    ''' Runs the same query as GetDBImageData. CAppDBData.GetApplicationFile reads the stored file
    ''' bytes from the reader it returns.
    ''' </summary>
    Public Function GetFileFromDB(ByVal appName As String) As SqlDataReader
        Dim err As String
        Dim dataReader As SqlDataReader
        Dim sqlCmd As String = String.Empty
        err = String.Empty
        sqlCmd = "SELECT * FROM ImageData WHERE ApplicationName = @appName;"
        Dim appNameParam As New SqlParameter("@appName", SqlDbType.VarChar)
        appNameParam.Value = If(appName, String.Empty)
        dataReader = ExecuteSQLReaderCommand(sqlCmd, err, appNameParam)
        If Not err.Equals(String.Empty) Then
            dataReader = Nothing
        End If
        Return dataReader
    End Function

    ''' <summary>
    ''' If a row with dbID exists, its description, name and deck ID are updated. Otherwise a row is
    ''' inserted with a fresh GUID as its ID. Only the file name (fInfo.Name) is stored, never the
    ''' full path. The UPDATE statement does not touch the Data column, so image bytes reach the
    ''' database only on insert.
    ''' </summary>
    Public Sub UpdateImageDataTable(ByVal dbID As String, ByVal appName As String, ByVal stepNum As Integer, ByVal desc As String, ByVal imagePath As String, ByVal deckID As String, ByRef err As String)
        Dim imgBytes() As Byte
        Dim hasRows As Boolean
        Dim fInfo As FileInfo
        Dim dataReader As SqlDataReader
        Dim sqlCmd As String = String.Empty
        imgBytes = Nothing
        Try
            err = String.Empty
            sqlCmd = "Select * from ImageData where ImageDataID = @ImageDataID;"
            Dim idParam As New SqlParameter("@ImageDataID", SqlDbType.VarChar)
            idParam.Value = If(dbID, String.Empty)
            ' If the lookup fails, dataReader is Nothing, so the next line throws. The Catch then
            ' appends that message to the query's own error text.
            dataReader = ExecuteSQLReaderCommand(sqlCmd, err, idParam)
            hasRows = dataReader.HasRows
            ' The reader must be closed before another command runs on the same connection,
            ' because a connection allows only one open reader unless multiple active result sets
            ' are enabled.
            dataReader.Close()
            fInfo = New FileInfo(imagePath)
            ' When the file is missing, imgBytes stays Nothing, and an insert then stores NULL in
            ' Data.
            If fInfo.Exists Then
                UtilMod.ImageConversion(imagePath, imgBytes)
            End If
            If hasRows Then
                UpdateScreenInfoInDB(dbID, fInfo.Name, desc, imgBytes, deckID, err)
            Else
                InsertScreenInfoToDB(fInfo.Name, appName, desc, imgBytes, deckID, stepNum, err)
            End If
        Catch ex As Exception
            ' The result is never empty on failure. For example, if a failed lookup is followed by
            ' a NullReferenceException, err becomes the lookup message, then ":", then the
            ' exception text. With no earlier text, it starts with ":".
            err = err & ":" & ex.Message
            If m_DBConn IsNot Nothing Then m_DBConn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the connection, binds the parameters and returns an open reader, or sets err and
    ''' returns Nothing on any failure. A failed open leaves m_DBConn as Nothing, so CreateCommand
    ''' throws, and this method catches it. Calling it with no parameters gives an empty array, not
    ''' Nothing.
    ''' </summary>
    Private Function ExecuteSQLReaderCommand(ByVal commandText As String, ByRef err As String, ByVal ParamArray parameters() As SqlParameter) As SqlDataReader
        Dim cmd As SqlCommand
        Dim dataReader As SqlDataReader = Nothing
        Try
            OpenSQLDBConn()
            cmd = m_DBConn.CreateCommand()
            cmd.CommandType = CommandType.Text
            cmd.Connection = m_DBConn
            cmd.CommandText = commandText
            If parameters IsNot Nothing Then
                cmd.Parameters.AddRange(parameters)
            End If
            dataReader = cmd.ExecuteReader()
        Catch ex As Exception
            err = "CConnectDB::ExecuteSQLReaderCommand - " & ex.Message
            dataReader = Nothing
        End Try
        Return dataReader
    End Function

    ''' <summary>
    ''' Runs on the connection left open by the lookup in UpdateImageDataTable and closes it on both
    ''' paths. Returns the number of rows updated: 0 if the ID matched nothing or an error occurred.
    ''' byteArray is not bound to the statement.
    ''' </summary>
    Private Function UpdateScreenInfoInDB(ByVal supportDataID As String, ByVal imageFile As String, ByVal desc As String, ByVal byteArray() As Byte, ByVal deckID As String, ByRef err As String) As Integer
        Dim cmd As SqlCommand
        Dim rowsAffected As Integer = 0
        Dim sqlCmd As String
        Try
            sqlCmd = "UPDATE ImageData SET Description = @desc, name = @imageFile, deckID = @deckID WHERE ImageDataID = @ImageDataID"
            cmd = m_DBConn.CreateCommand()
            cmd.Connection = m_DBConn
            cmd.CommandText = sqlCmd
            Dim param As SqlParameter
            param = New SqlParameter("@desc", SqlDbType.VarChar)
            param.Value = If(desc, String.Empty)
            cmd.Parameters.Add(param)
            param = New SqlParameter("@imageFile", SqlDbType.VarChar)
            param.Value = If(imageFile, String.Empty)
            cmd.Parameters.Add(param)
            param = New SqlParameter("@deckID", SqlDbType.VarChar)
            param.Value = If(deckID, String.Empty)
            cmd.Parameters.Add(param)
            param = New SqlParameter("@ImageDataID", SqlDbType.VarChar)
            param.Value = If(supportDataID, String.Empty)
            cmd.Parameters.Add(param)
            rowsAffected = cmd.ExecuteNonQuery()
            m_DBConn.Close()
        Catch ex As Exception
            err = "CConnectDB::UpdateDataToDB - " & ex.Message
            If m_DBConn IsNot Nothing Then m_DBConn.Close()
        End Try
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Returns the number of rows inserted, or 0 on error, and closes the connection on both paths.
    ''' </summary>
    Private Function InsertScreenInfoToDB(ByVal imageFile As String, ByVal appName As String, ByVal desc As String, ByVal byteArray() As Byte, ByVal deckID As String, ByVal stepNum As Integer, ByRef err As String) As Integer
        Dim cmd As SqlCommand
        Dim param As SqlParameter
        Dim rowsAffected As Integer = 0
        Dim sqlCmd As String
        Try
            sqlCmd = "INSERT INTO ImageData (ImageDataID, Name, ApplicationName, Description, Data, DeckID, PageNo) VALUES ( @ImageDataID, @imagePath, @appName, @desc, @byteArray, @deckID, @stepNum)"
            cmd = m_DBConn.CreateCommand()
            cmd.Connection = m_DBConn
            cmd.CommandText = sqlCmd
            param = New SqlParameter("@ImageDataID", SqlDbType.VarChar)
            ' A new GUID string becomes the key on every insert, so saving a page whose DBID has
            ' no row always creates a separate row.
            param.Value = Guid.NewGuid().ToString()
            cmd.Parameters.Add(param)
            param = New SqlParameter("@imagePath", SqlDbType.VarChar)
            param.Value = imageFile
            cmd.Parameters.Add(param)
            param = New SqlParameter("@appName", SqlDbType.VarChar)
            param.Value = appName
            cmd.Parameters.Add(param)
            param = New SqlParameter("@desc", SqlDbType.VarChar)
            param.Value = desc
            cmd.Parameters.Add(param)
            param = New SqlParameter("@byteArray", SqlDbType.VarBinary)
            ' A Nothing byte array becomes DBNull, which stores NULL in Data when the image file
            ' was missing.
            param.Value = If(CObj(byteArray), DBNull.Value)
            cmd.Parameters.Add(param)
            param = New SqlParameter("@deckID", SqlDbType.VarChar)
            param.Value = deckID
            cmd.Parameters.Add(param)
            param = New SqlParameter("@stepNum", SqlDbType.Int)
            param.Value = stepNum
            cmd.Parameters.Add(param)
            rowsAffected = cmd.ExecuteNonQuery()
            m_DBConn.Close()
        Catch ex As Exception
            err = "CConnectDB::InsertDataToDB - " & ex.Message
            If m_DBConn IsNot Nothing Then m_DBConn.Close()
        End Try
        Return rowsAffected
    End Function

    ''' <summary>
    ''' Reuses the existing connection object and sets its connection string on every call. Setting
    ''' the string while the connection is already open throws, and the Catch then drops the
    ''' reference and returns Nothing. So the previous query's connection must be closed first.
    ''' </summary>
    Public Function OpenSQLDBConn() As SqlConnection
        Try
            If m_DBConn Is Nothing Then
                m_DBConn = New SqlConnection()
            End If
            m_DBConn.ConnectionString = My.Settings.SQLDBConn
            m_DBConn.Open()
        Catch ex As Exception
            m_DBConn = Nothing
        End Try
        Return m_DBConn
    End Function

    ''' <summary>
    ''' Returns True when there is nothing to close or closing succeeded. Success also sets err to
    ''' Nothing and drops the object, so the next open builds a fresh connection.
    ''' </summary>
    Public Function CloseSQLDBConn(ByRef err As String) As Boolean
        Dim res As Boolean = False
        If m_DBConn IsNot Nothing Then
            Try
                err = Nothing
                m_DBConn.Close()
                m_DBConn = Nothing
                res = True
            Catch ex As Exception
                err = "Error Message: " & ex.Message
            End Try
        Else
            res = True
        End If
        Return res
    End Function

    Public Sub New()
    End Sub
End Class
