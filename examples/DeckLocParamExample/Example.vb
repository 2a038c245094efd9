Imports MileVia.Maestro.DeckLocatorParam
Imports MileVia.Shared.GeneralInterfaces
Imports Host = MileVia.VSTA.MaestroMacroHost

''' <summary>Links a CDeckLocParam (007) to a deck-locator variable of the host stand-in's pool, reads and writes it, saves and loads it.</summary>
Module Example
    Sub Main()
        Dim maestro As New Host.Application
        ' A plate of 8 rows by 12 columns is placed at A1 of layout "Main" and its wells are set
        ' to an initial volume of 50, so the parameter has material and volumes to report.
        Dim plate As New Host.clsConsumable With {.ConsumableName = "Plate96", .Rows = 8, .Columns = 12}
        maestro.AddDeckMaterialToNamedLayout("A1", plate, "SamplePlate", "Main", "", 2)
        Dim position As Host.DeckLocatorVariable = maestro.DeckPosition("A1", "Main")
        position.Material.InitialVolume = 50
        position.Material.SetWellsToInitalVolume()

        ' The parameter needs both the pool and the variable. The same object is then read through
        ' IDeckLocatorPosition for instrument and locator, and through IVDeckLocatorVariable for
        ' the material designation.
        Dim param As New CDeckLocParam With {.VariablesPoolToUse = maestro.Globals, .AssociatedVariable = position}
        Dim where As IDeckLocatorPosition = param
        Dim deck As IVDeckLocatorVariable = param
        Console.WriteLine("description: " & param.Description & "; instrument: " & where.Instrument & "; locator: " & where.LocatorDesignation)
        Console.WriteLine("material: " & deck.ValueDesignation & " (" & param.oLocatorMaterial().eMaterialType.ToString() & "), consumable " & param.oLocatorMaterial().Consumable.ConsumableName & ", stacked " & param.NumberOfStackedConsumables)
        ' fWellPut writes 12.5 into well 5. The next line prints the well bounds, wells 1 and 5,
        ' and the length of the whole array.
        param.fWellPut(5, 12.5)
        Console.WriteLine("wells " & param.nWellLBound & ".." & param.nWellUBound & ": well 1 = " & param.fWellGet(1) & ", well 5 = " & param.fWellGet(5) & ", array of " & param.fWellArray().Length)

        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "decklocparam-example.txt")
        Dim store As IGPersistObject = New Host.FilePersistObject(file)
        ' Save sits inside a section named "DeckLocation". The reader opens a section of the same
        ' name, so Load finds exactly what Save wrote.
        store.BeginObjectSave("DeckLocation")
        param.Save(store)
        store.EndObjectSave("DeckLocation")
        ' The copy is given only the pool, and its variable comes from the file. CompareTo against
        ' the original then prints whether the round trip kept it equal.
        Dim loaded As New CDeckLocParam With {.VariablesPoolToUse = maestro.Globals}
        Dim reader As IGPersistObject = New Host.FilePersistObject(file)
        reader.BeginObjectLoad("DeckLocation")
        loaded.Load(reader)
        reader.EndObjectLoad("DeckLocation")
        Console.WriteLine("saved to " & file & ": " & IO.File.ReadAllText(file).Trim() & "; loaded back equal: " & loaded.CompareTo(param))
    End Sub
End Module
