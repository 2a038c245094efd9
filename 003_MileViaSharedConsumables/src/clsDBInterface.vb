' Wraps one SQL Server connection for a consumables catalogue. The constructor finds the server,
' database and login in registry and ODBC DSN entries and opens the connection, and every other
' method runs a stored procedure over it. Read methods fill DataTables with lookup lists,
' consumables, accessories and archived revisions. Insert_Consumable and Update_Consumable write a
' row and then record it through UpdateEditLog, while the other writers log nothing. Every value
' goes through AddParameter, and the command and adapter fields are scratch state that each call
' overwrites, so one instance is not meant for overlapping calls.
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices


''' <summary>
''' Hidden from COM and given no generated class interface, so only .NET callers in the same
''' assembly can use this class.
''' </summary>
<ComVisible(False)> _
<ClassInterface(ClassInterfaceType.None)> _
Friend Class clsDBInterface

    ''' <summary>
    ''' Prefix joined to the relative key passed to GetRegistryString when the login name and
    ''' password are read in ClassInitialize.
    ''' </summary>
    Private Const REGKEY_ROOT As String = "\HKEY_LOCAL_MACHINE\Software\"

    Private Const REGKEY_DSNNAME As String = "DSNName"
    Private Const REGKEY_USERNAME As String = "UserName"
    Private Const REGKEY_PASSWORD As String = "Password"

    ''' <summary>
    ''' Fallbacks applied together in ClassInitialize when no login name is found in the registry;
    ''' DEFAULT_DSNNAME is then used as the database name, replacing whatever the DSN lookup
    ''' returned.
    ''' </summary>
    Private Const DEFAULT_DSNNAME As String = "Consumables"
    Private Const DEFAULT_USERNAME As String = "sa"
    Private Const DEFAULT_PASSWORD As String = "<DEFAULT_PASSWORD>"

    ''' <summary>
    ''' Value name read under the DSN's ODBC.INI key in GetInfoFromDSN to get the server host.
    ''' </summary>
    Private Const m_sSERVER_NAME As String = "Server"
    Private Const m_sDB_NAME As String = "System"
    Private Const m_sLOGIN_NAME As String = "LoginName"
    Private Const m_sPASSWORD As String = "Password"

    ''' <summary>
    ''' Registry key whose DSN value names the ODBC data source that holds the server and database
    ''' for the connection string.
    ''' </summary>
    Private Const CONSUMABLES_REGISTRYKEY As String = "\HKEY_LOCAL_MACHINE\Software\DalroVia\Consumables\"
    Private Const DSN_REGISTRYKEY As String = "DSN"

    ''' <summary>
    ''' Opened once by the constructor and shared by every command below; SqlDataAdapter.Fill leaves
    ''' an already open connection open, so the connection stays open between calls.
    ''' </summary>
    Private cnConsumables As SqlConnection

    ''' <summary>
    ''' Scratch fields reused by several methods; each call replaces them, and most Get_ methods set
    ''' command back to Nothing afterwards while the adapter keeps the last one built.
    ''' </summary>
    Private command As SqlCommand
    Private dataAdapter As SqlDataAdapter

    ''' <summary>
    ''' Converts Nothing to an empty string before adding, so a missing argument reaches the
    ''' procedure as '' rather than NULL or DBNull. AddWithValue infers the SQL type from the
    ''' runtime type: strings become NVarChar, Byte becomes TinyInt and Single becomes Real.
    ''' </summary>
    Private Shared Sub AddParameter(ByVal cmd As SqlCommand, ByVal sName As String, ByVal value As Object)
        If value Is Nothing Then value = ""
        cmd.Parameters.AddWithValue(sName, value)
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_Manufacturers(ByRef dtManufacturers As DataTable)
        dtManufacturers = New DataTable()
        command = New SqlCommand("sp_GetManufacturers", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtManufacturers)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_Densities(ByRef dtDensities As DataTable)
        dtDensities = New DataTable()
        command = New SqlCommand("sp_GetDensities", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtDensities)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_Categories(ByRef dtCategories As DataTable)
        dtCategories = New DataTable()
        command = New SqlCommand("sp_GetCategories", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtCategories)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_WellsShapes(ByRef dtWellsShapes As DataTable)
        dtWellsShapes = New DataTable()
        command = New SqlCommand("sp_GetWellsShapes", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtWellsShapes)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_WellsBottomShapes(ByRef dtWellsBottomShapes As DataTable)
        dtWellsBottomShapes = New DataTable()
        command = New SqlCommand("sp_GetWellsBottomShapes", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtWellsBottomShapes)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_All_Consumables(ByRef dtConsumables As DataTable)
        dtConsumables = New DataTable()
        command = New SqlCommand("sp_GetConsumablesView", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtConsumables)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_Consumable(ByVal ConsumableID As String, ByRef dtConsumable As DataTable)

        dtConsumable = New DataTable()

        Dim sSQL As String = "sp_GetConsumableView @ConsumableID"

        command = New SqlCommand(sSQL, cnConsumables)
        command.CommandType = CommandType.Text
        AddParameter(command, "@ConsumableID", ConsumableID)

        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dtConsumable)
        command = Nothing
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Insert_Consumable(ByVal sName As String, ByVal sDescription As String, _
                                  ByVal CategoryID As String, ByVal DensityID As String, _
                                  ByVal BottomShapeID As String, ByVal WellsShapeID As String, _
                                    ByVal ManufacturerID As String, ByVal bReadOnly As Boolean, _
                                    ByVal sngRowOffset As String, ByVal sngColumnOffset As String, _
                                     ByVal sngWidth As String, ByVal sngLength As String, _
                                     ByVal sngHeight As String, ByVal sngWellsDiameter As String, ByVal sngWellsDepth As String, _
                                     ByVal sPartNumber As String, ByVal sngT2StackingHeight As String, ByVal sngT2StackingOffset As String, _
                                     ByVal sReservoirInsideWidth As String, ByVal sReservoirInsideLength As String, _
                                     ByVal sUserName As String, ByVal sDateTimeStamp As String, ByVal sComment As String, _
                                     ByVal bSource As Boolean, ByVal bDestination As Boolean, _
                                     ByVal sngTopWidth As Single, ByVal sngTopLength As Single, ByVal sngTopHeight As Single)
        Try
            ' The procedure receives its arguments by position in this string, so this order must
            ' match the procedure's parameter list. Description sits after WellsDepth here even
            ' though it is the second argument of this method. The order of the AddParameter calls
            ' does not matter because binding is by name.
            Dim sSQL As String = "sp_Insert_Consumable @Name" & _
                        ",@CategoryID" & _
                        ",@DensityID" & _
                        ",@BottomShapeID" & _
                        ",@WellsShapeID" & _
                        ",@ManufacturerID" & _
                        ",@ReadOnly" & _
                        ",@RowOffset" & _
                        ",@ColumnOffset" & _
                        ",@Width" & _
                        ",@Length" & _
                        ",@Height" & _
                        ",@WellsDiameter" & _
                        ",@WellsDepth" & _
                        ",@Description" & _
                        ",@PartNumber" & _
                        ",@T2StackingHeight" & _
                        ",@T2StackingOffset" & _
                        ",@ReservoirInsideWidth" & _
                        ",@ReservoirInsideLength" & _
                        ",@UserName" & _
                        ",@DateTimeStamp" & _
                        ",@Comment" & _
                        ",@Source,@Destination," & _
                        "@TopWidth,@TopLength,@TopHeight"

            command = New SqlCommand(sSQL, cnConsumables)
            command.CommandType = CommandType.Text
            AddParameter(command, "@Name", sName)
            AddParameter(command, "@CategoryID", CategoryID)
            AddParameter(command, "@DensityID", DensityID)
            AddParameter(command, "@BottomShapeID", BottomShapeID)
            AddParameter(command, "@WellsShapeID", WellsShapeID)
            AddParameter(command, "@ManufacturerID", ManufacturerID)
            ' In VB, CByte(True) gives 255 and CByte(False) gives 0, so the flag arrives as a
            ' TinyInt of 255 or 0.
            AddParameter(command, "@ReadOnly", CByte(bReadOnly))
            AddParameter(command, "@RowOffset", sngRowOffset)
            AddParameter(command, "@ColumnOffset", sngColumnOffset)
            AddParameter(command, "@Width", sngWidth)
            AddParameter(command, "@Length", sngLength)
            AddParameter(command, "@Height", sngHeight)
            AddParameter(command, "@WellsDiameter", sngWellsDiameter)
            AddParameter(command, "@WellsDepth", sngWellsDepth)
            AddParameter(command, "@Description", sDescription)
            AddParameter(command, "@PartNumber", sPartNumber)
            AddParameter(command, "@T2StackingHeight", sngT2StackingHeight)
            AddParameter(command, "@T2StackingOffset", sngT2StackingOffset)
            AddParameter(command, "@ReservoirInsideWidth", sReservoirInsideWidth)
            AddParameter(command, "@ReservoirInsideLength", sReservoirInsideLength)
            AddParameter(command, "@UserName", sUserName)
            AddParameter(command, "@DateTimeStamp", sDateTimeStamp)
            AddParameter(command, "@Comment", sComment)
            AddParameter(command, "@Source", CByte(bSource))
            AddParameter(command, "@Destination", CByte(bDestination))
            ' The top dimensions are Singles and are bound as Real, while the other measurements
            ' above come in as strings and are bound as NVarChar.
            AddParameter(command, "@TopWidth", sngTopWidth)
            AddParameter(command, "@TopLength", sngTopLength)
            AddParameter(command, "@TopHeight", sngTopHeight)
            command.ExecuteNonQuery()

            ' Runs only after the insert succeeded. The log step looks the new row up by name, so
            ' it depends on the insert having committed under exactly sName.
            UpdateEditLog(sName, "Insert", sDateTimeStamp, sUserName)

        Catch ex As Exception
            ' Detects the duplicate-name case by matching the exact SQL Server message text for
            ' the IX_ConsumablesName constraint; any change to that constraint's name or to the
            ' server's message wording sends the error down the 1024 branch instead.
            If (ex.Message.Contains("Violation of UNIQUE KEY constraint 'IX_ConsumablesName'. Cannot insert duplicate key in object 'dbo.Consumables'")) Then
                Err.Raise(1027, "ConsumableDB", "Consumable with same name already exist, please enter a different name.")
            Else
                Err.Raise(1024, "ConsumableDB", ex.Message)
            End If
        End Try
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Update_Consumable(ByVal ConsumableID As String, ByVal sName As String, ByVal sDescription As String, _
                                    ByVal CategoryID As String, ByVal DensityID As String, _
                                    ByVal BottomShapeID As String, ByVal WellsShapeID As String, _
                                    ByVal ManufacturerID As String, ByVal bReadOnly As Boolean, _
                                    ByVal sngRowOffset As String, ByVal sngColumnOffset As String, _
                                    ByVal sngWidth As String, ByVal sngLength As String, _
                                    ByVal sngHeight As String, ByVal sngWellsDiameter As String, ByVal sngWellsDepth As String, _
                                     ByVal sPartNumber As String, ByVal sngT2StackingHeight As String, ByVal sngT2StackingOffset As String, _
                                     ByVal sReservoirInsideWidth As String, ByVal sReservoirInsideLength As String, _
                                     ByVal sUserName As String, ByVal sDateTimeStamp As String, ByVal sComment As String, _
                                     ByVal bSource As Boolean, ByVal bDestination As Boolean, _
                                     ByVal sngTopWidth As Single, ByVal sngTopLength As Single, ByVal sngTopHeight As Single, _
                                     ByVal sPrevName As String)
        Try

            Dim sSQL As String = "sp_Update_Consumable @ConsumableID" & _
                                                    ",@Name" & _
                                                    ",@CategoryID" & _
                                                    ",@DensityID" & _
                                                    ",@BottomShapeID" & _
                                                    ",@WellsShapeID" & _
                                                    ",@ManufacturerID" & _
                                                    ",@ReadOnly" & _
                                                    ",@RowOffset" & _
                                                    ",@ColumnOffset" & _
                                                    ",@Width" & _
                                                    ",@Length" & _
                                                    ",@Height" & _
                                                    ",@WellsDiameter" & _
                                                    ",@WellsDepth" & _
                                                    ",@Description" & _
                                                    ",@PartNumber" & _
                                                    ",@T2StackingHeight" & _
                                                    ",@T2StackingOffset" & _
                                                    ",@ReservoirInsideWidth" & _
                                                    ",@ReservoirInsideLength" & _
                                                    ",@UserName" & _
                                                    ",@DateTimeStamp" & _
                                                    ",@Comment" & _
                                                    ",@Source,@Destination," & _
                                                    "@TopWidth,@TopLength,@TopHeight"

            command = New SqlCommand(sSQL, cnConsumables)
            command.CommandType = CommandType.Text
            AddParameter(command, "@ConsumableID", ConsumableID)
            AddParameter(command, "@Name", sName)
            AddParameter(command, "@CategoryID", CategoryID)
            AddParameter(command, "@DensityID", DensityID)
            AddParameter(command, "@BottomShapeID", BottomShapeID)
            AddParameter(command, "@WellsShapeID", WellsShapeID)
            AddParameter(command, "@ManufacturerID", ManufacturerID)
            AddParameter(command, "@ReadOnly", CByte(bReadOnly))
            AddParameter(command, "@RowOffset", sngRowOffset)
            AddParameter(command, "@ColumnOffset", sngColumnOffset)
            AddParameter(command, "@Width", sngWidth)
            AddParameter(command, "@Length", sngLength)
            AddParameter(command, "@Height", sngHeight)
            AddParameter(command, "@WellsDiameter", sngWellsDiameter)
            AddParameter(command, "@WellsDepth", sngWellsDepth)
            AddParameter(command, "@Description", sDescription)
            AddParameter(command, "@PartNumber", sPartNumber)
            AddParameter(command, "@T2StackingHeight", sngT2StackingHeight)
            AddParameter(command, "@T2StackingOffset", sngT2StackingOffset)
            AddParameter(command, "@ReservoirInsideWidth", sReservoirInsideWidth)
            AddParameter(command, "@ReservoirInsideLength", sReservoirInsideLength)
            AddParameter(command, "@UserName", sUserName)
            AddParameter(command, "@DateTimeStamp", sDateTimeStamp)
            AddParameter(command, "@Comment", sComment)
            AddParameter(command, "@Source", CByte(bSource))
            AddParameter(command, "@Destination", CByte(bDestination))
            AddParameter(command, "@TopWidth", sngTopWidth)
            AddParameter(command, "@TopLength", sngTopLength)
            AddParameter(command, "@TopHeight", sngTopHeight)
            command.ExecuteNonQuery()
            ' The log lookup uses the new name, so the row is found even when the update renamed
            ' it.
            UpdateEditLog(sName, "Update", sDateTimeStamp, sUserName, sPrevName)

        Catch ex As Exception
            'the SQL message holds more lines than the actual violation of constraint error
            If ex.Message.Contains("Violation of UNIQUE KEY constraint 'IX_ConsumablesName'. Cannot insert duplicate key in object 'dbo.Consumables'") Then
                Err.Raise(1027, "ConsumableDB", "Consumable with same name already exist, please enter a different name.")
            Else
                Err.Raise(1024, "ConsumableDB", ex.Message)
            End If
        End Try
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub UpdateEditLog(ByVal sConsumableName As String, ByVal sUpdateType As String, _
                            ByVal sDateTimeStamp As String, ByVal sUserName As String, Optional ByRef sPrevName As String = "")
        Dim sSQL As String
        Dim sLogEntry As String
        Dim command As SqlCommand
        Dim dataAdapter As SqlDataAdapter
        Dim consumableDataTable As New DataTable()
        Dim records As DataRow

        Select Case sUpdateType
            Case "Update"
                sSQL = "sp_GetConsumableByNameView @ConsumableName"
                command = New SqlCommand(sSQL, cnConsumables)
                command.CommandType = CommandType.Text
                AddParameter(command, "@ConsumableName", sConsumableName)
                dataAdapter = New SqlDataAdapter(command)
                dataAdapter.Fill(consumableDataTable)
                ' Takes the first row returned by the name lookup, whose ConsumableID and Revision
                ' values go into the log text.
                records = consumableDataTable.Rows(0)

                ' if name has change, make sure we want the log there.
                If (sPrevName = sConsumableName) Then
                    sLogEntry = "Consumable Update: " & sConsumableName & _
                        " ; ID: " & records.Item("ConsumableID").ToString() & " ; Revision: " & records.Item("Revision").ToString()
                Else
                    sLogEntry = "Consumable Rename and Update: Rename " & sPrevName & " to " & sConsumableName & _
                        " ; ID: " & records.Item("ConsumableID").ToString() & " ; Revision: " & records.Item("Revision").ToString()
                End If
                ' The table name and action text are inline literals; only the user, entry text
                ' and timestamp are bound as parameters.
                sSQL = "sp_InsertIntoEditLog 'Consumables','Consumable Updated',@UserName,@LogEntry,@DateTimeStamp,1"
                ' Reuses the lookup adapter to run the log procedure: the table is cleared, the
                ' command text is swapped and the old @ConsumableName parameter is removed,
                ' because a leftover parameter would still be sent with the new call.
                consumableDataTable.Clear()
                dataAdapter.SelectCommand.CommandText = sSQL
                dataAdapter.SelectCommand.Parameters.Clear()
                AddParameter(dataAdapter.SelectCommand, "@UserName", sUserName)
                AddParameter(dataAdapter.SelectCommand, "@LogEntry", sLogEntry)
                AddParameter(dataAdapter.SelectCommand, "@DateTimeStamp", sDateTimeStamp)
                ' Fill is used only to execute the log procedure; any rows it returns are ignored.
                dataAdapter.Fill(consumableDataTable)
            Case "Insert"
                sSQL = "sp_GetConsumableByNameView @ConsumableName"
                command = New SqlCommand(sSQL, cnConsumables)
                command.CommandType = CommandType.Text
                AddParameter(command, "@ConsumableName", sConsumableName)
                dataAdapter = New SqlDataAdapter(command)
                dataAdapter.Fill(consumableDataTable)
                records = consumableDataTable.Rows(0)

                ' Example: name "PlateA", ID 12, Revision 1 gives "Consumable Inserted: PlateA ;
                ' ID: 12 ; Revision: 1".
                sLogEntry = "Consumable Inserted: " & sConsumableName & _
                        " ; ID: " & records.Item("ConsumableID").ToString() & " ; Revision: " & records.Item("Revision").ToString()
                sSQL = "sp_InsertIntoEditLog 'Consumables','Consumable Inserted',@UserName,@LogEntry,@DateTimeStamp,1"
                consumableDataTable.Clear()
                dataAdapter.SelectCommand.CommandText = sSQL
                dataAdapter.SelectCommand.Parameters.Clear()
                AddParameter(dataAdapter.SelectCommand, "@UserName", sUserName)
                AddParameter(dataAdapter.SelectCommand, "@LogEntry", sLogEntry)
                AddParameter(dataAdapter.SelectCommand, "@DateTimeStamp", sDateTimeStamp)
                dataAdapter.Fill(consumableDataTable)
            Case "Login"
                ' A login needs no consumable lookup, so the log procedure is run directly with
                ' ExecuteNonQuery instead of through an adapter.
                sLogEntry = "User Logged In: " & sUserName
                sSQL = "sp_InsertIntoEditLog 'Consumables','User Logged In',@UserName,@LogEntry,@DateTimeStamp,1"
                command = New SqlCommand(sSQL, cnConsumables)
                command.CommandType = CommandType.Text
                AddParameter(command, "@UserName", sUserName)
                AddParameter(command, "@LogEntry", sLogEntry)
                AddParameter(command, "@DateTimeStamp", sDateTimeStamp)
                command.ExecuteNonQuery()
        End Select
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Delete_Consumable(ByVal ConsumableID As String)
        Dim sSQL As String = "sp_Delete_Consumable @ConsumableID"
        Dim command As New SqlCommand(sSQL, cnConsumables)
        command.CommandType = CommandType.Text
        AddParameter(command, "@ConsumableID", ConsumableID)
        command.ExecuteNonQuery()
    End Sub
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_All_Accessories(ByRef dtAccessories As DataTable)
        dtAccessories = New DataTable()
        Dim command As New SqlCommand("sp_GetAccessoriesView", cnConsumables)
        command.CommandType = CommandType.StoredProcedure
        Dim dataAdapter As New SqlDataAdapter(command)
        dataAdapter.Fill(dtAccessories)
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_Accessory(ByVal AccessoryID As String, ByRef dt As DataTable)

        Dim sSQL As String = "sp_GetAccessory @AccessoryID"
        Dim command As New SqlCommand(sSQL, cnConsumables)
        command.CommandType = CommandType.Text
        AddParameter(command, "@AccessoryID", AccessoryID)

        Dim dataAdapter As New SqlDataAdapter(command)
        dataAdapter.Fill(dt)
    End Sub


    ''' <summary>
    ''' Resolves connection settings and opens the shared connection. The server and database come
    ''' from the ODBC DSN named in the registry. The login and password come from a secured registry
    ''' key, and each is passed to the decryptor only when non-empty. If no login name is found, the
    ''' defaults replace the login, the password and the database name. Any failure is rethrown as
    ''' one exception that keeps the original as its inner exception.
    ''' </summary>
    Private Sub ClassInitialize()
        Dim sServername As String = ""
        Dim sDbname As String = ""
        Dim sSQL As String = ""
        Dim sConnection As String
        Dim sLoginName As String = ""
        Dim sLoginPassword As String = ""
        Dim sDSN As String
        Dim oEncryption As New Encryption.Encryption()
        Try

            sDSN = GetRegistryString(CONSUMABLES_REGISTRYKEY, DSN_REGISTRYKEY, Nothing, False, True)

            ' Both names start empty, so the DSN lookup runs on every construction and supplies
            ' the server and database.
            If Len(sServername) = 0 Or Len(sDbname) = 0 Then
                Call GetInfoFromDSN(sDSN, sSQL, sServername, sDbname)
            End If

            If Len(sLoginName) = 0 Then
                Dim sManagerRegistryKey As String = "SECURE\DalroVia\Consumables\Database"
                sLoginName = GetRegistryString(REGKEY_ROOT & sManagerRegistryKey, m_sLOGIN_NAME, Nothing, False, True)
                If Len(sLoginName) > 0 Then
                    oEncryption.Decrypt(sLoginName, "decrypt")
                End If

                sLoginPassword = GetRegistryString(REGKEY_ROOT & sManagerRegistryKey, m_sPASSWORD, Nothing, False, True)
                If Len(sLoginPassword) > 0 Then
                    oEncryption.Decrypt(sLoginPassword, "decrypt")
                End If
            End If

            cnConsumables = New SqlConnection()
            ' Only an empty login name triggers the fallback. A login name found without a
            ' password keeps the empty password read from the registry.
            If Len(sLoginName) = 0 Then
                sLoginName = DEFAULT_USERNAME
                sLoginPassword = DEFAULT_PASSWORD
                sDbname = DEFAULT_DSNNAME
            End If
            ' assume no integrated security
            sConnection = "Persist Security Info=False;Integrated Security=false;Data Source=" & sServername & _
                            ";Initial Catalog=" & sDbname & ";User Id=" & sLoginName & _
                            ";Password=" & sLoginPassword & ";"
            cnConsumables.ConnectionString = sConnection
            cnConsumables.Open()

        Catch ex As Exception
            ' Wraps any error, such as a registry, decryption or login failure, with the source
            ' and message of the original so the constructor fails with one descriptive exception.
            Throw New Exception("MileVia.Shared.Consumables.clsDBInterface.ClassInitialize: Unable to login to Consumables Database.  " & ex.Source & ": " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Construction opens the database connection, so creating an instance fails if the server
    ''' cannot be reached.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Call ClassInitialize()
    End Sub

    Private Sub ClassTerminate()
        ' Closes the shared connection, writes any close error to the console and always drops the
        ' reference.
        Try
            cnConsumables.Close()
        Catch ex As Exception
            Console.WriteLine(ex)
        Finally
            cnConsumables = Nothing
        End Try
    End Sub

    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Function GetInfoFromDSN(ByRef dsnName As String, _
                                   ByRef Description As String, _
                                   ByRef serverName As String, _
                                   ByRef databasename As String) As Boolean

        Dim tmpString As String = GetRegistryString("\HKEY_LOCAL_MACHINE\Software\ODBC\ODBC.INI\ODBC Data Sources", _
                                                        "\HKEY_LOCAL_MACHINE\Software\ODBC\ODBC.INI\ODBC Data Sources", _
                                                        dsnName, False, True)

        Dim DSNKey As String = "\HKEY_LOCAL_MACHINE\Software\ODBC\ODBC.INI\" & dsnName
        Dim myDatabaseName As String = GetRegistryString(DSNKey, "Database", Nothing, False, True)
        Dim myDriver As String = GetRegistryString(DSNKey, "Driver", Nothing, False, True)
        Dim myDescription As String = GetRegistryString(DSNKey, "Description", Nothing, False, True)
        Dim myServerName As String = GetRegistryString(DSNKey, m_sSERVER_NAME, serverName, False, True)

        Description = myDescription
        serverName = myServerName
        databasename = myDatabaseName

        Return True
    End Function

#Region "Foreign Key Procedures"

    ' -------------------------------------------------------------
    ' Get_ForeignKeys_And_Insert_Consumable: Calls the stored 
    '           procedure, which get the foreign keys and adds the record.
    '
    ' In:           Variables with the data of the record.
    '
    ' Out:          -
    ' -------------------------------------------------------------
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_ForeignKeys_And_Insert_Consumable(ByVal ConsumableID As String, ByVal sName As String, ByVal sDescription As String, _
                                      ByVal Category As String, ByVal Density As String, _
                                      ByVal BottomShape As String, ByVal WellsShape As String, _
                                       ByVal Manufacturer As String, ByVal bReadOnly As Boolean, _
                                       ByVal sngRowOffset As String, ByVal sngColumnOffset As String, _
                                       ByVal sngWidth As String, ByVal sngLength As String, _
                                       ByVal sngHeight As String, ByVal sngWellsDiameter As String, ByVal sngWellsDepth As String, _
                                        ByVal sPartNumber As String, ByVal sngT2StackingHeight As String, ByVal sngT2StackingOffset As String, _
                                       ByVal sReservoirInsideWidth As String, ByVal sReservoirInsideLength As String, _
                                       ByVal sUserName As String, ByVal sDateTimeStamp As String, ByVal sComment As String, _
                                       ByVal bSource As Boolean, ByVal bDestination As Boolean, _
                                       ByVal sngTopWidth As Single, ByVal sngTopLength As Single, ByVal sngTopHeight As Single)

        Dim sSQL As String
        Dim command As SqlCommand

        ' Positional argument order must match the procedure's signature; as in Insert_Consumable,
        ' Description follows WellsDepth.
        sSQL = "p_get_foreign_keys_and_add_consumable @ConsumableID,@Name" & _
                    ",@Category" & _
                    ",@Density" & _
                    ",@BottomShape" & _
                    ",@WellsShape" & _
                    ",@Manufacturer" & _
                    ",@ReadOnly" & _
                    ",@RowOffset" & _
                    ",@ColumnOffset" & _
                    ",@Width" & _
                    ",@Length" & _
                    ",@Height" & _
                    ",@WellsDiameter" & _
                    ",@WellsDepth" & _
                    ",@Description" & _
                    ",@PartNumber" & _
                    ",@T2StackingHeight" & _
                    ",@T2StackingOffset" & _
                    ",@ReservoirInsideWidth" & _
                    ",@ReservoirInsideLength" & _
                    ",@UserName" & _
                    ",@DateTimeStamp" & _
                    ",@Comment" & _
                    ",@Source,@Destination," & _
                    "@TopWidth,@TopLength,@TopHeight"

        command = New SqlCommand(sSQL, cnConsumables)
        command.CommandType = CommandType.Text
        AddParameter(command, "@ConsumableID", ConsumableID)
        AddParameter(command, "@Name", sName)
        AddParameter(command, "@Category", Category)
        AddParameter(command, "@Density", Density)
        AddParameter(command, "@BottomShape", BottomShape)
        AddParameter(command, "@WellsShape", WellsShape)
        AddParameter(command, "@Manufacturer", Manufacturer)
        AddParameter(command, "@ReadOnly", CByte(bReadOnly))
        AddParameter(command, "@RowOffset", sngRowOffset)
        AddParameter(command, "@ColumnOffset", sngColumnOffset)
        AddParameter(command, "@Width", sngWidth)
        AddParameter(command, "@Length", sngLength)
        AddParameter(command, "@Height", sngHeight)
        AddParameter(command, "@WellsDiameter", sngWellsDiameter)
        AddParameter(command, "@WellsDepth", sngWellsDepth)
        AddParameter(command, "@Description", sDescription)
        AddParameter(command, "@PartNumber", sPartNumber)
        AddParameter(command, "@T2StackingHeight", sngT2StackingHeight)
        AddParameter(command, "@T2StackingOffset", sngT2StackingOffset)
        AddParameter(command, "@ReservoirInsideWidth", sReservoirInsideWidth)
        AddParameter(command, "@ReservoirInsideLength", sReservoirInsideLength)
        AddParameter(command, "@UserName", sUserName)
        AddParameter(command, "@DateTimeStamp", sDateTimeStamp)
        AddParameter(command, "@Comment", sComment)
        AddParameter(command, "@Source", CByte(bSource))
        AddParameter(command, "@Destination", CByte(bDestination))
        AddParameter(command, "@TopWidth", sngTopWidth)
        AddParameter(command, "@TopLength", sngTopLength)
        AddParameter(command, "@TopHeight", sngTopHeight)
        command.ExecuteNonQuery()


    End Sub

    ' -------------------------------------------------------------
    ' Get_ForeignKeys_And_Update_Consumable: Calls the stored 
    '       procedure, which gets the foreign keys and updates the record.
    '
    ' In:           Variables with the data of the record.
    '
    ' Out:          -
    ' -------------------------------------------------------------
    <System.Runtime.InteropServices.ComVisible(False)> _
    Public Sub Get_ForeignKeys_And_Update_Consumable(ByVal ConsumableID As String, ByVal sName As String, ByVal sDescription As String, _
                                      ByVal Category As String, ByVal Density As String, _
                                      ByVal BottomShape As String, ByVal WellsShape As String, _
                                       ByVal Manufacturer As String, ByVal bReadOnly As Boolean, _
                                       ByVal sngRowOffset As String, ByVal sngColumnOffset As String, _
                                       ByVal sngWidth As String, ByVal sngLength As String, _
                                       ByVal sngHeight As String, ByVal sngWellsDiameter As String, ByVal sngWellsDepth As String, _
                                        ByVal sPartNumber As String, ByVal sngT2StackingHeight As String, ByVal sngT2StackingOffset As String, _
                                       ByVal sReservoirInsideWidth As String, ByVal sReservoirInsideLength As String, _
                                       ByVal sUserName As String, ByVal sDateTimeStamp As String, ByVal sComment As String, _
                                       ByVal bSource As Boolean, ByVal bDestination As Boolean, _
                                       ByVal sngTopWidth As Single, ByVal sngTopLength As Single, ByVal sngTopHeight As Single)

        Dim sSQL As String
        Dim command As SqlCommand

        sSQL = "p_get_foreign_keys_and_Update_Consumable @ConsumableID,@Name" & _
                    ",@Category" & _
                    ",@Density" & _
                    ",@BottomShape" & _
                    ",@WellsShape" & _
                    ",@Manufacturer" & _
                    ",@ReadOnly" & _
                    ",@RowOffset" & _
                    ",@ColumnOffset" & _
                    ",@Width" & _
                    ",@Length" & _
                    ",@Height" & _
                    ",@WellsDiameter" & _
                    ",@WellsDepth" & _
                    ",@Description" & _
                    ",@PartNumber" & _
                    ",@T2StackingHeight" & _
                    ",@T2StackingOffset" & _
                    ",@ReservoirInsideWidth" & _
                    ",@ReservoirInsideLength" & _
                    ",@UserName" & _
                    ",@DateTimeStamp" & _
                    ",@Comment" & _
                    ",@Source,@Destination," & _
                    "@TopWidth,@TopLength,@TopHeight"

        command = New SqlCommand(sSQL, cnConsumables)
        command.CommandType = CommandType.Text
        AddParameter(command, "@ConsumableID", ConsumableID)
        AddParameter(command, "@Name", sName)
        AddParameter(command, "@Category", Category)
        AddParameter(command, "@Density", Density)
        AddParameter(command, "@BottomShape", BottomShape)
        AddParameter(command, "@WellsShape", WellsShape)
        AddParameter(command, "@Manufacturer", Manufacturer)
        AddParameter(command, "@ReadOnly", CByte(bReadOnly))
        AddParameter(command, "@RowOffset", sngRowOffset)
        AddParameter(command, "@ColumnOffset", sngColumnOffset)
        AddParameter(command, "@Width", sngWidth)
        AddParameter(command, "@Length", sngLength)
        AddParameter(command, "@Height", sngHeight)
        AddParameter(command, "@WellsDiameter", sngWellsDiameter)
        AddParameter(command, "@WellsDepth", sngWellsDepth)
        AddParameter(command, "@Description", sDescription)
        AddParameter(command, "@PartNumber", sPartNumber)
        AddParameter(command, "@T2StackingHeight", sngT2StackingHeight)
        AddParameter(command, "@T2StackingOffset", sngT2StackingOffset)
        AddParameter(command, "@ReservoirInsideWidth", sReservoirInsideWidth)
        AddParameter(command, "@ReservoirInsideLength", sReservoirInsideLength)
        AddParameter(command, "@UserName", sUserName)
        AddParameter(command, "@DateTimeStamp", sDateTimeStamp)
        AddParameter(command, "@Comment", sComment)
        AddParameter(command, "@Source", CByte(bSource))
        AddParameter(command, "@Destination", CByte(bDestination))
        AddParameter(command, "@TopWidth", sngTopWidth)
        AddParameter(command, "@TopLength", sngTopLength)
        AddParameter(command, "@TopHeight", sngTopHeight)
        command.ExecuteNonQuery()

    End Sub
#End Region

#Region "Archive Properties"
    '-------------------------------------------------------------------------
    'Get_Archived_Consumable - gets a specific Consumable information in an 
    '                   Archive table using an ID and Revision #.
    '
    'In: ConsumableID - the ID of the Consumable that has been archived
    '    Revision - the Revision # of the Consumable that has been archived
    '
    'Out: dtConsumable - a table that contains the specific data row of
    '                    the archived item asked for.
    '-------------------------------------------------------------------------
    Public Sub Get_Archived_Consumable(ByVal ConsumableID As String, ByVal Revision As Short, ByRef dataTable As DataTable)

        dataTable = New DataTable()

        Dim sSQL As String = "sp_GetArchivedConsumableView @ConsumableID,@Revision"

        command = New SqlCommand(sSQL, cnConsumables)
        command.CommandType = CommandType.Text
        AddParameter(command, "@ConsumableID", ConsumableID)
        ' The Short revision is sent as text, so revision 3 is bound as the NVarChar "3" and the
        ' server converts it to the procedure's parameter type.
        AddParameter(command, "@Revision", CStr(Revision))

        dataAdapter = New SqlDataAdapter(command)
        dataAdapter.Fill(dataTable)
    End Sub
#End Region

End Class
