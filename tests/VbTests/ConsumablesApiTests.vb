Imports MileVia.Shared.Consumables

''' <summary>The consumables API (003 as a library) against the SQL stand-in, and the well geometry.</summary>
Public Class ConsumablesApiTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for every test, so ConsumablesDatabase.Prepare runs
    ''' before each one.
    ''' </summary>
    Public Sub New()
        ConsumablesDatabase.Prepare()
    End Sub

    ''' <summary>
    ''' A deep-well plate with most fields filled. Rows, Columns and RowPitch are never set here,
    ''' yet the tests expect 16, 24 and 4.5 after a save and read.
    ''' </summary>
    Private Shared Function Plate(name As String) As clsConsumable
        Return New clsConsumable With {.ConsumableName = name, .ConsumableDescription = "api plate", .Category = "Deep Well",
            .Density = "384", .WellShape = "Square", .BottomShape = "Conical", .Manufacturer = "Greiner", .PartNumber = "G-384",
            .Width = 85.48, .Length = 127.76, .Height = 44, .WellsDiameter = 3.6, .WellsDepth = 39, .RowOffset = 9, .ColumnOffset = 12.1,
            .T2StackingHeight = 40, .IsValidSource = True, .TopWidth = 1, .TopLength = 2, .TopHeight = 3}
    End Function

    <Fact>
    Public Sub ListsAreOneBased()
        Dim api As New clsConsumablesAPI
        api.AddConsumable(Plate("Listed Plate"))
        Dim consumables() As clsConsumable = Nothing, accessories() As clsAccessory = Nothing
        api.Get_All_Consumables(consumables)
        api.Get_All_Accessories(accessories)
        ' The arrays come back 1-based: element 0 is Nothing and the entries start at index 1.
        Assert.Null(consumables(0))
        Assert.Contains(consumables.Skip(1), Function(c) c.ConsumableName = "Listed Plate" AndAlso c.Rows = 16 AndAlso c.Columns = 24)
        Assert.Null(accessories(0))
        ' Exactly two accessories are expected, in this order, so Tip Wash is at index 2.
        Assert.Equal({"Parking Station", "Tip Wash"}, accessories.Skip(1).Select(Function(a) a.AccessoryName))
        Assert.Equal(enumAccessoryType.TIP_WASH, accessories(2).AccessoryType)
        Assert.True(accessories(2).TopClearanceNeeded)
        Assert.Equal(1.0F, accessories(2).RearSkirt)

        ' with no login stored, the built-in account opens the database (key path spelled as 003 reads it: Mono caches values per path string)
        Using login As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\SECURE\DalroVia\Consumables\Database\", True)
            ' The stored login is removed and then restored in Finally, so the registry is back as
            ' before even if the read throws.
            Dim name As Object = login.GetValue("LoginName"), password As Object = login.GetValue("Password")
            login.DeleteValue("LoginName")
            login.DeleteValue("Password")
            Try
                Call New clsConsumablesAPI().Get_All_Consumables(consumables)
            Finally
                login.SetValue("LoginName", name)
                login.SetValue("Password", password)
            End Try
        End Using
        ' The read made with the built-in account still lists the plate added earlier.
        Assert.Contains(consumables.Skip(1), Function(c) c.ConsumableName = "Listed Plate")
    End Sub

    <Fact>
    Public Sub AddReadUpdateArchiveAndDeleteByNames()
        Dim api As New clsConsumablesAPI
        api.AddConsumable(Plate("Api Plate"))
        ' AddConsumable returns no ID, so the test looks the record up by name.
        Dim id As String = ConsumablesEditorTests.FindConsumable("Api Plate").ConsumableID
        Dim read As New clsConsumable
        api.Get_Consumable(id, read)
        ' Besides the values Plate set, the read gives RowPitch 4.5, NotchUL False and an empty
        ' Color string.
        Assert.Equal(("Api Plate", "Deep Well", "384", "Square", "Conical", "Greiner", 4.5F, 3.6F, True, False, "", 3.0F),
                     (read.ConsumableName, read.Category, read.Density, read.WellShape, read.BottomShape, read.Manufacturer,
                      read.RowPitch, read.WellsDiameter, read.IsValidSource, read.NotchUL, read.Color, read.TopHeight))

        read.Height = 45.5
        read.Manufacturer = "Eppendorf"
        ' The update keeps the old state as archived revision 1: Height 44 and Greiner, while the
        ' current record holds 45.5 and Eppendorf.
        api.UpdateConsumable(read)
        Dim now As New clsConsumable, rev1 As New clsConsumable
        api.Get_Consumable(id, now)
        api.Get_ArchivedConsumable(id, 1, rev1)
        Assert.Equal((45.5F, "Eppendorf"), (now.Height, now.Manufacturer))
        Assert.Equal((44.0F, "Greiner"), (rev1.Height, rev1.Manufacturer))

        api.Delete_Consumable(id)
        Dim gone As New clsConsumable With {.ConsumableName = "unchanged"}
        ' After the delete, Get_Consumable leaves the target object as it was instead of clearing
        ' it; the "unchanged" name shows this.
        api.Get_Consumable(id, gone)
        Assert.Equal("unchanged", gone.ConsumableName)
    End Sub

    <Fact>
    Public Sub DuplicateNameIsRefusedByTheDatabaseAndLeavesTheConsumableEditable()
        Dim api As New clsConsumablesAPI
        api.AddConsumable(Plate("Unique Plate"))
        ' The name differs only in letter case, yet the database still refuses it through the
        ' IX_ConsumablesName index.
        Dim e = Assert.ThrowsAny(Of Exception)(Sub() api.AddConsumable(Plate("UNIQUE PLATE")))
        Assert.Contains("IX_ConsumablesName", e.Message)

        ' a rename to that name is refused; the corrected rename saves, archiving revision 1 once, and delete works
        api.AddConsumable(Plate("Renamed Plate"))
        Dim renamed As New clsConsumable, now As New clsConsumable, rev1 As New clsConsumable
        api.Get_Consumable(ConsumablesEditorTests.FindConsumable("Renamed Plate").ConsumableID, renamed)
        renamed.ConsumableName = "Unique Plate"
        Assert.Contains("IX_ConsumablesName", Assert.ThrowsAny(Of Exception)(Sub() api.UpdateConsumable(renamed)).Message)
        renamed.ConsumableName = "Renamed Plate 2"
        ' The record's own name does not block an update: the same record saves once its new name
        ' is free.
        api.UpdateConsumable(renamed)
        api.Get_Consumable(renamed.ConsumableID, now)
        api.Get_ArchivedConsumable(renamed.ConsumableID, 1, rev1)
        Assert.Equal(("Renamed Plate 2", "Renamed Plate"), (now.ConsumableName, rev1.ConsumableName))
        api.Delete_Consumable(renamed.ConsumableID)
        ' FindConsumable returns Nothing once the record is deleted.
        Assert.Null(ConsumablesEditorTests.FindConsumable("Renamed Plate 2"))
    End Sub

    ''' <summary>
    ''' With diameter 6 and depth 10, a circle with a flat bottom gives π·3²·10 = 282.743 and a
    ''' square gives 6·6·10 = 360. A conical bottom gives a third of that (94.248, 120), angled
    ''' gives 0.8 (226.195, 288) and spherical gives 0.9 (254.469, 324).
    ''' </summary>
    <Theory>
    <InlineData("Circle", "Flat", 282.743)>
    <InlineData("Square", "Flat", 360.0)>
    <InlineData("Circle", "Conical", 94.248)>
    <InlineData("Square", "Conical", 120.0)>
    <InlineData("Circle", "Angled", 226.195)>
    <InlineData("Square", "Angled", 288.0)>
    <InlineData("Circle", "Spherical", 254.469)>
    <InlineData("Square", "Spherical", 324.0)>
    Public Sub WellVolumeAndDvdhFollowTheShape(wellShape As String, bottom As String, expected As Double)
        Dim well As New clsConsumable With {.Category = "SBS Plate", .WellShape = wellShape, .BottomShape = bottom, .WellsDiameter = 6, .WellsDepth = 10}
        Assert.Equal(expected, well.Volume, 3)
        ' dVdH is checked as volume over depth, to two decimals; for example 360 / 10 = 36.
        Assert.Equal(expected / 10, well.dVdH, 2)
    End Sub

    <Fact>
    Public Sub ReservoirTipBoxAndWashStationVolumes()
        Dim reservoir As New clsConsumable With {.Category = "Reservoir", .InsideWidth = 70, .InsideLength = 100, .WellsDepth = 30}
        ' For a reservoir, volume is inside width × inside length × depth: 70 · 100 · 30 = 210000.
        ' dVdH is the area, 70 · 100 = 7000.
        Assert.Equal((210000.0F, 7000.0F), (reservoir.Volume, reservoir.dVdH))
        ' A tip box gives -1 and a wash station gives 0. Category text must match exactly:
        ' lower-case "sbs plate" throws instead of being read as SBS Plate.
        Assert.Equal(-1.0F, New clsConsumable With {.Category = "Tip Box"}.Volume)
        Assert.Equal(0.0F, New clsConsumable With {.Category = "Wash Station"}.Volume)
        Assert.ThrowsAny(Of Exception)(Function() New clsConsumable With {.Category = "sbs plate"}.Volume)
    End Sub

    <Fact>
    Public Sub CopyAndCompareReportTheDifferences()
        Dim original As clsConsumable = Plate("Compared Plate")
        original.NotchLR = True
        original.Color = "Blue"
        Dim copy As New clsConsumable
        copy.Copy(original)
        ' The arrays start empty and are passed ByRef, so CompareTo can resize them to hold the
        ' differences it finds.
        Dim fields(-1) As String, mine(-1) As String, theirs(-1) As String
        ' An exact copy compares as SAME_CONSUMABLE (7) with no differences listed, and Copy also
        ' carries NotchLR and Color across.
        Assert.Equal(enumConsumableComparison.SAME_CONSUMABLE, copy.CompareTo(original, fields, mine, theirs))
        Assert.Equal((True, "Blue"), (copy.NotchLR, copy.Color))
        Assert.Empty(fields)

        copy.Height = 50
        copy.ConsumableName = "compared plate"
        copy.ConsumableID = "other"
        ' The names differ only in case, the IDs differ and only Height differs in the data. That
        ' gives NAME = 2, with "Height", "50" and "44" as the only entries in the three arrays.
        Assert.Equal(enumConsumableComparison.SAME_CONSUMABLE_NAME, copy.CompareTo(original, fields, mine, theirs))
        Assert.Equal({"Height"}, fields)
        Assert.Equal({"50"}, mine)
        Assert.Equal({"44"}, theirs)
    End Sub
End Class
