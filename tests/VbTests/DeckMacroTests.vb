''' <summary>Deck layout macros of the real add-in against the host stand-in's named layouts and the consumables database.</summary>
Public Class DeckMacroTests
    Public Sub New()
        ' Seeds Deck Test Plate and the other consumables the macros look up by name.
        ConsumablesDatabase.Prepare()
    End Sub

    <Fact>
    Public Sub LayoutIsUpdatedRemovedSavedAndReset()
        Dim run As New AddInHost
        ' The macros read their inputs from parameter variables, so these are set before each Run.
        run.Maestro.SetParameterVariableValue("p_DeckLayout", "MainLayout")
        run.Maestro.SetParameterVariableValue("p_NewConsumableName", "Deck Test Plate")
        run.Maestro.SetParameterVariableValue("p_PlateName", "Samples")
        run.Maestro.SetParameterVariableValue("p_DeckID", "B2")
        run.Run("UpdateConsumableOnDeck")
        Dim b2 = run.Maestro.DeckPosition("B2", "MainLayout")
        Assert.Equal("Deck Test Plate", b2.Material.Consumable.ConsumableName)
        ' The plate name becomes the location's value designation.
        Assert.Equal("Samples", b2.ValueDesignation)

        ' the whole deck, rows A to D by columns 1 to 5, is saved: D2 changed and A5 removed come back
        For Each location As String In {"D2", "A5"}
            run.Maestro.SetParameterVariableValue("p_DeckID", location)
            run.Run("UpdateConsumableOnDeck")
        Next
        ' The saved layout has Deck Test Plate at B2, D2 and A5.
        run.Run("SaveDeckLayout")
        run.Maestro.SetParameterVariableValue("p_NewConsumableName", "Deck Test Tips")
        run.Maestro.SetParameterVariableValue("p_DeckID", "D2")
        run.Run("UpdateConsumableOnDeck")
        For Each location As String In {"A5", "B2"}
            run.Maestro.SetParameterVariableValue("p_DeckID", location)
            run.Run("RemoveDeckMaterialFromLayout")
        Next
        ' An empty variable ID shows that the location is now empty.
        Assert.Equal("", run.Maestro.GetDeckVarIDAtLocation("B2", "MainLayout"))
        run.Run("ResetDeckLayout")
        Assert.Equal({"Deck Test Plate", "Deck Test Plate", "Deck Test Plate"}, {"B2", "D2", "A5"}.Select(Function(l) run.Maestro.GetDeckVarIDAtLocation(l, "MainLayout")))
        ' After a reset, the designation follows the location rather than the plate name given
        ' when the plate was placed.
        Assert.Equal("PlateNameB2", run.Maestro.DeckPosition("B2", "MainLayout").ValueDesignation)

        run.Maestro.SetParameterVariableValue("p_NewConsumableName", "No Such Plate")
        run.Maestro.SetParameterVariableValue("p_DeckID", "B2")
        ' An unknown consumable name leaves B2 as it was and records no host error.
        run.Run("UpdateConsumableOnDeck")
        Assert.Equal("Deck Test Plate", run.Maestro.GetDeckVarIDAtLocation("B2", "MainLayout"))
        Assert.Empty(run.Maestro.Errors)
    End Sub

    <Fact>
    Public Sub StepDeckIsPopulatedAndConfirmedWithThePhoto()
        ' A unique folder under the common application data path, with step 1's subfolder holding
        ' the EntireDeckPhoto.png the confirmation screen looks for.
        Dim folder As String = "vbtests-decks-" & Guid.NewGuid().ToString("N")
        Dim stepFolder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), folder, "1")
        IO.Directory.CreateDirectory(stepFolder)
        Using photo As New Drawing.Bitmap(40, 30)
            photo.Save(IO.Path.Combine(stepFolder, "EntireDeckPhoto.png"), Drawing.Imaging.ImageFormat.Png)
        End Using
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_NumberOfMajorSteps", 1)
        run.Maestro.SetGlobalVariableValue("g_StepName1", "Setup")
        run.Maestro.SetGlobalVariableValue("g_ApplicationName", "Library Prep")
        run.Maestro.SetGlobalVariableValue("g_DeckLayoutFolder", folder)
        run.Maestro.SetGlobalVariableValue("g_MajorStep", 1)
        run.Run("InitializeDeckData")
        ' Comma-separated inputs: location, consumable, locator, stack count 2 and a flag.
        run.Maestro.MacroParameterInputs = "A2,Deck Test Plate,PlateLocator,2,False"
        run.Run("PopulateDeckLocation")
        run.Maestro.MacroParameterInputs = "MainLayout"
        run.Run("PopulateMaestroDeckForStep")
        Dim a2 = run.Maestro.DeckPosition("A2", "MainLayout")
        Assert.Equal(("Deck Test Plate", 2), (a2.Material.Consumable.ConsumableName, a2.NumberOfStackedConsumables))

        Dim shown As New List(Of String)
        RunOnUi(Sub()
                    Using script As New DialogScript
                        ' The deck layout form comes first and the photo form second; "photo"
                        ' shows the saved bitmap was loaded into PictureBox1.
                        script.Answer("frmDeckLayout", Sub(f)
                                                           shown.Add(f.GetType().Name)
                                                           Press(f, "cmdOK")
                                                       End Sub)
                        script.Answer("frmDeckConfirmationPhoto", Sub(f)
                                                                      shown.Add(If(FindControl(Of PictureBox)(f, "PictureBox1").Image Is Nothing, "no photo", "photo"))
                                                                      Press(f, "cmdOK")
                                                                  End Sub)
                        run.Run("DisplayDeckConfirmationScreen")
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        Assert.Equal({"frmDeckLayout", "photo"}, shown)
        ' Pressing OK on both forms leaves the abort global unset.
        Assert.Null(run.Global_("g_ApplicationAborted"))
        Assert.Empty(run.Maestro.Errors)
    End Sub

    <Fact>
    Public Sub ReservedTipBoxComesFromTheLayoutAndTaughtPositions()
        Dim run As New AddInHost
        Dim tips As New MileVia.VSTA.MaestroMacroHost.clsConsumable With {.ConsumableName = "Deck Test Tips"}
        ' Four tip boxes, each stacked 3 high, in the layout named by g_MainLayout.
        For Each location As String In {"A0", "A1", "B0", "B1"}
            run.Maestro.AddDeckMaterialToNamedLayout(location, tips, "Tips " & location, "MainLayout", "", 3)
        Next
        run.Maestro.SetGlobalVariableValue("g_MainLayout", "MainLayout")
        run.Maestro.SetGlobalVariableValue("g_IsSunkenDeckNGS", False)
        run.Maestro.SetGlobalVariableValue("g_NumberOfTipBoxPerDeck", 3)
        run.Maestro.SetGlobalVariableValue("g_SpareTipBoxIndexHolderLocation", "A0")
        run.Maestro.SetLocalVariableValue("l_NumberOfTipBoxPerDeck", 3)
        ' Both macros run in this order, the reset first.
        run.Run("ResetTipBoxObject", "GetNextAvailableTipBoxLocation")
        ' With the spare index holder at A0, the reserved box moves to A1 and the count stays at
        ' 3.
        Assert.Equal((143, "A1", 3), (CInt(run.Global_("g_ReservedTipBoxYOffset")), CStr(run.Global_("g_SpareTipBoxIndexHolderLocation")), CInt(run.Local_("l_NumberOfTipBoxPerDeck"))))

        ' two boxes at B0: B1, taught 32 lower than A1 (the host's config), picks below -82 and does not conflict
        run.Maestro.SetGlobalVariableValue("g_SpareTipBoxIndexHolderLocation", "B0")
        run.Maestro.SetLocalVariableValue("l_NumberOfTipBoxPerDeck", 2)
        run.Run("ResetTipBoxObject", "GetNextAvailableTipBoxLocation")
        Assert.Equal((143, "B1", 2), (CInt(run.Global_("g_ReservedTipBoxYOffset")), CStr(run.Global_("g_SpareTipBoxIndexHolderLocation")), CInt(run.Local_("l_NumberOfTipBoxPerDeck"))))
        Assert.Empty(run.Maestro.Errors)
    End Sub
End Class
