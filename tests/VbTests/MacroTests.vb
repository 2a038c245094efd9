''' <summary>Macros of the real add-in, run by name in the host stand-in, dialogs answered as an operator would.</summary>
Public Class MacroTests

    <Fact>
    Public Sub StartScreensSetTheRunUpOrAbortIt()
        ' Each test builds its own host, so the global, parameter and local variables set below
        ' start from nothing.
        Dim run As New AddInHost
        run.Maestro.CurrentApplicationName = "Library Prep"
        run.Maestro.SetGlobalVariableValue("g_IsSunkenDeckNGS", False)
        run.Maestro.SetGlobalVariableValue("g_ThisApplicationScreensPath", "screens")
        run.Maestro.SetGlobalVariableValue("g_ScreenName", "Setup")
        ' The entry point arrives as the text "True"; ConvertEntryPointToBoolean turns it into the
        ' Boolean checked in l_IsEntryPoint.
        run.Maestro.SetParameterVariableValue("p_NGSMain_IsEntryPoint", "True")
        ' The macros open modal dialogs, so they run on the UI thread, where the script's timer
        ' can tick inside each dialog's message loop and answer it.
        RunOnUi(Sub()
                    ' Steps are matched in the order they are queued, each by form type name or
                    ' caption; leaving the Using block disposes the timer and every answered form.
                    Using script As New DialogScript
                        script.Answer("frmDeckSetup", Sub(f) Press(f, "btnStart"))
                        script.Answer("DlgSampleSetup", Sub(f)
                                                            ' Choosing pre-broadcast adapters here is what later
                                                            ' makes g_IsAdapterPreBroadcast True.
                                                            FindControl(Of RadioButton)(f, "rdbAdaptersPreBroadCasted").Checked = True
                                                            Press(f, "OK_Button")
                                                        End Sub)
                        script.Answer("frmDeckSetupScreen", Sub(f) Press(f, "btnContinue"))
                        ' The macros run in the order given, and the three screens are expected to
                        ' appear in that same order.
                        run.Run("InitialApplicatiomImageSetup", "ShowSampleSetupForm", "ShowUserScreen", "ConvertEntryPointToBoolean", "NGS_TellAlarmManagerToUsePopups")
                        ' Zero pending steps proves that each expected screen appeared and was
                        ' answered.
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        Assert.Equal("Library Prep", run.Global_("g_ApplicationName"))
        Assert.Equal(True, run.Global_("g_IsAdapterPreBroadcast"))
        ' On the Start path the abort flag is never written at all, so it stays Nothing rather
        ' than False.
        Assert.Null(run.Global_("g_ApplicationAborted"))
        Assert.Equal(True, run.Local_("l_IsEntryPoint"))
        Assert.Equal(MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode.ePopup, run.Maestro.AlarmManagerMode)
        Assert.Empty(run.Maestro.Errors)

        ' A fresh script is needed because the first one's queue is empty and its forms have
        ' already been disposed.
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer("frmDeckSetup", Sub(f) Press(f, "btnAbort"))
                        run.Run("InitialApplicatiomImageSetup")
                    End Using
                End Sub)
        Assert.Equal(True, run.Global_("g_ApplicationAborted"))
        ' Errors was empty after the first run, so the single entry here is the one raised by the
        ' abort.
        Assert.Equal("-9999 Startup Screen: User has Aborted", Assert.Single(run.Maestro.Errors).ToString())
    End Sub

    <Fact>
    Public Sub OperatorDialogsShowTextAndSetTheAbortFlag()
        Dim run As New AddInHost
        Dim seen As New List(Of String)
        ' The 25 minutes reappears in the start-run confirmation text checked at the end of the
        ' test.
        run.Maestro.SetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention", 25)
        run.Maestro.SetGlobalVariableValue("g_QUANTSEQ_TotalRunTimeHH", 2)
        run.Maestro.SetGlobalVariableValue("g_QUANTSEQ_TotalRunTimeMM", 5)
        run.Maestro.SetLocalVariableValue("l_text_to_display", "Load the plates")
        RunOnUi(Sub()
                    Using script As New DialogScript
                        ' The next three steps all match the same dialog type, so they are used in
                        ' queue order: the single-line dialog, then the start-run confirmation,
                        ' then the seal-plate confirmation.
                        script.Answer("LEXdlg_Initial_dialog", Sub(f)
                                                                   seen.Add(FindControl(Of Label)(f, "lbl_ReleaseID").Text)
                                                                   Press(f, "btn_Continue")
                                                               End Sub)
                        script.Answer("LEXdlg_Work_dialog", Sub(f)
                                                                seen.Add(FindControl(Of Label)(f, "LEXlbl_workDlg_SingleLine").Text)
                                                                Press(f, "LEXbtn_workdialog_Continue")
                                                            End Sub)
                        script.Answer("LEXdlg_Work_dialog", Sub(f)
                                                                seen.Add(FindControl(Of RichTextBox)(f, "LEXrtb_workDlg_Textpane_Bottom").Text.Trim())
                                                                Press(f, "LEXbtn_workdialog_Continue")
                                                            End Sub)
                        ' Cancelling the seal-plate confirmation is what sets
                        ' g_ApplicationAborted.
                        script.Answer("LEXdlg_Work_dialog", Sub(f) Press(f, "LEXbtn_workdialog_Cancel"))
                        run.Run("SYTATIA_ShowInitialDialog", "SYTATIA_ShowDialogWithSingleLineText", "SYTATIA_ShowConfirmationDialog_StartRun")
                        ' Checked between the two runs, so that this flag is known to come from
                        ' pressing Continue on the start-run confirmation and not from the later
                        ' Cancel.
                        Assert.Equal(True, run.Global_("g_QUANTSEQ_StartConfirmed"))
                        run.Run("SYTATIA_ShowConfirmationDialog_SealPlate")
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        ' In order: the release label of the initial dialog, the single-line text taken from
        ' l_text_to_display, and the bottom pane of the start-run confirmation built from the 25
        ' minutes.
        Assert.Equal({"Release 2015-12-09a", "Load the plates", "Next intervention follows in 25 minutes."}, seen)
        Assert.Equal(True, run.Global_("g_ApplicationAborted"))
    End Sub

    <Fact>
    Public Sub PermanentDisplayShowsLinesUntilClosed()
        Dim run As New AddInHost
        run.Maestro.SetLocalVariableValue("l_text_to_display", "Run in progress")
        Dim lower As String = Nothing
        RunOnUi(Sub()
                    ' The permanent display is left open after the macro returns, so no script
                    ' answers it; the loop below polls for it instead.
                    run.Run("SYTATIA_ShowPermanentDisplayWithSingleLineText")
                    Dim display As Form = Nothing
                    ' Polls up to 50 times at 100 ms each, about five seconds, for a visible work
                    ' dialog.
                    For i As Integer = 1 To 50
                        display = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "LEXdlg_Work_dialog" AndAlso f.Visible)
                        If display IsNot Nothing Then Exit For
                        Threading.Thread.Sleep(100)
                    Next
                    Assert.NotNull(display)
                    run.Maestro.SetLocalVariableValue("l_text_to_display", "step 1 done")
                    ' ClearLineList empties the lower pane, and each AppendLine adds the current
                    ' l_text_to_display, so both steps end up in the pane.
                    run.Run("SYTATIA_LowerDialog_ClearLineList", "SYTATIA_LowerDialog_AppendLine")
                    run.Maestro.SetLocalVariableValue("l_text_to_display", "step 2 done")
                    run.Run("SYTATIA_LowerDialog_AppendLine")
                    ' Invoke reads the text on the thread that owns the display.
                    lower = CStr(display.Invoke(Function() FindControl(Of RichTextBox)(display, "LEXrtb_workDlg_Textpane_Lower").Text))
                    ' The display is closed before RunOnUi returns, so no open form outlives the
                    ' test.
                    run.Run("SYTATIA_ClosePermanentDisplay")
                End Sub)
        Assert.Contains("step 1 done", lower)
        Assert.Contains("step 2 done", lower)
    End Sub

    <Fact>
    Public Sub TransferCyclesAndDeckNumbers()
        Dim run As New AddInHost
        run.Maestro.SetLocalVariableValue("l_TotalAspirateVol", 320.0)
        run.Maestro.SetLocalVariableValue("l_DeckNumber", 7)
        run.Run("ComputeTransferCycles", "GetDeckIDByDeckNumber")
        ' 320 split over three cycles gives about 106.67 per cycle, which CInt rounds to 107.
        Assert.Equal((3, 107), (CInt(run.Local_("l_TransCycles")), CInt(run.Local_("l_TransVolPerCycle"))))
        ' For this layout, deck number 7 maps to B2.
        Assert.Equal("B2", run.Local_("l_DeckID"))
    End Sub

    <Fact>
    Public Sub DelayTimerCountsDownOrIsCancelled()
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_TimerWait", True)
        run.Maestro.SetGlobalVariableValue("g_IncubationTimer", 2)
        Dim started As Date = Now
        run.Run("ShowTime", "SetWaitTimer")
        ' A two-second incubation with g_TimerWait set should block for about two seconds; the
        ' lower bound of 1.5 tolerates timer slack, and the upper bound of 30 tolerates a slow
        ' machine.
        Assert.InRange((Now - started).TotalSeconds, 1.5, 30)

        run.Maestro.SetGlobalVariableValue("g_IncubationTimer", 600)
        started = Now
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer("DlgDelayTime", Sub(f) Press(f, "Cancel_Button"))
                        ' Setting DialogResult on a modal form closes it with that result, here a
                        ' Yes to the cancel question.
                        script.Answer("MessageBoxForm", Sub(m) m.DialogResult = DialogResult.Yes)
                        run.Run("ShowBeadCaptureTime")
                        ' If the macro returns before both dialogs are answered, this loop keeps
                        ' the message pump running so that the timer can still tick, giving up
                        ' after 60 seconds.
                        Do While script.Pending > 0 AndAlso (Now - started).TotalSeconds < 60
                            Application.DoEvents()
                            Threading.Thread.Sleep(50)
                        Loop
                    End Using
                End Sub)
        run.Run("SetWaitTimer")
        ' After the cancel, SetWaitTimer must return well before the 600-second incubation would
        ' have run out.
        Assert.InRange((Now - started).TotalSeconds, 0, 60)
        Assert.Empty(run.Maestro.Errors)
    End Sub

    ''' <summary>001's MainModule.ConsumableQuery, as the host calls it (001 is loaded with the add-in).</summary>
    Private Shared Sub ConsumableQuery()
        ' Passing True to Type.GetType makes the lookup throw when the add-in's assembly is not
        ' loaded, so the test fails at this point instead of later on a null method.
        Dim moduleType As Type = Type.GetType("DeckConfirmation.MainModule, DeckConfirmation", True)
        moduleType.GetMethod("ConsumableQuery").Invoke(Activator.CreateInstance(moduleType), Nothing)
    End Sub

    <Fact>
    Public Sub ConsumableQueryCopiesTheConsumableIntoHostVariables()
        ' Resets the consumables database, then adds the plate so that the query can find it by
        ' name.
        ConsumablesDatabase.Prepare()
        Dim plate As New MileVia.Shared.Consumables.clsConsumable With {.ConsumableName = "Query Plate", .ConsumableDescription = "", .Category = "SBS Plate",
            .Density = "96", .WellShape = "Circle", .BottomShape = "Flat", .Manufacturer = "Generic", .PartNumber = "", .Height = 14.5, .TopHeight = 1.5,
            .WellsDiameter = 6, .WellsDepth = 10}
        Call New MileVia.Shared.Consumables.clsConsumablesAPI().AddConsumable(plate)
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_NumberOfMajorSteps", 1)
        run.Maestro.SetGlobalVariableValue("g_StepName1", "Setup")
        run.Maestro.SetGlobalVariableValue("g_ApplicationName", "Library Prep")
        run.Maestro.SetGlobalVariableValue("g_DeckLayoutFolder", "decks")
        ' InitializeDeckData reads the step count, step names, application name and layout folder,
        ' so these must be set before it runs.
        run.Run("InitializeDeckData")
        run.Maestro.SetGlobalVariableValue("cdb_DeckLocation", CShort(6))
        ' With deck location 6, the query takes the consumable name from fend_PlateNameForB2.
        run.Maestro.SetGlobalVariableValue("fend_PlateNameForB2", "Query Plate")
        ConsumableQuery()
        Assert.Equal((14.5F, 1.5F, 6.0F, 10.0F), (CSng(run.Global_("cdb_ConsumableHeight")), CSng(run.Global_("cdb_TopHeight")),
                                                   CSng(run.Global_("cdb_WellDiameter")), CSng(run.Global_("cdb_WellHeight"))))
        ' The estimated volume is that of a cylindrical well: π × 3² × 10 ≈ 282.743, where 3 is
        ' half of the diameter 6 and 10 is the depth.
        Assert.Equal(282.743, CDbl(run.Global_("cdb_EstVolume")), 2)

        run.Maestro.SetGlobalVariableValue("fend_PlateNameForB2", "No Such Plate")
        ConsumableQuery()
        ' An unknown plate writes -999 to cdb_AvgDVDH, and the error raised for it names the query
        ' as its source.
        Assert.Equal(-999, CInt(run.Global_("cdb_AvgDVDH")))
        ' Single also proves that the earlier, successful query raised no error.
        Dim raised = Assert.Single(run.Maestro.Errors)
        Assert.Equal((-9999, "MainModule.ConsumableQuery"), (raised.Number, raised.Source))
    End Sub
End Class
