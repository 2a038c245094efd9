Imports Microsoft.Win32
Imports MileVia.Shared.Encryption

''' <summary>
''' Points 003 at the SQL stand-in that test.sh started (port in SQLSERVER_PORT) through the registry
''' values its clsDBInterface reads, as start-consumables.sh does, and names the sign-in accounts.
''' </summary>
Friend Module ConsumablesDatabase
    Private prepared As Boolean

    Friend Sub Prepare()
        If prepared Then Return
        Dim port As String = Environment.GetEnvironmentVariable("SQLSERVER_PORT")
        Assert.False(String.IsNullOrEmpty(port), "SQLSERVER_PORT is not set: run the tests through test.sh")
        Dim enc As New Encryption
        Dim values As New Dictionary(Of String, Dictionary(Of String, String)) From {
            {"Software\DalroVia\Consumables", New Dictionary(Of String, String) From {{"DSN", "Consumables"}}},
            {"Software\ODBC\ODBC.INI\Consumables", New Dictionary(Of String, String) From {{"Server", "127.0.0.1," & port}, {"Database", "Consumables"}}},
            {"Software\SECURE\DalroVia\Consumables\Database", New Dictionary(Of String, String) From {{"LoginName", enc.Encrypt("consumables")}, {"Password", enc.Encrypt("consumables")}}}}
        For Each key In values
            Using k As RegistryKey = Registry.LocalMachine.CreateSubKey(key.Key)
                For Each v In key.Value
                    k.SetValue(v.Key, v.Value)
                Next
            End Using
        Next
        PrepareAccounts()
        ' the macro tests' consumables, all added before the add-in's first read of the master list, which it keeps
        For Each c In {("Deck Test Plate", "SBS Plate", "96"), ("Deck Test Tips", "Tip Box", "96"), ("Vision Test Tips", "Tip Box", "96"),
                       ("Vision Test Plate", "SBS Plate", "96"), ("Vision Test 384", "SBS Plate", "384")}
            Call New MileVia.Shared.Consumables.clsConsumablesAPI().AddConsumable(New MileVia.Shared.Consumables.clsConsumable With {
                .ConsumableName = c.Item1, .ConsumableDescription = "", .Category = c.Item2, .Density = c.Item3, .WellShape = "Circle",
                .BottomShape = "Flat", .Manufacturer = "Generic", .PartNumber = "", .Height = 20, .WellsDiameter = 6, .WellsDepth = 10})
        Next
        ' the editor has no notch fields: the vision test plate gets its notch (lower right) in the table
        Using cn As New Data.SqlClient.SqlConnection(ConnectionString("Consumables"))
            cn.Open()
            Dim cmd As New Data.SqlClient.SqlCommand("UPDATE dbo.Consumables SET bNotchLR = 1 WHERE vchName = @name", cn)
            cmd.Parameters.AddWithValue("@name", "Vision Test Plate")
            cmd.ExecuteNonQuery()
        End Using
        prepared = True
    End Sub

    ''' <summary>The SQL stand-in's connection string for a catalog.</summary>
    Friend Function ConnectionString(catalog As String) As String
        Return "Data Source=127.0.0.1," & Environment.GetEnvironmentVariable("SQLSERVER_PORT") & ";Initial Catalog=" & catalog & ";User Id=tests;Password=tests"
    End Function

    ''' <summary>alice is in "Consumables Administrators", bob is not.</summary>
    Friend Sub PrepareAccounts()
        Dim accounts As String = IO.Path.Combine(IO.Path.GetTempPath(), "vbtests-accounts.txt")
        IO.File.WriteAllText(accounts, "alice: Users, Consumables Administrators" & vbLf & "bob: Users" & vbLf)
        Environment.SetEnvironmentVariable(MileVia.Shared.LoginDialog.LoginModule.AccountsFileSetting, accounts)
    End Sub
End Module
