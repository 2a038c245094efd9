''' <summary>The workbook macros of the real add-in, reading .xlsx files through the Excel stand-in, and the SMS alert.</summary>
Public Class WorkbookMacroTests

    ''' <summary>
    ''' Builds a sheet from flat triples of row, column and value, so Sheet(10, 16, 6) puts 6 at row
    ''' 10, column 16. A repeated (row, column) keeps its last value, and a count of arguments that
    ''' is not a multiple of three fails with an index error at cells(i + 2).
    ''' </summary>
    Private Shared Function Sheet(ParamArray cells() As Object) As Dictionary(Of (Integer, Integer), Object)
        Dim d As New Dictionary(Of (Integer, Integer), Object)
        For i As Integer = 0 To cells.Length - 1 Step 3
            d((CInt(cells(i)), CInt(cells(i + 1)))) = cells(i + 2)
        Next
        Return d
    End Function

    <Fact>
    Public Sub QuantSeqWorkbookFillsTheGlobalsAndTheAlertReachesTheGateway()
        Dim book As String = Workbooks.Write(New Dictionary(Of String, Dictionary(Of (Integer, Integer), Object)) From {
            {"Other", Sheet(1, 1, "ignored")},
            {"QuantSeq", Sheet(10, 16, 6, 9, 16, 8, 9, 7, 48, 7, 7, "QS-FWD", 200, 15, 512.5, 254, 15, 33, 1, 30, 3, 2, 30, 45)}})
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkBook", book)
        ' The name is given in lower case while the workbook spells it with capitals, so the test
        ' passes only if the macro matches sheet names without regard to case.
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkSheet", "quantseq")
        run.Run("SYTATIA_ReadQUANTSEQWorkbook")
        ' Numeric cells are expected back as Double, for example 6.0 rather than 6, and text cells
        ' as String.
        Assert.Equal((6.0, 48.0, "QS-FWD", 512.5, 33.0, 3.0, 45.0),
                     (run.Global_("g_QUANTSEQ_NumberOfSampleColumns"), run.Global_("g_QUANTSEQ_NumberOfSamples"), run.Global_("g_QUANTSEQ_AssayID"),
                      run.Global_("g_QUANTSEQ_AvailableVolume_FS1"), run.Global_("g_QUANTSEQ_AvailableVolume_M1_FS1"),
                      run.Global_("g_QUANTSEQ_TotalRunTimeHH"), run.Global_("g_QUANTSEQ_TotalRunTimeMM")))
        ' No cell in this sheet gives this global a value, and the macro is expected to leave it
        ' unset.
        Assert.Null(run.Global_("g_QUANTSEQ_HasToUseMasterPlates"))
        Assert.Empty(run.Maestro.Errors)

        run.Maestro.SetGlobalVariableValue("g_ExcelWorkBook", "/no/such/workbook.xlsx")
        run.Run("SYTATIA_ReadQUANTSEQWorkbook")
        ' Assert.Single works here because the first run logged no errors, so this missing-file
        ' error is the only one.
        Assert.Equal(1001, Assert.Single(run.Maestro.Errors).Number)

        Dim gateway As String = Environment.GetEnvironmentVariable("SMSGATEWAY_ADDRESS")
        Dim received As String = Environment.GetEnvironmentVariable("SMSGATEWAY_LOG")
        Assert.False(String.IsNullOrEmpty(gateway), "SMSGATEWAY_ADDRESS is not set: run the tests through test.sh")
        ' Loads the add-in's settings type by name, with True making a failed lookup throw rather
        ' than return Nothing.
        Dim settings As Type = Type.GetType("Modified_TruSEQ_DNA_Library_PrepMacros.vbproj.Settings, ModifiedTruSEQDNALibraryPrepMacr", True)
        Dim current = CType(settings.GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        ' Points the add-in's gateway setting at the address from the environment before the alert
        ' macro reads it.
        current("SMSGatewayAddress") = gateway
        run.Maestro.SetGlobalVariableValue("g_SYTATIA_SMSAlert_RecipientNumber", "41790001122")
        ' The ampersand checks that the text reaches the gateway log unchanged.
        run.Maestro.SetGlobalVariableValue("g_SYTATIA_SMSAlert_MessageText", "Run needs you & the plates")
        run.Run("SYTATIA_Alert_SendSMS")
        ' Only the last logged line belongs to this run; the text after " (" is not checked.
        Dim last As String = IO.File.ReadAllLines(received).Last()
        Assert.StartsWith("41790001122" & vbTab & "Run needs you & the plates (", last)
    End Sub

    ''' <summary>A reagent plate at deck P4: Buffer over columns 1-2 (8 wells), Enzyme in column 3 (4 wells).</summary>
    Private Shared Function LayoutWorkbook(Optional firstReagent As String = "Buffer") As String
        ' Triples of row, column and value: sheet column 4 holds the Enzyme name, and the Buffer
        ' name sits in column 3 and, when added below, column 2.
        Dim cells As New List(Of Object) From {1, 2, "Plate1", 2, 4, 12, 3, 4, 8, 4, 4, 96, 6, 1, "Reagent Plate", 7, 1, "Position: P4", 8, 3, "Buffer", 8, 4, "Enzyme"}
        ' Passing Nothing leaves sheet column 2 without a reagent name, although its wells are
        ' still filled below.
        If firstReagent IsNot Nothing Then cells.AddRange({8, 2, firstReagent})
        For r As Integer = 10 To 17
            cells.AddRange({r, 2, "50 ul", r, 3, "50 ul"})
            ' Only rows 10 to 13 fill sheet column 4, which gives Enzyme 4 wells against 8 in each
            ' of the two Buffer columns.
            If r < 14 Then cells.AddRange({r, 4, 20})
        Next
        Return Workbooks.Write(New Dictionary(Of String, Dictionary(Of (Integer, Integer), Object)) From {{"Layout", Sheet(cells.ToArray())}})
    End Function

    <Fact>
    Public Sub PlateLayoutWorkbookGivesReagentRowsAndColumns()
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkSheet", "Layout")
        run.Maestro.SetGlobalVariableValue("g_IsShowSimplePlateInfo", False)
        Dim reagents As New List(Of String)
        Dim readLayout = Sub(book As String)
                             run.Maestro.SetGlobalVariableValue("g_ExcelWorkBook", book)
                             reagents.Clear()
                             RunOnUi(Sub()
                                         Using script As New DialogScript
                                             script.Answer("frmPlates", Sub(f)
                                                                            ' Only labels with text are collected, so an unnamed
                                                                            ' column adds nothing and the list holds one entry
                                                                            ' per named column, upper-cased by the form.
                                                                            reagents.AddRange(From c In f.Controls.Find("LblReagentName", True) Where c.Text <> "" Select c.Text)
                                                                            Press(f, "btnOK")
                                                                        End Sub)
                                             run.Run("ReadExcelSpreadSheet")
                                             Assert.Equal(0, script.Pending)
                                         End Using
                                     End Sub)
                         End Sub
        ' a plate whose first column holds no reagent
        readLayout(LayoutWorkbook(Nothing))
        ' Without the column-2 name only two labels show.
        Assert.Equal({"BUFFER", "ENZYME"}, reagents)
        readLayout(LayoutWorkbook())
        Assert.Equal({"BUFFER", "BUFFER", "ENZYME"}, reagents)
        Assert.Equal(False, run.Global_("g_ApplicationAborted"))
        Assert.Equal(12, CInt(run.Global_("g_NumberOfColumnsToProcess")))

        run.Maestro.SetParameterVariableValue("p_AspirateDeckID", "P4")
        run.Maestro.SetParameterVariableValue("p_AspirateVolume", "10")
        run.Maestro.SetParameterVariableValue("p_ReagentColumn", "1")
        run.Run("GetColAndRowByReagentColumn")
        ' Reagent column 1 is Buffer, which spans plate columns 1 and 2 with 8 rows each, so the
        ' run starts at column 1 and covers 2 columns.
        Assert.Equal((8, 2, 1), (CInt(run.Local_("l_Row")), CInt(run.Local_("l_Col")), CInt(run.Local_("l_AspirateColStart"))))
        run.Maestro.SetParameterVariableValue("p_ReagentColumn", "3")
        run.Run("GetColAndRowByReagentColumn")
        ' Reagent column 3 is Enzyme, a single column of 4 rows starting at column 3.
        Assert.Equal((4, 1, 3), (CInt(run.Local_("l_Row")), CInt(run.Local_("l_Col")), CInt(run.Local_("l_AspirateColStart"))))

        run.Maestro.SetParameterVariableValue("p_AspirateDeckID", "")
        run.Run("GetColAndRowByReagentColumn")
        ' An empty deck ID aborts the run; the flag now holds the text "true", where it held the
        ' Boolean False before, and it is set as a global, not a local.
        Assert.Equal("true", run.Global_("g_ApplicationAborted"))
        Assert.Null(run.Local_("g_ApplicationAborted"))

        ' ValidateWorkBook reads the layout again, shown as the simple sample information this time and
        ' cancelled, then the index sheet, which this workbook lacks
        run.Maestro.SetGlobalVariableValue("g_IndexWorkSheet", "Index")
        run.Maestro.SetGlobalVariableValue("g_IsShowSimplePlateInfo", True)
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer("frmSampleInformation", Sub(f) Press(f, "btnCancel"))
                        run.Run("ValidateWorkBook")
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        ' The last error comes from the index reading step because the layout-only workbook has no
        ' "Index" sheet.
        Assert.Equal("Maestro::ReadDNABarcodeIndex", run.Maestro.Errors.Last().Source)
    End Sub

    <Fact>
    Public Sub IndexWorkbookGivesSamplesIndexesAndWells()
        ' sample (its destination well), index: index 2 sits in well B1 of the index plate, index 28 in D4;
        ' only the last sample lands in its index's own well, so the mapping is not one-to-one
        Dim book As String = Workbooks.Write(New Dictionary(Of String, Dictionary(Of (Integer, Integer), Object)) From {{"Index", Sheet(
            4, 1, "A2", 4, 2, 2, 4, 3, "IDX2",
            5, 1, "C3", 5, 2, 2, 5, 3, "IDX2",
            6, 1, "D4", 6, 2, 28, 6, 3, "IDX28")}})
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkBook", book)
        run.Maestro.SetGlobalVariableValue("g_IndexWorkSheet", "Index")
        run.Maestro.SetLocalVariableValue("l_BarcodeIndexCounter", 2)
        run.Maestro.SetLocalVariableValue("l_SubIndex", 1)
        ' Index 2 is carried by two samples, A2 and C3; with the counter at 2 and the sub index at
        ' 1, the test expects C3.
        run.Run("ReadDNABarcodeIndex", "GetNumberOfDNABarcodeSamples", "GetMaxBarcodeIndex", "GetNextBarcodeIndexID", "IsOneToOneMapping", "GetSampleInfoForIndexLoopCounter")
        ' Three sample rows, the largest index number 28, and two distinct index numbers, 2 and
        ' 28.
        Assert.Equal((3, 28, 2), (CInt(run.Global_("g_NumberOfSamples")), CInt(run.Local_("l_MaxBarcodeIndex")), CInt(run.Local_("l_NumIndex"))))
        Assert.Equal(False, run.Local_("l_IsOneToOneMapping"))
        ' The aspirate well B1 stays at (2, 1), while the destination C3, row 3 and column 3, is
        ' expected as (5, 5), each value n becoming 2n − 1.
        Assert.Equal(("C3", 2, 1, 5, 5), (CStr(run.Local_("l_SampleID")), CInt(run.Local_("l_AspirateRow")), CInt(run.Local_("l_AspirateCol")),
                                          CInt(run.Local_("l_DispenseRow")), CInt(run.Local_("l_DispenseCol"))))
        ' the first destination column (A2 → 2) and the first index-plate column (B1 → 1); a 384 column n → 2n − 1
        run.Maestro.SetLocalVariableValue("l_Column", 5)
        run.Run("SetAspirateDispenseColumn", "GetRowColOffsetFor384WellPlate")
        Assert.Equal((2, 1, 9), (CInt(run.Local_("l_DispenseCol")), CInt(run.Local_("l_AspirateCol")), CInt(run.Local_("l_Column"))))
        Assert.Empty(run.Maestro.Errors)

        ' a sheet without a positive index number is the unreadable index sheet the operator is told to check
        book = Workbooks.Write(New Dictionary(Of String, Dictionary(Of (Integer, Integer), Object)) From {{"Index", Sheet(4, 1, "A2", 4, 2, 0, 5, 1, "B2", 5, 2, "none")}})
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkBook", book)
        run.Run("ReadDNABarcodeIndex")
        ' Assert.Single holds because the readable workbook above logged no errors on this host.
        Assert.Contains("g_IndexWorkSheet", Assert.Single(run.Maestro.Errors).Description)
    End Sub

    <Fact>
    Public Sub NormalisationWorkbookGivesEachSampleItsWellAndVolume()
        Dim book As String = Workbooks.Write(New Dictionary(Of String, Dictionary(Of (Integer, Integer), Object)) From {{"Norm", Sheet(
            1, 2, "Sample ID",
            2, 1, "1", 2, 2, "S1", 2, 4, "A1", 2, 8, 12.5, 2, 9, 37.5,
            3, 1, "2", 3, 2, "S2", 3, 4, "B1", 3, 8, 20, 3, 9, 30)}})
        Dim run As New AddInHost
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkBook", book)
        run.Maestro.SetGlobalVariableValue("g_ExcelWorkSheet", "Norm")
        run.Maestro.SetLocalVariableValue("l_CurrentSampleIndex", 2)
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer("frmNorm", Sub(f) Press(f, "btnOK"))
                        run.Run("ReadNormalizationWorkBook", "GetTotalNormalizationSamples", "GetNextNormalizationSample")
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        ' Each sample row's two volumes sum to 50 (12.5 + 37.5 and 20 + 30), and both destination
        ' wells lie in plate column 1.
        Assert.Equal((1, 50.0), (CInt(run.Global_("g_NumberOfColumnsToProcess")), CDbl(run.Global_("g_TotalVolume"))))
        ' Sample index 2 selects S2 in well B1, that is row 2 and column 1, with the 20 from its
        ' row as the aspirate volume.
        Assert.Equal((2, 2, 1, 20.0F), (CInt(run.Local_("l_NumberOfSamples")), CInt(run.Local_("l_SampleRowNumber")), CInt(run.Local_("l_SampleColumnNumber")), CSng(run.Local_("l_SampleAspirateVolume"))))
        Assert.Empty(run.Maestro.Errors)
    End Sub
End Class
