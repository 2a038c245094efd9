Imports System.Drawing
Imports Emgu.CV
Imports Emgu.CV.Structure

''' <summary>The Vision* macros of the real add-in in the host stand-in, on camera frames written for the camera stand-in.</summary>
<Trait("Category", "Vision")>
Public Class VisionMacroTests
    Private Shared ReadOnly Deck As New Bgr(190, 190, 190)
    Private Shared ReadOnly Hole As New Bgr(50, 50, 50)

    Public Sub New()
        ConsumablesDatabase.Prepare()
    End Sub

    Private Shared Function Plain(colour As Bgr) As Image(Of Bgr, Byte)
        Dim frame As New Image(Of Bgr, Byte)(640, 480)
        frame.Draw(New Rectangle(0, 0, 640, 480), colour, -1)
        Return frame
    End Function

    Private Shared Sub Circles(frame As Image(Of Bgr, Byte), first As Point, rows As Integer, cols As Integer, pitch As Integer, diameter As Integer, colour As Bgr)
        For r As Integer = 0 To rows - 1
            For c As Integer = 0 To cols - 1
                frame.Draw(New CircleF(New PointF(first.X + c * pitch, first.Y + r * pitch), diameter / 2.0F), colour, -1)
            Next
        Next
    End Sub

    ''' <summary>The camera stand-in's folder, holding this one frame.</summary>
    Private Shared Sub UseFrame(frame As Image(Of Bgr, Byte))
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "vbframes-" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        frame.ToBitmap().Save(IO.Path.Combine(folder, "00.png"), Imaging.ImageFormat.Png)
        Environment.SetEnvironmentVariable(Capture.FolderSetting, folder)
    End Sub

    ''' <summary>VisionInit, then the host's current layout (Main) with the test tips stacked as given, read by VisionSetCurrentLayoutName.</summary>
    Private Shared Function VisionRun(ParamArray stacks() As (Location As String, Count As Integer)) As AddInHost
        Return VisionRun(stacks.Select(Function(s) (s.Location, "Vision Test Tips", s.Count)).ToArray())
    End Function

    Private Shared Function VisionRun(deck() As (Location As String, Consumable As String, Count As Integer)) As AddInHost
        Dim run As New AddInHost
        For Each s In deck
            Dim consumable As New MileVia.VSTA.MaestroMacroHost.clsConsumable With {.ConsumableName = s.Consumable}
            run.Maestro.AddDeckMaterialToNamedLayout(s.Location, consumable, s.Consumable & " " & s.Location, "Main", "", s.Count)
        Next
        run.Maestro.MacroParameterInputs = "Main"
        run.Run("VisionInit", "VisionSetCurrentLayoutName")
        Return run
    End Function

    ''' <summary>Runs the macros with the operator closing each <paramref name="diagnose"/> window (its captions are returned) and answering the OK-to-proceed question.</summary>
    Private Shared Function RunAnswering(run As AddInHost, diagnose As String, proceedButton As String, ParamArray macros() As String) As List(Of String)
        Dim shown As New List(Of String)
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer(diagnose, Sub(f)
                                                    shown.Add(f.Text)
                                                    f.Close()
                                                End Sub)
                        script.Answer("OKToProceedForm", Sub(f) Press(f, proceedButton))
                        run.Run(macros)
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        Return shown
    End Function

    <Fact>
    Public Sub SunkenDeckAtC1ChecksEachLocationAgainstItsOwnStackAndIsLogged()
        ' quadrants: upper left flat (0), lower left large holes (3), upper right many small holes (2), lower right few small holes (3)
        Dim frame As Image(Of Bgr, Byte) = Plain(Deck)
        Circles(frame, New Point(40, 290), 2, 3, 60, 28, Hole)
        Circles(frame, New Point(350, 20), 5, 6, 45, 20, Hole)
        Circles(frame, New Point(360, 290), 2, 3, 60, 20, Hole)
        UseFrame(frame)
        Dim run As AddInHost = VisionRun(("D0", 3), ("C1", 2), ("D1", 3))
        LogToDatabase(run)
        run.Maestro.SetGlobalVariableValue("g_VisionDeckLocation", "C1")
        run.Run("VisionSetCurrentDeckLocationAndConsumable", "VisionSunkenDeckC1", "VisionStoreSunkenDeck", "VisionRelease")
        Assert.Equal(("Vision Test Tips", True), (CStr(run.Global_("g_VisionConsumableName")), CBool(run.Global_("g_VisionOKToProceed_SingleLocation"))))
        Assert.Empty(run.Maestro.Errors)
        Assert.Equal(("0|3|2|3", False), Logged("SD", "C1"))
    End Sub

    ''' <summary>Vision results logged to the SQL stand-in, through 001's own setting, where CVisionConnectDB takes its connection.</summary>
    Private Shared Sub LogToDatabase(run As AddInHost)
        Dim settings As Type = Type.GetType("DeckConfirmation.Properties.Settings, DeckConfirmation", True)
        CType(settings.GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)("SQLDBConn") = ConsumablesDatabase.ConnectionString("NGS")
        run.Maestro.SetGlobalVariableValue("g_VisionLogToDatabase", True)
    End Sub

    ''' <summary>The value and error flag logged for a feature at a location.</summary>
    Private Shared Function Logged(feature As String, location As String) As (String, Boolean)
        Using cn As New Data.SqlClient.SqlConnection(ConsumablesDatabase.ConnectionString("NGS"))
            cn.Open()
            Dim cmd As New Data.SqlClient.SqlCommand("SELECT ExpectedValue, Error FROM VisionData WHERE Feature = @feature AND DeckLocation = @loc", cn)
            cmd.Parameters.AddWithValue("@feature", feature)
            cmd.Parameters.AddWithValue("@loc", location)
            Using r = cmd.ExecuteReader()
                Assert.True(r.Read())
                Return (r.GetString(0), Convert.ToBoolean(r(1)))
            End Using
        End Using
    End Function

    <Fact>
    Public Sub MissingTipIsDiagnosedAndTheOperatorStopsTheRun()
        Dim frame As Image(Of Bgr, Byte) = Plain(New Bgr(60, 60, 60))
        frame.Draw(New Rectangle(0, 420, 640, 60), New Bgr(255, 255, 255), -1)
        Circles(frame, New Point(150, 80), 8, 12, 36, 32, New Bgr(220, 150, 100))
        Circles(frame, New Point(294, 188), 1, 1, 36, 32, New Bgr(30, 30, 220))
        UseFrame(frame)
        Dim run As AddInHost = VisionRun(("D1", 1))
        run.Maestro.SetGlobalVariableValue("g_VisionDeckLocation", "D1")
        run.Maestro.SetGlobalVariableValue("g_VisionLogToDatabase", False)
        Assert.Equal({"Tip Detection, Deck Location: D1"},
                     RunAnswering(run, "TipsForm", "btnNo", "VisionSetCurrentDeckLocationAndConsumable", "VisionTips", "VisionStoreTips", "VisionCheckIfOkToProceed", "VisionRelease"))
        Assert.Equal("True", run.Global_("g_ApplicationAborted"))
        Assert.Empty(run.Maestro.Errors)
    End Sub

    Private Shared ReadOnly Plate As New Bgr(200, 130, 110), Well As New Bgr(90, 60, 50)

    ''' <summary>Recognition of the group A2 B2 A3 B3 laid out as given (location, consumable, location type, stack), then whether each location may proceed.</summary>
    Private Shared Function RecognizeGroupA2(frame As Image(Of Bgr, Byte), deck() As (String, String, String, Integer)) As (Proceed As List(Of Boolean), Run As AddInHost)
        UseFrame(frame)
        Dim run As AddInHost = VisionRun(deck.Select(Function(d) (d.Item1, d.Item2, d.Item4)).ToArray())
        run.Maestro.SetGlobalVariableValue("g_NumberOfMajorSteps", 1)
        run.Maestro.SetGlobalVariableValue("g_StepName1", "Setup")
        run.Maestro.SetGlobalVariableValue("g_ApplicationName", "Vision")
        run.Maestro.SetGlobalVariableValue("g_DeckLayoutFolder", "vbtests-vision-" & Guid.NewGuid().ToString("N"))
        run.Maestro.SetGlobalVariableValue("g_MajorStep", 1)
        run.Maestro.SetGlobalVariableValue("g_VisionLogToDatabase", False)
        run.Run("InitializeDeckData")
        For Each d In deck
            run.Maestro.MacroParameterInputs = String.Join(",", d.Item1, d.Item2, d.Item3, d.Item4, False)
            run.Run("PopulateDeckLocation")
        Next
        run.Run("VisionRecA2", "VisionStoreRec")
        Dim proceed As New List(Of Boolean)
        For Each location As String In {"A2", "B2", "A3", "B3"}
            run.Maestro.SetGlobalVariableValue("g_VisionDeckLocation", location)
            run.Run("VisionOKToProceed_CheckSingleLocation")
            proceed.Add(CBool(run.Global_("g_VisionOKToProceed_SingleLocation")))
        Next
        Assert.Empty(run.Maestro.Errors)
        Return (proceed, run)
    End Function

    <Fact>
    Public Sub RecognitionFlagsTheWrongLocationOfItsGroupOnly()
        ' the camera sees the group turned a half turn: image upper left a 96 plate (B3), lower left a 384 plate (A3),
        ' upper right empty deck (B2), lower right a tip box (A2)
        Dim frame As Image(Of Bgr, Byte) = Plain(New Bgr(80, 80, 80))
        frame.Draw(New Rectangle(0, 0, 330, 250), plate, -1)
        Circles(frame, New Point(30, 30), 6, 9, 32, 19, Well)
        frame.Draw(New Rectangle(0, 230, 330, 250), Plate, -1)
        Circles(frame, New Point(25, 265), 10, 14, 20, 13, Well)
        frame.Draw(New Rectangle(310, 230, 330, 250), Plate, -1)
        Circles(frame, New Point(350, 270), 6, 8, 36, 30, Well)
        ' B2 should hold a 384 plate
        Dim result = RecognizeGroupA2(frame, {("A2", "Vision Test Tips", "PlateLocator", 1), ("B2", "Vision Test 384", "PlateLocator", 1),
                                              ("A3", "Vision Test 384", "PlateLocator", 1), ("B3", "Vision Test Plate", "PlateLocator", 1)})
        Assert.Equal({True, False, True, True}, result.Proceed)
        Assert.Equal(False, result.Run.Global_("g_VisionSingleLocation_HasRiser"))
    End Sub

    <Fact>
    Public Sub RecognitionReadsPlatesByTheFamilyOfTheirLocationType()
        ' raised nearer the camera, wells look larger: one plate on a CPAC insert (B3, image upper left) reads as a stack
        ' of three, three plates on a magnet (A3, image lower left) as four; B2 and A2 hold nothing
        Dim frame As Image(Of Bgr, Byte) = Plain(New Bgr(80, 80, 80))
        frame.Draw(New Rectangle(0, 0, 330, 250), Plate, -1)
        Circles(frame, New Point(30, 30), 6, 8, 36, 25, Well)
        frame.Draw(New Rectangle(0, 230, 330, 250), Plate, -1)
        Circles(frame, New Point(30, 265), 6, 8, 36, 29, Well)
        Assert.Equal({True, True, True, True}, RecognizeGroupA2(frame, {("B3", "Vision Test Plate", "CPAC_Microplate96", 1), ("A3", "Vision Test Plate", "Magnet", 3)}).Proceed)
    End Sub

    <Fact>
    Public Sub HeightMismatchIsShownAndTheOperatorGoesOnAndLightingIsAveraged()
        ' the edge of a 384 stack 428 px from the plate's reference edge: two plates, where the layout says three
        Dim frame As Image(Of Bgr, Byte) = Plain(Deck)
        frame.Draw(New Rectangle(105, 90, 428, 250), Hole, -1)
        UseFrame(frame)
        Dim run As AddInHost = VisionRun(("C4", 3), ("C2", 2))
        run.Maestro.SetGlobalVariableValue("g_VisionDeckLocation", "C4")
        run.Maestro.SetGlobalVariableValue("g_VisionLogToDatabase", False)
        Assert.Equal({"Height, Deck Location: C4"},
                     RunAnswering(run, "HeightForm", "btnYes", "VisionSetCurrentDeckLocationAndConsumable", "VisionHeight", "VisionStoreHeight", "VisionCheckIfOkToProceed"))
        Assert.Equal("False", run.Global_("g_ApplicationAborted"))
        ' a later matching height (C2 holds two) is logged without the earlier error
        LogToDatabase(run)
        run.Maestro.SetGlobalVariableValue("g_VisionDeckLocation", "C2")
        run.Run("VisionSetCurrentDeckLocationAndConsumable", "VisionHeight", "VisionStoreHeight")
        Assert.Equal(("2,2", False), Logged("Height", "C2"))
        ' a stack so far right that its one edge lies in the border strip: the edges are not found, and that is shown
        frame = Plain(Deck)
        frame.Draw(New Rectangle(570, 0, 70, 480), Hole, -1)
        UseFrame(frame)
        Dim messages As New List(Of String)
        RunOnUi(Sub()
                    Using script As New DialogScript
                        script.Answer("MessageBoxForm", Sub(m)
                                                            messages.Add(MessageText(m))
                                                            m.Close()
                                                        End Sub)
                        run.Run("VisionHeight")
                        Assert.Equal(0, script.Pending)
                    End Using
                End Sub)
        Assert.Contains("edges not found", Assert.Single(messages))

        ' a first reading is taken as it is, a later one is averaged with the stored one
        UseFrame(Plain(New Bgr(60, 120, 180)))
        run.Maestro.MacroParameterInputs = "C4"
        run.Maestro.SetGlobalVariableValue("g_VisionLighting_C4", "0,0,0")
        run.Run("VisionDoLightingEval")
        Assert.Equal("60,120,180", run.Global_("g_VisionLighting_C4"))
        Assert.Contains("UL:60,120,180", CStr(run.Global_("g_VisionLighting_C4Quads")).Replace(" ", ""))
        run.Maestro.SetGlobalVariableValue("g_VisionLighting_C4", "80,140,200")
        run.Run("VisionDoLightingEval", "VisionRelease")
        Assert.Equal("70,130,190", run.Global_("g_VisionLighting_C4"))
        Assert.Empty(run.Maestro.Errors)
    End Sub

    ''' <summary>A 96 plate seen from the camera, its corner in the image's upper left (the deck's lower right) cut or not.</summary>
    Private Shared Function Plate96(cutCorner As Boolean) As Image(Of Bgr, Byte)
        Dim bitmap As New Bitmap(640, 480)
        Using g As Graphics = Graphics.FromImage(bitmap)
            g.Clear(Color.FromArgb(110, 110, 110))
            Dim outline() As Point = If(cutCorner, {New Point(105, 114), New Point(144, 75), New Point(580, 75), New Point(580, 370), New Point(105, 370)},
                                        {New Point(105, 75), New Point(580, 75), New Point(580, 370), New Point(105, 370)})
            g.FillPolygon(New SolidBrush(Color.FromArgb(220, 220, 220)), outline)
            For r As Integer = 0 To 7
                For c As Integer = 0 To 11
                    g.FillRectangle(New SolidBrush(Color.FromArgb(40, 40, 40)), 150 + c * 32, 110 + r * 32, 21, 21)
                Next
            Next
        End Using
        Return New Image(Of Bgr, Byte)(bitmap)
    End Function

    <Fact>
    Public Sub WrongNotchIsShownAndTheOperatorStopsTheRun()
        Dim run As AddInHost = VisionRun({("A2", "Vision Test Plate", 1)})
        run.Maestro.SetGlobalVariableValue("g_VisionDeckLocation", "A2")
        run.Maestro.SetGlobalVariableValue("g_VisionLogToDatabase", False)
        UseFrame(Plate96(True))
        run.Run("VisionSetCurrentDeckLocationAndConsumable", "VisionNotchOn96", "VisionStoreNotch")
        UseFrame(Plate96(False))
        Assert.Single(RunAnswering(run, "Notch96Form", "btnNo", "VisionNotchOn96", "VisionStoreNotch", "VisionCheckIfOkToProceed", "VisionRelease"))
        Assert.Equal("True", run.Global_("g_ApplicationAborted"))
        Assert.Empty(run.Maestro.Errors)
    End Sub
End Class
