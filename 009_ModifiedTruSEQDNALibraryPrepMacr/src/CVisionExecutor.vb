' Wraps several deck vision checks behind one object: recognition of four deck quadrants, tip
' detection, notch orientation, 384-plate stack height and sunken-deck stack heights. All of them
' share one camera capture, one brightness value and one result record (_rr). Call init first,
' then a detection method, then the matching store method. The store method reads that detector's
' diagnose data and the shared result fields, wraps them in a CVisionFeature, adds it to the
' caller's collection and can also write it to the database. The Diagnose methods take such a
' feature back and show it in a modal form over the Maestro host window, and Release frees the
' detectors and the capture.
Imports DeckConfirmation
Imports DeckConfirmation.StaticClass
Imports Emgu.CV


Public Class CVisionExecutor
    ''' <summary>
    ''' These two strings open every notch message. StoreNotch also searches for the
    ''' wrong-orientation text to flag a failure, so editing either one changes both the display and
    ''' the pass/fail test.
    ''' </summary>
    Private Const CORRECT_NOTCH_ORIENTATION As String = "Correct orientation:"
    Private Const WRONG_NOTCH_ORIENTATION As String = "Wrong orientation:"
    ''' <summary>
    ''' These values must stay equal to EnumNotchVals (lr=0, ur=1, ll=2, ul=3). ConvertNotchString
    ''' produces them, and the NotchDetect methods compare the enum name of the detector's result
    ''' with the caller's notch string.
    ''' </summary>
    Private Const NOTCH_LOWERRIGHT = 0
    Private Const NOTCH_UPPERRIGHT = 1
    Private Const NOTCH_LOWERLEFT = 2
    Private Const NOTCH_UPPERLEFT = 3
    ''' <summary>
    ''' A reservoir whose Height is at or above this value uses the tall detector variant. For
    ''' example, Height 25 selects RESERVOIR_4TALL and Height 24 selects RESERVOIR_4.
    ''' </summary>
    Private Const MIN_HEIGHT_OF_TALL_RESERVOIR = 25

    ''' <summary>
    ''' Supplies the expected stacked-consumable counts per deck location and the host window that
    ''' owns the diagnose dialogs.
    ''' </summary>
    Public _maestro As MileVia.VSTA.MaestroMacroHost.Application

    Dim _valueClass As ValueClass
    Dim _lightingEval As New LightingEvaluation

    ''' <summary>
    ''' Rebuilt on every RecF call from that call's location types, stack counts and lid flags. RecF
    ''' also reads the location types back from it when adjusting the stacked-plate codes.
    ''' </summary>
    Dim _rfDD As RecFourDeckDetails
    Dim _rf As New RecFour
    Dim _td As New TipDetection
    ''' <summary>
    ''' Shared result record. RecF, CalcHeight and SunkenDeck each write its errors flags, and
    ''' storeRec, storeHeight and storeDiagnoseSunkenDeck read them, so a store call reflects
    ''' whichever of those checks ran last.
    ''' </summary>
    Dim _rr As New RecResult
    Dim _ph As New Plate384Height
    Dim _nd As New Notch
    Dim _sd As New SunkenDeck

    Dim _heightOf384 As Integer
    ''' <summary>
    ''' Replaced by the array that _sd.Run returns. Only indices 0 to 3 are compared and stored.
    ''' </summary>
    Dim _heightOfSunkenDeck(4) As Integer
    ''' <summary>
    ''' Holds the message built by NotchMsg. It stays Nothing until a NotchDetect method has run,
    ''' and StoreNotch reads it.
    ''' </summary>
    Dim _notchResult As String
    ''' <summary>
    ''' Set by TipDetect whenever the tip detector returns a nonzero code. storeTips passes it on as
    ''' the feature's error flag.
    ''' </summary>
    Dim _visionErrorInTipDetection As Boolean

    Private _brightness As Integer
    ''' <summary>
    ''' Stays Nothing in simulation mode and is passed as is to every detector Run and to the
    ''' lighting evaluation.
    ''' </summary>
    Private _capture As Capture

    ''' <summary>
    ''' The member names are the same two-letter strings the callers pass as expectedNotch, so
    ''' ToString on a converted result can be compared with them directly.
    ''' </summary>
    Private Enum EnumNotchVals
        lr = 0
        ur
        ll
        ul
    End Enum

    ''' <summary>
    ''' Must run before any other member. It creates the shared settings object, hands it to every
    ''' detector, and allocates the errors array that the checks write into.
    ''' </summary>
    Public Sub init(ByVal simMode As Boolean, ByVal maestro As Maestro)

        _valueClass = New ValueClass
        _valueClass.DiagnosticInputFromFiles = False
        _valueClass.DiagnosticInputToFiles = False
        _valueClass.DiagnosticShowDisplays = False
        ' Diagnostic input and output files and displays are all switched off here, so this folder
        ' only matters if those flags are turned on.
        _valueClass.DiagnosticFileFolder = "C:\\Vision_Bitmaps\\" 'must change also in VisionLib.c

        _lightingEval.Init(_valueClass)

        _rf.Init(_valueClass)
        _td.Init(_valueClass)
        _ph.Init(_valueClass)
        _nd.Init(_valueClass)
        _sd.init(_valueClass)

        ' New Boolean(4) creates five slots, indices 0 to 4. The checks use indices 0 to 3, one
        ' per quadrant.
        _rr.errors = New Boolean(4) {}

        _visionErrorInTipDetection = False

        ' No camera is opened in simulation mode, so the detectors receive a Nothing capture.
        If Not simMode Then
            _capture = New Capture()
        End If

        _maestro = maestro

    End Sub
    ''' <summary>
    ''' Write-only. Every detector Run reads _brightness, which stays 0 until this property is set.
    ''' </summary>
    Public WriteOnly Property Brightness() As Integer

        Set(ByVal value As Integer)
            _brightness = value
        End Set

    End Property
    ''' <summary>
    ''' Recognises the consumables in four quadrants and fills _rr with the actual names, the
    ''' expected names and one mismatch flag per quadrant. locationType, numConsumables and hasLid
    ''' are indexed ul, ll, ur, lr (0 to 3). The detector's result array runs the other way: 0=lr,
    ''' 1=ur, 2=ll, 3=ul.
    ''' </summary>
    Public Sub RecF(ByRef ulExpected As CConsumable, ByRef llExpected As CConsumable, _
                    ByRef urExpected As CConsumable, ByRef lrExpected As CConsumable, _
                    ByVal locationType() As String, ByVal numConsumables() As Integer, ByVal hasLid() As Boolean)

        Dim rfResults As Double()
        Dim m As Integer
        Dim n As Integer

        Dim expectedUlId As Double = -1
        Dim expectedLlId As Double = -1
        Dim expectedUrId As Double = -1
        Dim expectedLrId As Double = -1

        Dim expectedUlColor As String = String.Empty
        Dim expectedLlColor As String = String.Empty
        Dim expectedUrColor As String = String.Empty
        Dim expectedLrColor As String = String.Empty

        Dim ul As String
        Dim ll As String
        Dim ur As String
        Dim lr As String

        ' An expected consumable of Nothing yields id -1 and an empty color for that quadrant.
        EstablishExpConsIdAndColor(ulExpected, expectedUlId, expectedUlColor)
        EstablishExpConsIdAndColor(llExpected, expectedLlId, expectedLlColor)
        EstablishExpConsIdAndColor(urExpected, expectedUrId, expectedUrColor)
        EstablishExpConsIdAndColor(lrExpected, expectedLrId, expectedLrColor)

        ' The argument order lr, ur, ll, ul matches the order of the detector's result array.
        _rf.SetExpectedData(expectedLrId, expectedUrId, expectedLlId, expectedUlId, expectedLrColor, _
                            expectedUrColor, expectedLlColor, expectedUlColor)

        _rfDD = New RecFourDeckDetails(locationType, numConsumables, hasLid)
        rfResults = _rf.Run(True, _brightness, _capture, _rfDD)

        For m = 0 To 3
            ' Results from 1.1 to 1.4 read as stacks of 96 plates. The reading is lowered by 0.2
            ' on a CPAC_Microplate and by 0.1 on any type but PlateLocator, and rounded to the
            ' one-decimal code. For example, 1.3 on a CPAC_Microplate becomes 1.1, which Consumable
            ' reads as "Plate 96".
            If rfResults(m) >= 1.1 And rfResults(m) <= 1.4 Then
                ' Converts a result index into a locationType index (n = 3 - m), because the two
                ' arrays run in opposite quadrant order. For example, result 0 (lower right) reads
                ' locationType(3).
                If m = 0 Then
                    n = 3
                ElseIf m = 1 Then
                    n = 2
                ElseIf m = 2 Then
                    n = 1
                ElseIf m = 3 Then
                    n = 0
                End If
                If _rfDD.LocationType(n) = "CPAC_Microplate" Then
                    rfResults(m) = Math.Round(rfResults(m) - 0.2, 1)
                ElseIf _rfDD.LocationType(n) <> "PlateLocator" Then
                    rfResults(m) = Math.Round(rfResults(m) - 0.1, 1)
                End If
            End If
        Next

        ' Each quadrant takes its name from the reversed result index. For example, rfResults(3)
        ' gives the upper-left name.
        ul = Consumable(rfResults(3))
        ll = Consumable(rfResults(2))
        ur = Consumable(rfResults(1))
        lr = Consumable(rfResults(0))

        ' A quadrant with no expected consumable gets an empty actual name. ExpectedAndActualMatch
        ' then compares an empty string with an empty string, so that quadrant never raises an
        ' error.
        If ulExpected Is Nothing Then ul = String.Empty
        If llExpected Is Nothing Then ll = String.Empty
        If urExpected Is Nothing Then ur = String.Empty
        If lrExpected Is Nothing Then lr = String.Empty

        _rr.ulActual = ul
        _rr.llActual = ll
        _rr.urActual = ur
        _rr.lrActual = lr

        _rr.ulExpected = String.Empty
        _rr.llExpected = String.Empty
        _rr.urExpected = String.Empty
        _rr.lrExpected = String.Empty

        If ulExpected IsNot Nothing Then _rr.ulExpected = ulExpected.Name
        If llExpected IsNot Nothing Then _rr.llExpected = llExpected.Name
        If urExpected IsNot Nothing Then _rr.urExpected = urExpected.Name
        If lrExpected IsNot Nothing Then _rr.lrExpected = lrExpected.Name

        ' The error flags use the caller's order (0=ul, 1=ll, 2=ur, 3=lr), not the order of the
        ' result array. They are reset here so flags from an earlier check do not carry over.
        _rr.errors(0) = False
        _rr.errors(1) = False
        _rr.errors(2) = False
        _rr.errors(3) = False

        'The following tests verify the consumables put in the list actually match what Vision sees.
        'Therefore, they don't take into consideration if more consumables are needed to fill the deck.
        If Not ExpectedAndActualMatch(ulExpected, ul, numConsumables(0)) Then
            _rr.errors(0) = True
        End If
        If Not ExpectedAndActualMatch(llExpected, ll, numConsumables(1)) Then
            _rr.errors(1) = True
        End If
        If Not ExpectedAndActualMatch(urExpected, ur, numConsumables(2)) Then
            _rr.errors(2) = True
        End If
        If Not ExpectedAndActualMatch(lrExpected, lr, numConsumables(3)) Then
            _rr.errors(3) = True
        End If

    End Sub

    ''' <summary>
    ''' Turns an expected consumable into the numeric id and color handed to the recognition
    ''' detector. The id stays -1 for Nothing, for an unlisted category, or for a density the
    ''' branches do not cover, such as a 24-density plate. The color is copied for any non-Nothing
    ''' consumable.
    ''' </summary>
    Private Sub EstablishExpConsIdAndColor(ByRef expCons As CConsumable, ByRef expId As Double, ByRef expColor As String)
        expId = -1
        expColor = String.Empty

        If expCons IsNot Nothing Then
            If expCons.Category = "Tip Box" Then
                expId = TIPBOX
            ElseIf expCons.Category = "SPE Plate" Or expCons.Category = "Collection Plate" Or expCons.Category = "SBS Plate" Then
                If expCons.Density = 384 Then
                    expId = PLATE_384 'from static class of Deck Confirmation to be able to compare it with results from vision calls.
                ElseIf expCons.Density = 96 Then
                    expId = PLATE_96
                End If
            ElseIf expCons.Category = "Reservoir" Then
                If expCons.Density = 4 Then
                    expId = RESERVOIR_4
                ElseIf expCons.Density = 12 Then
                    expId = RESERVOIR_12
                ElseIf expCons.Density = 1 Then
                    expId = RESERVOIR_1
                End If
            ElseIf expCons.Category = "Deep Well" Then
                ' Any WellShape other than "Square" is treated as the circular deep-well type.
                If expCons.WellShape = "Square" Then
                    expId = PLATE_96DEEPWELL_SQUARE
                Else
                    expId = PLATE_96DEEPWELL_CIRCLE
                End If
            End If
            expColor = expCons.Color
        End If
    End Sub

    ''' <summary>
    ''' Builds a "Category Density" label from the expected consumable and compares it with the name
    ''' that Consumable produced. An expected consumable of Nothing, or one with an unlisted
    ''' category, gives an empty label, which matches only an empty actual value or the "As
    ''' Expected, No Consumable" result.
    ''' </summary>
    Private Function ExpectedAndActualMatch(ByRef expCons As CConsumable, ByVal actualVal As String, ByVal numConsumable As Integer) As Boolean
        Dim match As Boolean = False

        'This function verifies that the consumable put in the list actually matches what Vision sees.
        'Therefore, it doesn't take into consideration if more consumables are needed to fill the deck.
        'This is b/c right now there is no way to verify a particular consumable just from it's density.

        Dim expCategoryAndDensity As String = String.Empty
        If expCons IsNot Nothing Then
            If expCons.Category = "Tip Box" Then
                ' The density comes from the consumable's data. For example, a tip box of density
                ' 96 gives "Tip Box 96", which equals what Consumable returns for ids above 1.9
                ' and below 3.
                expCategoryAndDensity = "Tip Box " & expCons.Density.ToString
            ElseIf expCons.Category = "SPE Plate" Or expCons.Category = "Collection Plate" Or expCons.Category = "SBS Plate" Then
                expCategoryAndDensity = "Plate " & expCons.Density.ToString
            ElseIf expCons.Category = "Reservoir" Then
                expCategoryAndDensity = "Reservoir " & expCons.Density.ToString
            ElseIf expCons.Category = "Deep Well" Then
                expCategoryAndDensity = "Deep Well Plate " & expCons.Density.ToString
            End If
        End If

        ' This detector result counts as a match whatever was expected.
        If actualVal = "As Expected, No Consumable" Then
            match = True
        ElseIf expCategoryAndDensity = "Plate 96" Then
            If numConsumable > 1 Then
                If actualVal = numConsumable.ToString & " * Plate 96" Then
                    match = True
                End If
            Else
                If actualVal = "Plate 96" Then
                    match = True
                End If
            End If
        ElseIf actualVal = expCategoryAndDensity Then
            match = True
        End If

        ExpectedAndActualMatch = match
    End Function

    ''' <summary>
    ''' Runs tip detection and records only whether the detector reported a nonzero code. storeTips
    ''' reads that flag later.
    ''' </summary>
    Public Function TipDetect() As Integer

        Dim err As Integer

        err = _td.Run(True, _brightness, _capture)
        ' The flag is reset on every run, so it always describes the latest tip detection.
        _visionErrorInTipDetection = False ' flag to check if there is a vision error

        If err <> 0 Then
            _visionErrorInTipDetection = True
        End If

    End Function

    ''' <summary>
    ''' Runs the notch detector for a 96 plate, possibly stacked, and stores the correct or wrong
    ''' message in _notchResult. expectedNotch must be "ul", "ll", "ur" or "lr".
    ''' </summary>
    Public Sub NotchDetect_96(ByVal expectedNotch As String, ByVal numStackedConsumables As Integer)

        Dim notchResultStr As EnumNotchVals
        Dim notchResult As Integer

        ' The detector receives the expected corner as a number (lr=0 up to ul=3). Its returned
        ' integer is then read back as an EnumNotchVals.
        notchResult = _nd.Run(True, PLATE_96, ConvertNotchString(expectedNotch), _brightness, _capture, numStackedConsumables)

        notchResultStr = notchResult

        ' For example, a result of 1 becomes ur, so it passes only if expectedNotch is "ur". A
        ' result outside 0 to 3 converts to its digits, such as "-1", and never matches.
        If notchResultStr.ToString = expectedNotch Then
            NotchMsg(ConvertNotchString(expectedNotch), CORRECT_NOTCH_ORIENTATION)
        Else
            NotchMsg(ConvertNotchString(expectedNotch), WRONG_NOTCH_ORIENTATION)
        End If

    End Sub
    ''' <summary>
    ''' Same flow as NotchDetect_96, but for a single deep-well plate. The well shape picks the
    ''' square or the circular detector variant.
    ''' </summary>
    Public Sub NotchDetect_96DWP(ByVal expectedNotch As String, ByVal expCons As CConsumable)

        Dim notchResultStr As EnumNotchVals
        Dim notchResult As Integer = -1

        If expCons.WellShape = "Square" Then
            notchResult = _nd.Run(True, PLATE_96DEEPWELL_SQUARE, ConvertNotchString(expectedNotch), _brightness, _capture, 1)
        Else
            notchResult = _nd.Run(True, PLATE_96DEEPWELL_CIRCLE, ConvertNotchString(expectedNotch), _brightness, _capture, 1)
        End If

        notchResultStr = notchResult

        If notchResultStr.ToString = expectedNotch Then
            NotchMsg(ConvertNotchString(expectedNotch), CORRECT_NOTCH_ORIENTATION)
        Else
            NotchMsg(ConvertNotchString(expectedNotch), WRONG_NOTCH_ORIENTATION)
        End If

    End Sub
    Public Sub NotchDetect_384(ByVal expectedNotch As String, ByVal numStackedConsumables As Integer)

        Dim notchResultStr As EnumNotchVals
        Dim notchResult As Integer

        notchResult = _nd.Run(True, PLATE_384, ConvertNotchString(expectedNotch), _brightness, _capture, numStackedConsumables)

        notchResultStr = notchResult

        If notchResultStr.ToString = expectedNotch Then
            NotchMsg(ConvertNotchString(expectedNotch), CORRECT_NOTCH_ORIENTATION)
        Else
            NotchMsg(ConvertNotchString(expectedNotch), WRONG_NOTCH_ORIENTATION)
        End If

    End Sub
    ''' <summary>
    ''' Same flow for a single 4-well reservoir. The consumable's Height selects the tall or the
    ''' standard variant.
    ''' </summary>
    Public Sub NotchDetect_4Well(ByVal expectedNotch As String, ByVal expCons As CConsumable)

        Dim notchResultStr As EnumNotchVals
        Dim notchResult As Integer = -1

        If expCons.Height >= MIN_HEIGHT_OF_TALL_RESERVOIR Then
            notchResult = _nd.Run(True, RESERVOIR_4TALL, ConvertNotchString(expectedNotch), _brightness, _capture, 1)
        Else
            notchResult = _nd.Run(True, RESERVOIR_4, ConvertNotchString(expectedNotch), _brightness, _capture, 1)
        End If

        notchResultStr = notchResult

        If notchResultStr.ToString = expectedNotch Then
            NotchMsg(ConvertNotchString(expectedNotch), CORRECT_NOTCH_ORIENTATION)
        Else
            NotchMsg(ConvertNotchString(expectedNotch), WRONG_NOTCH_ORIENTATION)
        End If

    End Sub
    ''' <summary>
    ''' Same flow for a single 12-well reservoir, with the tall or standard variant chosen by
    ''' Height.
    ''' </summary>
    Public Sub NotchDetect_12Well(ByVal expectedNotch As String, ByRef expCons As CConsumable)

        Dim notchResultStr As EnumNotchVals
        Dim notchResult As Integer = -1

        If expCons.Height >= MIN_HEIGHT_OF_TALL_RESERVOIR Then
            notchResult = _nd.Run(True, RESERVOIR_12TALL, ConvertNotchString(expectedNotch), _brightness, _capture, 1)
        Else
            notchResult = _nd.Run(True, RESERVOIR_12, ConvertNotchString(expectedNotch), _brightness, _capture, 1)
        End If

        notchResultStr = notchResult

        If notchResultStr.ToString = expectedNotch Then
            NotchMsg(ConvertNotchString(expectedNotch), CORRECT_NOTCH_ORIENTATION)
        Else
            NotchMsg(ConvertNotchString(expectedNotch), WRONG_NOTCH_ORIENTATION)
        End If

    End Sub
    ''' <summary>
    ''' Maps "ul", "ll", "ur" or "lr" to the NOTCH constants. Any other string gives -1, for which
    ''' NotchMsg adds no corner sentence.
    ''' </summary>
    Private Function ConvertNotchString(ByVal notchStr As String) As Integer
        Dim intNotch As Integer = -1

        If notchStr = "ul" Then
            intNotch = NOTCH_UPPERLEFT
        ElseIf notchStr = "ll" Then
            intNotch = NOTCH_LOWERLEFT
        ElseIf notchStr = "ur" Then
            intNotch = NOTCH_UPPERRIGHT
        ElseIf notchStr = "lr" Then
            intNotch = NOTCH_LOWERRIGHT
        End If

        Return intNotch
    End Function

    ''' <summary>
    ''' Builds the two-line notch message: the result header, a line break, then a corner sentence.
    ''' The sentence states where the notch is when correct and where it was expected when wrong.
    ''' For example, (NOTCH_UPPERLEFT, WRONG_NOTCH_ORIENTATION) gives "Wrong orientation:" followed
    ''' by "Notch expected in the upper left corner."
    ''' </summary>
    Public Sub NotchMsg(ByVal notchPos As Integer, _
                        ByVal result As String)
        Dim msg As String

        msg = result & vbCrLf
        If result = CORRECT_NOTCH_ORIENTATION Then
            If notchPos = NOTCH_UPPERLEFT Then
                msg = msg & "Notch in the upper left corner."
            ElseIf notchPos = NOTCH_LOWERLEFT Then
                msg = msg & "Notch in the lower left corner."
            ElseIf notchPos = NOTCH_UPPERRIGHT Then
                msg = msg & "Notch in the upper right corner."
            ElseIf notchPos = NOTCH_LOWERRIGHT Then
                msg = msg & "Notch in the lower right corner."
            End If
        Else
            If notchPos = NOTCH_UPPERLEFT Then
                msg = msg & "Notch expected in the upper left corner."
            ElseIf notchPos = NOTCH_LOWERLEFT Then
                msg = msg & "Notch expected in the lower left corner."
            ElseIf notchPos = NOTCH_UPPERRIGHT Then
                msg = msg & "Notch expected in the upper right corner."
            ElseIf notchPos = NOTCH_LOWERRIGHT Then
                msg = msg & "Notch expected in the lower right corner."
            End If
        End If

        ' Overwrites any earlier message, so StoreNotch always records the most recent notch
        ' check.
        _notchResult = msg

    End Sub
    ''' <summary>
    ''' Compares the measured 384-plate stack height with Maestro's stack count. A mismatch sets
    ''' errors(0) only, cleared first, and storeHeight reads that flag. Exceptions are shown to the user and not
    ''' rethrown, so _heightOf384 keeps its previous value.
    ''' </summary>
    Public Sub CalcHeight(ByVal deckLoc As String)

        ' ExpectedHeight is Maestro's stacked-consumable count for deckLoc, and the measured
        ' height is compared with it as a whole number. For example, a measured 2 against an
        ' expected 3 sets the flag.
        Dim ExpectedHeight As Integer
        _rr.errors(0) = False

        Try

            _heightOf384 = _ph.Run(True, _brightness, _capture)

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation(deckLoc)

            If _heightOf384 <> ExpectedHeight Then
                _rr.errors(0) = True
            End If

        Catch ex As Exception

            MsgBox("Error in CalcHeight(): " & ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Measures four stack heights in one view and compares each with Maestro's count at a fixed
    ''' location. For "A1" the locations are A0, B0, A1 and B1. For any other deckLoc they are C0,
    ''' D0, C1 and D1. The ul to lr parameters do not enter the comparison.
    ''' </summary>
    Public Sub SunkenDeck(ByVal deckLoc As String, ByRef ul As CConsumable, ByRef ll As CConsumable, ByRef ur As CConsumable, ByRef lr As CConsumable)

        Dim ExpectedHeight As Integer

        ' The detector's returned array replaces the field. storeDiagnoseSunkenDeck later records
        ' its first four values.
        _heightOfSunkenDeck = _sd.Run(True, _brightness, _capture)
        ' Clears flags 0 to 3 before comparing, so flags from an earlier recognition or height
        ' check do not leak into this result. The fifth slot is left as it was.
        Array.Clear(_rr.errors, 0, 4)

        If deckLoc = "A1" Then

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("A0")
            If _heightOfSunkenDeck(0) <> ExpectedHeight Then
                _rr.errors(0) = True
            End If

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("B0")
            If _heightOfSunkenDeck(1) <> ExpectedHeight Then
                _rr.errors(1) = True
            End If

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("A1")

            If _heightOfSunkenDeck(2) <> ExpectedHeight Then
                _rr.errors(2) = True
            End If

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("B1")
            If _heightOfSunkenDeck(3) <> ExpectedHeight Then
                _rr.errors(3) = True
            End If

        Else

            ' Every deckLoc other than "A1" takes this branch, including unexpected strings.
            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("C0")

            If _heightOfSunkenDeck(0) <> ExpectedHeight Then
                _rr.errors(0) = True
            End If

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("D0")

            If _heightOfSunkenDeck(1) <> ExpectedHeight Then
                _rr.errors(1) = True
            End If

            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("C1")

            If _heightOfSunkenDeck(2) <> ExpectedHeight Then
                _rr.errors(2) = True
            End If


            ExpectedHeight = _maestro.GetStackedConsumablesAtLocation("D1")
            If _heightOfSunkenDeck(3) <> ExpectedHeight Then
                _rr.errors(3) = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Releases every detector. The capture is disposed only if init opened one, which it does only
    ''' outside simulation mode.
    ''' </summary>
    Public Sub Release()

        _rf.Release()
        _td.Release()
        _ph.Release()
        _nd.Release()
        _sd.Release()

        If Not _capture Is Nothing Then
            _capture.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Decodes a detector result code into the display names that ExpectedAndActualMatch compares
    ''' against. Codes are tested for exact equality, which is why RecF rounds the adjusted stack
    ''' codes to one decimal. Any code outside the branches gives "Unknown".
    ''' </summary>
    Public Function Consumable(ByVal id As Double) As String

        If id = 0 Then
            Return "Empty"
        ElseIf id = 0.1 Then
            Return "Unexpected Consumable"
        ElseIf id = 0.2 Then
            Return "Missing Lid"
        ElseIf id = 0.3 Then
            Return "Unexpected Lid"
        ElseIf id = 0.4 Then
            Return "As Expected, No Consumable"
        ElseIf id >= 1 And id <= 1.4 Then
            If id = 1.2 Then
                Return "2 * Plate 96"
            ElseIf id = 1.3 Then
                Return "3 * Plate 96"
            ElseIf id = 1.4 Then
                Return "4 * Plate 96"
            Else
                Return "Plate 96"
            End If
        ElseIf id > 1.9 And id < 3 Then
            Return "Tip Box 96"
        ElseIf id > 2.9 And id < 4 Then
            Return "Plate 384"
        ElseIf id = 4.1 Then
            Return "Reservoir 1"
        ElseIf id = 4.4 Then
            Return "Reservoir 4"
        ElseIf id = 4.12 Then
            Return "Reservoir 12"
        ElseIf id = 5 Or id = 5.1 Then
            Return "Deep Well Plate 96"
        Else
            Return "Unknown"
        End If

    End Function


    ''' <summary>
    ''' Passes the fixed value 99 and the shared capture to the lighting evaluation. That evaluation
    ''' fills val and quadVals through the ByRef parameters.
    ''' </summary>
    Public Function VisionDoLightingEvaluation(ByRef val As String, ByRef quadVals As String) As String
        _lightingEval.ProcessLightingEvaluation(99, _capture, val, quadVals)

    End Function
    ''' <summary>
    ''' Forwards the brightness to the camera setup in StaticClass along with fixed settings. It
    ''' does not update the _brightness field used by the detector runs.
    ''' </summary>
    Public Sub SetupCameraProperties(ByVal brightness As Integer)
        StaticClass.SetupCameraProperties(brightness, 4, 0, 99, 2)
    End Sub

    ''' <summary>
    ''' Records the last SunkenDeck result. Call it after SunkenDeck, because it reads the
    ''' detector's diagnose data, the shared error flags and the stored heights.
    ''' </summary>
    Public Sub storeDiagnoseSunkenDeck(ByVal deckLocation As String, ByRef visionFeatureResults As Collection, ByVal logToDB As Boolean)

        Dim vfd As CVisionFeature
        Dim isVisionFeatureBad As Boolean = False
        Dim db As CVisionConnectDB = Nothing
        Dim expectedOrActualValues As String = String.Empty
        Dim errMsg As String = String.Empty
        Dim sdDiagnose As SunkenDeckDiagnose

        Try
            sdDiagnose = _sd.GetDiagnose()

            ' The database object is created even when logToDB is False. The Finally block closes
            ' it in both cases. Exceptions are not caught here, so they reach the caller after the
            ' close.
            db = New CVisionConnectDB

            ' The feature is marked bad if any of the four quadrant flags is set.
            If _rr.errors(0) = True Or _rr.errors(1) = True Or _rr.errors(2) = True Or _rr.errors(3) = True Then
                isVisionFeatureBad = True
            End If

            ' The four heights are joined with "|", for example "1|0|2|1". DiagnoseSunkenDeck
            ' splits this string again and uses it only if it has exactly four parts.
            expectedOrActualValues = _heightOfSunkenDeck(0).ToString & "|" & _heightOfSunkenDeck(1).ToString & "|" & _heightOfSunkenDeck(2).ToString & "|" & _heightOfSunkenDeck(3).ToString

            'All the different types of vision functions (All the toggle push buttons) sends their results into a collection.
            'The "V" part of MVP comes into play here. Changes to what is collected will probably occur in the next release
            'of the DC module. The idea is for the collection functionality to be extracted out of the DC module and be incorporated into the application itself.
            vfd = New CVisionFeature("SD", deckLocation, expectedOrActualValues, Nothing, isVisionFeatureBad, _
                                     sdDiagnose, sdDiagnose.userImage(0), sdDiagnose.userImage(1), _
                                     sdDiagnose.userImage(2), sdDiagnose.userImage(3))

            visionFeatureResults.Add(vfd)

            If logToDB = True Then
                ' A fresh GUID is used as the key for each logged row, so repeated stores of the
                ' same location produce separate rows.
                db.UpdateVisionDataTable(System.Guid.NewGuid.ToString, vfd, errMsg)
            End If

        Finally
            If Not db Is Nothing Then
                db.CloseSQLDBConn(errMsg)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Records the last RecF result. locValues is shown later by DiagnoseRec, which accepts it only
    ''' when it splits into exactly four "|"-separated parts.
    ''' </summary>
    Public Sub storeRec(ByVal deckLocation As String, ByVal locValues As String, ByRef visionFeatureResults As Collection, ByVal logToDB As Boolean)

        Dim vfd As CVisionFeature
        Dim isVisionFeatureBad As Boolean = False
        Dim db As CVisionConnectDB = Nothing
        Dim errMsg As String = String.Empty
        Dim recDiagnose As RecDiagnose

        Try
            recDiagnose = _rf.getDiagnose()
            db = New CVisionConnectDB

            If _rr.errors(0) = True Or _rr.errors(1) = True Or _rr.errors(2) = True Or _rr.errors(3) = True Then
                isVisionFeatureBad = True
            End If

            ' The result record is handed over through _rr.Copy, together with the recognition
            ' diagnose and its four user images.
            vfd = New CVisionFeature("Rec", deckLocation, locValues, _rr.Copy, isVisionFeatureBad, _
                                     recDiagnose, recDiagnose.userImage(0), recDiagnose.userImage(1), _
                                     recDiagnose.userImage(2), recDiagnose.userImage(3))

            visionFeatureResults.Add(vfd)
            If logToDB = True Then
                db.UpdateVisionDataTable(System.Guid.NewGuid.ToString, vfd, errMsg)
            End If

        Finally
            If Not db Is Nothing Then
                db.CloseSQLDBConn(errMsg)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Records the last notch check. It needs an earlier NotchDetect call, because it reads
    ''' _notchResult and the notch detector's diagnose data.
    ''' </summary>
    Public Sub StoreNotch(ByVal deckLocation As String, ByVal expectedNotch As String, ByRef visionFeatureResults As Collection, ByVal logToDB As Boolean)

        Dim vfd As CVisionFeature
        Dim isVisionFeatureBad As Boolean = False
        Dim db As CVisionConnectDB = Nothing
        Dim errMsg As String = String.Empty
        Dim notchDiagnose As NotchDiagnose

        Try
            notchDiagnose = _nd.getDiagnose()
            db = New CVisionConnectDB
            ' A notch failure is recognised only by the wrong-orientation header in the stored
            ' message.
            If _notchResult.Contains(WRONG_NOTCH_ORIENTATION) Then
                isVisionFeatureBad = True
            End If
            Dim uImage As Image(Of Emgu.CV.Structure.Bgr, Byte) = Nothing
            Dim lImage As Image(Of Emgu.CV.Structure.Bgr, Byte) = Nothing
            Dim rImage As Image(Of Emgu.CV.Structure.Bgr, Byte) = Nothing
            Dim orgImage As Image(Of Emgu.CV.Structure.Bgr, Byte) = Nothing

            ' When a second diagnose image exists, all four images are copied (3, 2, 1 and 0 into
            ' u, l, r and original). Otherwise only image 0 is copied into the first slot, and the
            ' other slots stay Nothing.
            If Not notchDiagnose.userImage(1) Is Nothing Then

                uImage = notchDiagnose.userImage(3).Copy()
                lImage = notchDiagnose.userImage(2).Copy()
                rImage = notchDiagnose.userImage(1).Copy()
                orgImage = notchDiagnose.userImage(0).Copy()

            Else

                uImage = notchDiagnose.userImage(0).Copy()

            End If

            vfd = New CVisionFeature("Notch", deckLocation, _notchResult, Nothing, isVisionFeatureBad, _
                                         notchDiagnose, uImage, lImage, rImage, orgImage)

            visionFeatureResults.Add(vfd)
            If logToDB = True Then
                db.UpdateVisionDataTable(System.Guid.NewGuid.ToString, vfd, errMsg)
            End If

        Finally
            If Not db Is Nothing Then
                db.CloseSQLDBConn(errMsg)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Records the last TipDetect run. Its bad flag comes from _visionErrorInTipDetection rather
    ''' than from the shared error flags.
    ''' </summary>
    Public Sub storeTips(ByVal deckLocation As String, ByVal expectedValues As String, ByRef visionFeatureResults As Collection, ByVal logToDB As Boolean)

        Dim vfd As CVisionFeature
        Dim isVisionFeatureBad As Boolean = False
        Dim db As CVisionConnectDB = Nothing
        Dim errMsg As String = String.Empty
        Dim tipDiagnose As TipDiagnose

        Try
            tipDiagnose = _td.GetDiagnose()

            db = New CVisionConnectDB

            Dim rgbImage As Image(Of Emgu.CV.Structure.Bgr, Byte) = tipDiagnose.rgbImage.Copy()
            vfd = New CVisionFeature("Tip", deckLocation, expectedValues, Nothing, _visionErrorInTipDetection, tipDiagnose, rgbImage)

            visionFeatureResults.Add(vfd)
            If logToDB = True Then
                db.UpdateVisionDataTable(System.Guid.NewGuid.ToString, vfd, errMsg)
            End If

        Finally
            If Not db Is Nothing Then
                db.CloseSQLDBConn(errMsg)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Records the last CalcHeight result. Only errors(0) decides the bad flag, which matches the
    ''' single flag CalcHeight sets.
    ''' </summary>
    Public Sub storeHeight(ByVal deckLocation As String, ByVal expectedValue As String, ByRef visionFeatureResults As Collection, ByVal logToDB As Boolean)

        Dim vfd As CVisionFeature
        Dim isVisionFeatureBad As Boolean = False
        Dim db As CVisionConnectDB = Nothing
        Dim errMsg As String = String.Empty
        Dim heightDiagnose As HeightDiagnose

        Try
            heightDiagnose = _ph.getDiagnose()

            db = New CVisionConnectDB

            If _rr.errors(0) = True Then
                isVisionFeatureBad = True
            End If
            Dim uImage As Image(Of Emgu.CV.Structure.Bgr, Byte) = heightDiagnose.userImage.Copy()

            ' The stored value is "expected,measured". For example, "3,2" means Maestro expects
            ' three plates and two were measured. The expected count is queried from Maestro again
            ' here, not reused from CalcHeight.
            vfd = New CVisionFeature("Height", deckLocation, _
                                     _maestro.GetStackedConsumablesAtLocation(deckLocation).ToString & "," & _heightOf384.ToString, _
                                     Nothing, isVisionFeatureBad, heightDiagnose, uImage)

            visionFeatureResults.Add(vfd)
            If logToDB = True Then
                db.UpdateVisionDataTable(System.Guid.NewGuid.ToString, vfd, errMsg)
            End If

        Finally
            If Not db Is Nothing Then
                db.CloseSQLDBConn(errMsg)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shows a stored height feature in a modal dialog owned by the Maestro host window. Assigning
    ''' vfd.Diagnose to a HeightDiagnose raises an error if the feature holds another diagnose type,
    ''' and the message box reports it.
    ''' </summary>
    Public Sub DiagnoseHeight(ByRef vfd As CVisionFeature)
        Dim heightForm As HeightForm = Nothing
        Dim heightDiagnose As HeightDiagnose

        Try
            heightDiagnose = vfd.Diagnose

            heightForm = New HeightForm
            heightForm.Text = "Height, Deck Location: " & vfd.DeckLocation
            heightForm.ShowHeightVF(vfd)
            heightForm.ShowDialog(_maestro.HostWindow)

        Catch ex As Exception
            MsgBox("Error in DiagnoseHeight()" & ex.Message)

        Finally
            heightForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows a stored recognition feature. Its values string must split on "|" into exactly four
    ''' parts; otherwise only a message box appears.
    ''' </summary>
    Public Sub DiagnoseRec(ByRef vfd As CVisionFeature)

        Dim form1 As Form1 = Nothing
        Dim recDiagnose As RecDiagnose

        Try
            Dim stringParams() As String = vfd.ExpectedOrActualValues.Split("|"c)

            If stringParams.Length = 4 Then

                recDiagnose = vfd.Diagnose

                form1 = New Form1
                form1.Text = "Recognition, Deck Location: " & vfd.DeckLocation
                form1.ShowRec(recDiagnose, vfd.RR, stringParams)
                form1.ShowDialog(_maestro.HostWindow)

            Else
                MsgBox("Unable to DiagnoseRec for deck location: " & vfd.DeckLocation)
            End If

        Catch ex As Exception

            MsgBox("Error in DiagnoseRec()" & ex.Message)

        Finally
            form1 = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Shows a stored tip feature, passing its error flag so the form can show the failure state.
    ''' </summary>
    Public Sub DiagnoseTip(ByRef vfd As CVisionFeature)

        Dim tipsForm As TipsForm = Nothing
        Dim tipDiagnose As TipDiagnose

        Try

            tipDiagnose = vfd.Diagnose

            tipsForm = New TipsForm
            tipsForm.Text = "Tip Detection, Deck Location: " & vfd.DeckLocation
            tipsForm.ShowTipVF(vfd, vfd.ErrorFlag)
            tipsForm.ShowDialog(_maestro.HostWindow)

        Catch ex As Exception

            MsgBox("Error in DiagnoseTip()" & ex.Message)

        Finally
            tipsForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Shows a notch feature in the 96-plate layout form. DiagnoseNotch is the same flow with the
    ''' general notch form.
    ''' </summary>
    Public Sub DiagnoseNotch_96(ByRef vfd As CVisionFeature)

        Dim notch96Form As Notch96Form = Nothing
        Dim notchDiagnose As NotchDiagnose

        Try
            notchDiagnose = vfd.Diagnose

            notch96Form = New DeckConfirmation.Notch96Form
            notch96Form.Text = "Notch Detection, Deck Location: " & vfd.DeckLocation
            notch96Form.ShowNotchVF(vfd)
            notch96Form.ShowDialog(_maestro.HostWindow)

        Catch ex As Exception
            MsgBox("Error in DiagnoseNotch_96()" & ex.Message)

        Finally
            notch96Form = Nothing
        End Try
    End Sub
    Public Sub DiagnoseNotch(ByRef vfd As CVisionFeature)

        Dim notchForm As NotchForm = Nothing
        Dim notchDiagnose As NotchDiagnose

        Try
            notchDiagnose = vfd.Diagnose

            notchForm = New DeckConfirmation.NotchForm
            notchForm.Text = "Notch Detection, Deck Location: " & vfd.DeckLocation
            notchForm.ShowNotchVF(vfd)
            notchForm.ShowDialog(_maestro.HostWindow)

        Catch ex As Exception
            MsgBox("Error in DiagnoseNotch()" & ex.Message)

        Finally
            notchForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the four stored heights from the feature's values string. If the string does not
    ''' split into four parts, the dialog shows zeros. A part that is not a number makes
    ''' Convert.ToInt32 throw, which the message box reports.
    ''' </summary>
    Public Sub DiagnoseSunkenDeck(ByRef vfd As CVisionFeature)

        Dim sunkenDeckForm As SunkenDeckForm = Nothing
        Dim sunkenDeckDiagnose As SunkenDeckDiagnose

        Try
            Dim sunkenDeckPos(3) As Integer
            sunkenDeckPos(0) = 0
            sunkenDeckPos(1) = 0
            sunkenDeckPos(2) = 0
            sunkenDeckPos(3) = 0

            Dim values() As String = vfd.ExpectedOrActualValues.Split("|"c)

            If values.Length = 4 Then
                sunkenDeckPos(0) = Convert.ToInt32(values(0))
                sunkenDeckPos(1) = Convert.ToInt32(values(1))
                sunkenDeckPos(2) = Convert.ToInt32(values(2))
                sunkenDeckPos(3) = Convert.ToInt32(values(3))
            End If

            ' As in the other Diagnose methods, a diagnose of another type fails this conversion,
            ' and the Catch block reports it.
            sunkenDeckDiagnose = vfd.Diagnose

            sunkenDeckForm = New SunkenDeckForm

            'Message parameters
            sunkenDeckForm.Text = "Sunken Deck, Deck Location: " & vfd.DeckLocation
            sunkenDeckForm.ShowSunkenDeck(sunkenDeckDiagnose, sunkenDeckPos)
            sunkenDeckForm.ShowDialog(_maestro.HostWindow)
        Catch ex As Exception

            MsgBox("Error in DiagnoseSunkenDeck()" & ex.Message)

        Finally
            sunkenDeckForm = Nothing
        End Try

    End Sub

End Class
