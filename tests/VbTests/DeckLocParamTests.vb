Imports MileVia.Maestro.DeckLocatorParam
Imports MileVia.Shared.Consumables
Imports MileVia.Shared.GeneralInterfaces
Imports Host = MileVia.VSTA.MaestroMacroHost

''' <summary>007 against the host stand-in's pool and persist object, and the consumables' Save/Load.</summary>
Public Class DeckLocParamTests
    ''' <summary>
    ''' Each test gets a new instance, so a fresh host application with empty deck positions and
    ''' globals, and an empty temporary file for the persist tests.
    ''' </summary>
    Private ReadOnly maestro As New Host.Application
    Private ReadOnly file As String = IO.Path.GetTempFileName()

    Private Function Linked(location As String) As CDeckLocParam
        ' Links the parameter to the host's global pool and to the deck variable at that location
        ' in the "Main" layout.
        Return New CDeckLocParam With {.VariablesPoolToUse = maestro.Globals, .AssociatedVariable = maestro.DeckPosition(location, "Main")}
    End Function

    Private Sub Place(location As String, stacked As Integer)
        Dim plate As New Host.clsConsumable With {.ConsumableName = "Plate96", .Rows = 8, .Columns = 12}
        ' An 8 × 12 plate, giving wells 1 to 96, stacked the given number of times.
        maestro.AddDeckMaterialToNamedLayout(location, plate, "Sample" & location, "Main", "", stacked)
    End Sub

    <Fact>
    Public Sub ReadsAndWritesTheLinkedDeckLocation()
        Place("A1", 2)
        Dim position = maestro.DeckPosition("A1", "Main")
        position.Material.InitialVolume = 50
        ' Every well starts at 50, and well 5 is then set to 12.5 through the parameter.
        position.Material.SetWellsToInitalVolume()
        Dim param As CDeckLocParam = Linked("A1")
        Dim where As IDeckLocatorPosition = param
        Dim deck As IVDeckLocatorVariable = param
        Assert.Equal(("Main A1", "MainArray", "A1", "SampleA1"), (param.Description, where.Instrument, where.LocatorDesignation, deck.ValueDesignation))
        Assert.Equal(enumDeckLocMaterialType.eTypConsumable, param.oLocatorMaterial().eMaterialType)
        Assert.Equal("Plate96", param.oLocatorMaterial().Consumable.ConsumableName)
        Assert.Equal(2, param.NumberOfStackedConsumables)
        ' The stack count set on the parameter is written through to the host position.
        param.NumberOfStackedConsumables = 3
        Assert.Equal(3, position.NumberOfStackedConsumables)
        Assert.Equal((1S, 96S), (param.nWellLBound, param.nWellUBound))
        param.fWellPut(5, 12.5)
        Assert.Equal((50.0F, 12.5F), (param.fWellGet(1), param.fWellGet(5)))
        Dim copy() As Single = param.fWellArray()
        ' Index 4 of the array is well 5, since the wells start at 1; the stored value is
        ' unchanged, so fWellArray returns a copy.
        copy(4) = 0
        Assert.Equal(12.5F, param.fWellGet(5))
    End Sub

    <Fact>
    Public Sub EmptyOrUnlinkedLocationsGiveDefaults()
        ' Nothing is placed at C3, so there is no material, two zero wells and an upper bound of
        ' 1; a parameter with no link gives empty or zero values.
        Dim empty As CDeckLocParam = Linked("C3")
        Assert.Null(empty.oLocatorMaterial())
        Assert.Equal({0.0F, 0.0F}, empty.fWellArray())
        Assert.Equal(1S, empty.nWellUBound)
        Dim unlinked As New CDeckLocParam
        Assert.Equal(("", 0S, 0), (unlinked.Description, unlinked.nWellUBound, unlinked.NumberOfStackedConsumables))
    End Sub

    <Fact>
    Public Sub ComparesAndSavesAndLoadsTheVariableID()
        Place("B1", 1)
        Dim param As CDeckLocParam = Linked("B1")
        ' Equal only for the same location; two unlinked parameters also compare equal.
        Assert.True(param.CompareTo(Linked("B1")))
        Assert.False(param.CompareTo(Linked("B2")))
        Assert.False(param.CompareTo(New CDeckLocParam))
        Assert.True(New CDeckLocParam().CompareTo(New CDeckLocParam))

        ' Both objects go into one file; the unlinked one is written with a marker in its
        ' DeckVariableID field in place of an ID.
        Dim store As IGPersistObject = New Host.FilePersistObject(file)
        store.BeginObjectSave("Step")
        param.Save(store)
        store.EndObjectSave("Step")
        store.BeginObjectSave("Empty")
        Call New CDeckLocParam().Save(store)
        store.EndObjectSave("Empty")

        Dim reader As IGPersistObject = New Host.FilePersistObject(file)
        Dim found As Boolean
        reader.BeginObjectLoad("Step", found)
        Assert.True(found)
        ' The pool is given before Load, as Linked does, and the loaded parameter then compares
        ' equal to the saved one.
        Dim loaded As New CDeckLocParam With {.VariablesPoolToUse = maestro.Globals}
        loaded.Load(reader)
        reader.EndObjectLoad("Step")
        Assert.True(loaded.CompareTo(param))
        reader.BeginObjectLoad("Empty")
        Assert.Equal("[[[[---NONE---]]]]", reader.LoadStringField("DeckVariableID"))
        ' Loading the marker into the same object clears the variable it had been linked to.
        loaded.Load(reader)
        Assert.Null(loaded.AssociatedVariable)
    End Sub

    <Fact>
    Public Sub ConsumableSavesAndLoadsThroughThePersistObject()
        Dim plate As New clsConsumable With {.ConsumableID = "7", .ConsumableName = "Saved Plate", .Category = "SBS Plate", .Density = "96",
            .WellShape = "Circle", .BottomShape = "Flat", .Rows = 8, .Columns = 12, .Height = 14.4, .WellsDiameter = 6.4, .ReadOnly = True,
            .IsValidSource = True, .TopWidth = 1.5, .ConsumableChangeComment = "first"}
        Dim store As IGPersistObject = New Host.FilePersistObject(file)
        plate.Save(store)
        Dim loaded As New clsConsumable
        loaded.Load(New Host.FilePersistObject(file))
        ' The difference arrays start empty, and a full round trip leaves them empty with
        ' SAME_CONSUMABLE.
        Dim fields(-1) As String, mine(-1) As String, theirs(-1) As String
        Assert.Equal(enumConsumableComparison.SAME_CONSUMABLE, loaded.CompareTo(plate, fields, mine, theirs))
        Assert.Empty(fields)
    End Sub
End Class
