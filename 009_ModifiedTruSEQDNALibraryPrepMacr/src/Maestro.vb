' Supplies the macros a host liquid-handling method calls by name during a library-prep run: deck
' layout editing, operator dialogs, workbook reading, sample and barcode-index lookup, vision
' checks and reserved tip-box selection. Inputs arrive through host parameter, global and local
' variables or the comma-separated MacroParameterInputs string. Results go back through
' SetGlobalVariableValue and SetLocalVariableValue, and g_ApplicationAborted flags a stop. Most
' macros keep state in fields between calls, so order matters: InitializeDeckData comes before the
' deck-population and vision macros, VisionInit and then VisionSetCurrentLayoutName come before
' the per-location vision checks, and a workbook is read before the sample lookups, which load it
' on demand when it is missing.
Imports MileVia.VSTA.MaestroMacroHost
Imports System.Web
Imports MileVia.Shared.Consumables
Imports System.Threading
Imports System.Globalization
Imports DeckConfirmation
Imports System.Drawing
Imports System.Windows.Forms

<Microsoft.VisualStudio.Tools.Applications.Contract.EntryPointAttribute(0)> _
Public NotInheritable Class Maestro
    Inherits MileVia.VSTA.MaestroMacroHost.Application
    '==========================================================================================
    ' global variables
    '==========================================================================================
    '1)MastersConsumablesList is a list of consumables stored in the Maestro Consumable Databse
    '2)I need an instance of the Maestro ConsumablesAPI object so that I can invoke the APIs initial,
    'Get_All_Consumables
    '3)DeckLayoutList is a listof deck layout
    '4)PlatformType is an enumerator to define different types of platform available
    Private m_MasterConsumablesList() As MileVia.Shared.Consumables.clsConsumable
    ''' <summary>
    ''' Created on demand by UpdateDeckLayout, PopulateMaestroDeckForStep and GetDeckInfo to fill
    ''' m_MasterConsumablesList. UpdateDeckLayout recreates it and reloads the list on every call;
    ''' the other two do so only when the object or the list is still Nothing.
    ''' </summary>
    Private consumablesAPI As clsConsumablesAPI
    ''' <summary>
    ''' Holds CDeckLayout snapshots, each a layout name plus a dictionary from deck ID to
    ''' deck-variable ID. SaveDeckLayout writes them and ResetDeckLayout replays them. The field
    ''' stays Nothing until the first save.
    ''' </summary>
    Private m_DeckLayoutList As ArrayList
    ''' <summary>
    ''' Selects the deck grid used by LookUpDeckNumberID: a ZEPHYR row holds 4 decks and a SCICLONE
    ''' row holds 5.
    ''' </summary>
    Public Enum PlatformType
        ZEPHYR = 0
        SCICLONE = 1
    End Enum

    ''' <summary>
    ''' Location kinds used in the deck plan. LookupLocationType parses them from their names,
    ''' ignoring case, and VisionLocationType groups them into families for the vision checks.
    ''' </summary>
    Public Enum eLocationType
        Unused = 0
        PlateLocator = 1
        RecessedPosition = 2
        CPAC_Microplate96 = 3
        CPAC_Microplate384 = 4
        CPAC_Reservoir = 5
        CPAC_Deepwell = 6
        CPAC_Unused = 7
        Magnet = 8
        MagnetWithSpacer = 9
        Shaker96 = 10
        Shaker384 = 11
        ShakerUnused = 12
        TipsWasteChute = 13
    End Enum

    ''' <summary>
    ''' Set to SCICLONE here and not changed elsewhere in this class. SaveDeckLayout reads it to
    ''' choose a 4-by-5 position grid instead of a 3-by-4 one.
    ''' </summary>
    Private m_PlatformType As PlatformType = PlatformType.SCICLONE
    '---------------------------------------------------------------------------------------------------
    ' global variables used by WORK Dialog form
    Private initialDialog As LEXdlg_Initial_dialog
    ''' <summary>
    ''' Shared by every work-dialog macro. The lower-pane update macros act on whichever dialog was
    ''' created last, including one shown on the permanent-display thread.
    ''' </summary>
    Private workDialog As LEXdlg_Work_dialog
    Private picturePresentationDialog As LEXdlg_Picture_presentation_dialog
    Private confirmationDialog As LEXdlg_Confirmation_dialog

    ''' <summary>
    ''' Background thread that runs the non-blocking display dialog. SYTATIA_ClosePermanentDisplay
    ''' aborts it, and SYTATIA_ShowPermanentDisplay replaces it.
    ''' </summary>
    Private permanentDisplayThread As Thread = Nothing


    ' global variable for release ID
    Private ReleaseID_String As String = "Release 2015-12-09a"

    '---------------------------------------------------------------------------------------------------
    ' global variables for spread sheet information
    Private m_PlateList As List(Of CPlateLayout)
    ''' <summary>
    ''' Rebuilt on every ReadExcelSpreadSheet call. Its PlateList is copied into m_PlateList only
    ''' when the operator did not cancel the read.
    ''' </summary>
    Private m_Plates As CPlates

    '--------------------------------------------------------------------------------------------------------------
    ' global varaibles for timer
    Private m_TimerThread As Thread
    ''' <summary>
    ''' Created on first use by UploadAppScreenToDB and kept for later calls.
    ''' </summary>
    Private m_CAppDBObj As CAppDBData
    ''' <summary>
    ''' Copy of g_TimerWait, taken when a countdown starts and again in SetWaitTimer. SetWaitTimer
    ''' joins the timer thread only when this is True.
    ''' </summary>
    Private m_WaitTimer As Boolean

    ' global variables for customized deck NGS dimension offsets
    '==============================================================
    Private m_IsSunkenDeckNGS As Boolean
    '---------------------------------------------------------------------------------------------------
    'variable to retrieve reagent index from a database
    Private m_NormalizationList As List(Of CNorm)
    '-----------------------------------------------------------------------------------------------------
    'variable for the new deck layout management
    Private m_DeckPopulation As CDeckPopulation

    '------------------------------------------------------------------------------------------------------
    ' Vision macros
    ' -------------
    ' global variable - in order to use Emgu CV
    ' - declare a variable for vision executor
    ' - declare a variable for deck locations
    ' - declare a variable for the consumables to be checked
    Private _vExec As CVisionExecutor
    ''' <summary>
    ''' The four deck IDs of the 2x2 block chosen by the last VisionRec* macro. The Get* helpers and
    ''' VisionStoreRec read indices 0 to 3, so VisionStoreRec must follow the VisionRec* call for
    ''' the same block.
    ''' </summary>
    Private _loc(4) As String
    Private _currentLayoutName As String
    Private _currentDeckLocation As String
    Private _currentExpectedNotch As String
    Private _currentExpectedColor As String
    Private _currentExpectedStackHeight As Integer
    ''' <summary>
    ''' Maps deck IDs to consumables for all 24 positions A0 to D5 of the current layout, with
    ''' Nothing where no deck variable is placed. VisionInit recreates it and
    ''' VisionSetCurrentLayoutName fills it.
    ''' </summary>
    Private _allDeckConsumablesDict As Dictionary(Of String, CConsumable)
    Private _currentConsumable As CConsumable
    Private _currentConsumableName As String
    Private _currentConsumableCategory As String
    Private _consumablesManager As CConsumablesManager
    ''' <summary>
    ''' Gains one CVisionFeature per VisionStore* call. VisionCheckIfOkToProceed and
    ''' VisionOKToProceed_CheckSingleLocation read it, and only VisionInit empties it.
    ''' </summary>
    Private _visionFeatureResults As Microsoft.VisualBasic.Collection
    Private _brightness As Integer

    '------------------------------------------------------------------------------------------------------
    ' variables for read excel spreadsheet
    '-------------------------------------------------------------------------------------------------------
    Private m_TitleString As String

    '--------------------------------------------------------------------------------------------------------------
    ' global variable for DNA barcode Index
    Private m_BarcodeIndex As CIndex
    ''' <summary>
    ''' Samples whose IndexID equals the current barcode counter. GetNextBarcodeIndexID fills it,
    ''' and GetSampleInfoForIndexLoopCounter reads it by l_SubIndex.
    ''' </summary>
    Private m_SampleListForThisIndex As List(Of CSample)
    ''' <summary>
    ''' Source well of the last sample matched by GetNextBarcodeIndexID.
    ''' GetSampleInfoForIndexLoopCounter uses it for the aspirate row and column of every sample in
    ''' the group.
    ''' </summary>
    Private m_SourceWellID As String

    ' ================================================================================================
    ' class level variable
    Private m_DeckInfoList As Dictionary(Of String, CDeckInfo)
    ''' <summary>
    ''' Deck ID picked by the last GetNextAvailableTipBoxLocation call. UpdateMaestroVariables reads
    ''' this field directly.
    ''' </summary>
    Private m_PickDeckID As String
    ''' <summary>
    ''' Tip-box position currently in use. It is Nothing before the first pick and after no reserved
    ''' position remains.
    ''' </summary>
    Private m_CurDeckInfo As CDeckInfo
    ''' <summary>
    ''' Taught coordinate recorded for A1 by GenerateDeckList. It is copied to positions whose
    ''' taught Z is 0, and ResetTipBoxObject does not clear it.
    ''' </summary>
    Private m_TaughtCoordinateOnColumn0 As CCoordinate
    Private m_MainLayout As String

    ''' <summary>
    ''' Turns a 1-based deck number into a row letter plus column by splitting the numbers into rows
    ''' of 4 (ZEPHYR) or 5 (SCICLONE). The column is deckNum Mod the row length, with 0 read as the
    ''' last column. On SCICLONE, 7 gives 7 Mod 5 = 2 in row B, so "B2"; 10 gives remainder 0, so
    ''' "B5"; 16 gives "D1". On ZEPHYR, 8 gives "B4", and any number above 8 falls in row C.
    ''' </summary>
    Public Function LookUpDeckNumberID(ByVal deckNum As Integer, ByVal myPlatForm As PlatformType) As String
        Dim r_deckID As String = String.Empty
        Dim NumberDecksPerRows As Integer = 5
        Dim colValue As Integer
        If myPlatForm = PlatformType.ZEPHYR Then
            NumberDecksPerRows = 4
        End If
        colValue = deckNum Mod NumberDecksPerRows
        If myPlatForm = PlatformType.ZEPHYR Then
            '---Zephyr DeckLayout
            If colValue = 0 Then
                colValue = 4
            End If
            If deckNum <= NumberDecksPerRows Then
                r_deckID = "A" + CStr(colValue)
            ElseIf deckNum <= 8 Then
                r_deckID = "B" + CStr(colValue)
            Else
                r_deckID = "C" + CStr(colValue)
            End If
        Else
            '--- Sciclone Deck layout
            If colValue = 0 Then
                colValue = 5
            End If
            If deckNum <= NumberDecksPerRows Then
                r_deckID = "A" + CStr(colValue)
            ElseIf deckNum <= 10 Then
                r_deckID = CStr(colValue)
                r_deckID = "B" + CStr(colValue)
            ElseIf deckNum <= 15 Then
                r_deckID = CStr(colValue)
                r_deckID = "C" + CStr(colValue)
            Else
                r_deckID = "D" + CStr(colValue)
            End If
        End If
        Return r_deckID
    End Function
#Region "Deck  Management"
    ''' <summary>
    ''' Reads the layout, consumable, plate name and deck ID from host parameters. A blank plate or
    ''' consumable name clears the deck position instead of placing anything, and an empty layout
    ''' name makes the macro do nothing.
    ''' </summary>
    Public Sub UpdateConsumableOnDeck()
        Dim layoutName As String
        Dim newConsumableName As String
        Dim deckID As String
        Dim plateName As String
        Try
            'set input parameters
            layoutName = GetParameterVariableValue("p_DeckLayout")
            newConsumableName = GetParameterVariableValue("p_NewConsumableName")
            plateName = GetParameterVariableValue("p_PlateName")
            deckID = GetParameterVariableValue("p_DeckID")
            'check to see if input parameters are valid
            If layoutName.Equals(String.Empty) Then
                Exit Sub
            End If
            ' Blank means empty after trimming, so a name of spaces also clears the position. The
            ' layout name is not trimmed and must be exactly empty to skip.
            If plateName.Trim.Equals(String.Empty) Or newConsumableName.Trim.Equals(String.Empty) Then
                RemoveDeckMaterialFromLayout(deckID, layoutName)
            Else
                ' deckID is a String here, so the string overload of UpdateDeckLayout runs without
                ' any deck-number conversion.
                UpdateDeckLayout(layoutName, newConsumableName, deckID, plateName)
            End If
        Catch ex As Exception
            ' Any exception while reading the parameters or updating the layout is reported under
            ' this macro's name with code -9999.
            RaiseErrorFromVSTA(-9999, "UpdateConsumableOnDeck", "Unable to update deck to use new consumable. Please check to make sure all input parameters are valid.")
        End Try
    End Sub
    ''' <summary>
    ''' Macro form of the removal: takes p_DeckLayout and p_DeckID and clears that position of the
    ''' named layout.
    ''' </summary>
    Public Sub RemoveDeckMaterialFromLayout()
        Dim deckID As String = String.Empty
        Dim deckLayoutName As String
        Dim thisPlatForm As PlatformType = PlatformType.SCICLONE


        deckLayoutName = GetParameterVariableValue("p_DeckLayout")
        deckID = GetParameterVariableValue("p_DeckID")
        RemoveDeckMaterialFromLayout(deckID, deckLayoutName)

    End Sub
    ''' <summary>
    ''' Private overload shared by the macro above and UpdateConsumableOnDeck. It forwards straight
    ''' to the host's RemoveDeckMaterial.
    ''' </summary>
    Private Sub RemoveDeckMaterialFromLayout(deckID As String, targetLayoutName As String)
        'remove deck material from the deck layout
        RemoveDeckMaterial(deckID, targetLayoutName)
    End Sub
    ''' <summary>
    ''' Restores a layout to the snapshot SaveDeckLayout stored under the same p_DeckLayout name by
    ''' placing each saved deck variable back at its deck ID. Positions absent from the snapshot are
    ''' left as they are.
    ''' </summary>
    Public Sub ResetDeckLayout()
        Dim targetLayoutName As String = String.Empty
        Dim layoutName As String = String.Empty
        Dim deckID As String = String.Empty
        Dim locationPrefix As String = "A"
        Dim consumableDeckVarID As String
        Dim plateName As String = String.Empty
        Dim myLayout As New CDeckLayout
        Dim myDictionary As New Dictionary(Of String, String)
        Dim cursor As IEnumerator
        plateName = "PlateName"
        '=========================================================
        'retrieve layout name from Maestro
        targetLayoutName = GetParameterVariableValue("p_DeckLayout")
        Try
            '=========================================================
            'scroll through the list to find the layout name with the same layout name as the targetlayoutName
            cursor = m_DeckLayoutList.GetEnumerator
            While cursor.MoveNext()
                myLayout = cursor.Current
                layoutName = myLayout.DeckLayoutName
                myDictionary = myLayout.DeckLayoutDictionary
                If targetLayoutName.Equals(layoutName) Then


                    For Each keyPair As KeyValuePair(Of String, String) In myDictionary
                        deckID = keyPair.Key
                        consumableDeckVarID = keyPair.Value
                        ' The plate name is rebuilt from the deck ID, so deck "B3" gets
                        ' "PlateNameB3". Plate names given before the reset are not restored.
                        plateName = "PlateName" + deckID
                        UpdateDeckLayout(layoutName, consumableDeckVarID, deckID, plateName)
                    Next
                    ' Only the first saved layout with a matching name is applied.
                    Exit While
                End If
            End While

        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "ResetDeckLayout", "Unable to reset deck layout for deck: " & targetLayoutName)
        End Try

    End Sub
    ''' <summary>
    ''' Records which deck variable sits at each position of the p_DeckLayout layout so that
    ''' ResetDeckLayout can restore it later. A name already saved is never overwritten, so the
    ''' first snapshot for a name is the one kept.
    ''' </summary>
    Public Sub SaveDeckLayout()
        Dim layoutName As String = String.Empty
        Dim consumableDeckVarID As String
        Dim deckID As String
        Dim indexRow As Integer
        Dim indexCol As Integer
        Dim plateName As String = String.Empty
        Dim TotalCol As Integer = 3
        Dim TotalRow As Integer = 4
        Dim locationPrefix As String = "A"
        Dim newLayout As New CDeckLayout
        Dim newDictionary As New Dictionary(Of String, String)

        '=========================================================
        'initial tip box special case
        layoutName = GetParameterVariableValue("p_DeckLayout")
        If DeckLayoutExist(layoutName) = True Then
            Exit Sub
        End If
        '----------------------------------------------------------------
        ' Zephyr vs Scilones reserved location
        '-------------------------------------------------------------------
        If m_PlatformType = PlatformType.SCICLONE Then
            TotalCol = 4
            TotalRow = 5
        End If
        For indexCol = 1 To TotalCol
            If indexCol = 1 Then
                locationPrefix = "A"
            ElseIf indexCol = 2 Then
                locationPrefix = "B"
            ElseIf indexCol = 3 Then
                locationPrefix = "C"
            ElseIf indexCol = 4 Then
                locationPrefix = "D"
            End If
            For indexRow = 1 To TotalRow
                'lookup deck position name first
                deckID = locationPrefix & CStr(indexRow)
                ' The host returns the deck variable placed at that position in the named layout,
                ' or an empty string when none is placed.
                consumableDeckVarID = GetDeckVarIDAtLocation(deckID, layoutName)
                ' Empty positions are left out of the dictionary, so a later reset has nothing to
                ' put back there.
                If consumableDeckVarID.Equals(String.Empty) = False Then
                    newDictionary.Add(deckID, consumableDeckVarID)
                End If
            Next
        Next
        newLayout.DeckLayoutName = layoutName
        newLayout.DeckLayoutDictionary = newDictionary
        If m_DeckLayoutList Is Nothing Then
            m_DeckLayoutList = New ArrayList
        End If
        ' The list is created on the first save, and each save appends one snapshot.
        m_DeckLayoutList.Add(newLayout)

    End Sub
    ''' <summary>
    ''' Integer overload. Converts a deck number to its ID on the SCICLONE grid (for example, 12
    ''' becomes "C2") and delegates to the string overload.
    ''' </summary>
    Private Sub UpdateDeckLayout(targetLayoutName As String, newConsumable As String, deckNumber As Integer, plateName As String)
        'convert deck number to location ID
        'get a platform information and read the consumable database only once
        Dim layoutDeckID As String
        Dim thisPlatForm As PlatformType = PlatformType.SCICLONE
        layoutDeckID = String.Empty
        layoutDeckID = LookUpDeckNumberID(deckNumber, thisPlatForm)
        UpdateDeckLayout(targetLayoutName, newConsumable, layoutDeckID, plateName)
    End Sub
    ''' <summary>
    ''' Replaces whatever is at deckID in the named layout with a copy of the database consumable
    ''' named newConsumable. The master list is reloaded, the old material removed, and a new host
    ''' consumable filled field by field before it is added under plateName. If the name is not in
    ''' the database, nothing changes and no error is raised.
    ''' </summary>
    Private Sub UpdateDeckLayout(targetLayoutName As String, newConsumable As String, deckID As String, plateName As String)
        Dim isDeckUpdated As Boolean
        Dim myConsumable As MileVia.VSTA.MaestroMacroHost.clsConsumable
        Dim myMaestroConsumable As MileVia.Shared.Consumables.clsConsumable
        Dim thisPlatForm As PlatformType
        Dim myHeight As Integer
        Try
            isDeckUpdated = False
            thisPlatForm = PlatformType.SCICLONE
            ' When this guard fails, error -9998 is raised, naming the layout and the consumable.
            If (targetLayoutName IsNot String.Empty) And (newConsumable IsNot String.Empty) And (deckID IsNot String.Empty) Then
                '==========================================
                ' get consumable from database
                consumablesAPI = New clsConsumablesAPI
                consumablesAPI.Get_All_Consumables(m_MasterConsumablesList)
                myMaestroConsumable = GetMasterConsumable(newConsumable)
                If Not (myMaestroConsumable Is Nothing) Then
                    '------------------------------------
                    'Delete a consumable on deck with a given DeckID
                    'for a given layout
                    RemoveDeckMaterial(deckID, targetLayoutName)
                    '------------------------------------
                    'add this consumable to deck
                    myConsumable = Me.NewConsumable()
                    myConsumable.ConsumableID = myMaestroConsumable.ConsumableID
                    myConsumable.BottomShape = myMaestroConsumable.BottomShape
                    myConsumable.Category = myMaestroConsumable.Category
                    myConsumable.ColumnOffset = myMaestroConsumable.ColumnOffset
                    myConsumable.ColumnPitch = myMaestroConsumable.ColumnPitch
                    myConsumable.Columns = myMaestroConsumable.Columns
                    myConsumable.ConsumableDescription = myMaestroConsumable.ConsumableDescription
                    myConsumable.ConsumableName = myMaestroConsumable.ConsumableName
                    myConsumable.Density = myMaestroConsumable.Density
                    myConsumable.Height = myMaestroConsumable.Height
                    myConsumable.InsideLength = myMaestroConsumable.InsideLength
                    myConsumable.InsideWidth = myMaestroConsumable.InsideWidth
                    myConsumable.Length = myMaestroConsumable.Length
                    myConsumable.Manufacturer = myMaestroConsumable.Manufacturer
                    myConsumable.RowOffset = myMaestroConsumable.RowOffset
                    myConsumable.RowPitch = myMaestroConsumable.RowPitch
                    myConsumable.Rows = myMaestroConsumable.Rows
                    myConsumable.T2StackingHeight = myMaestroConsumable.T2StackingHeight
                    myConsumable.T2StackingOffset = myMaestroConsumable.T2StackingOffset
                    myConsumable.TopHeight = myMaestroConsumable.TopHeight
                    myConsumable.TopLength = myMaestroConsumable.TopLength
                    myConsumable.TopWidth = myMaestroConsumable.TopWidth
                    myConsumable.WellsDepth = myMaestroConsumable.WellsDepth
                    myConsumable.WellsDiameter = myMaestroConsumable.WellsDiameter
                    myConsumable.WellShape = myMaestroConsumable.WellShape
                    myConsumable.Width = myMaestroConsumable.Width
                    'get NGS information
                    myHeight = CInt(CDec(myMaestroConsumable.dVdH))
                    ' dont need to get NGS
                    AddDeckMaterialToNamedLayout(deckID, myConsumable, plateName, targetLayoutName)
                    'reset an object
                    myConsumable = Nothing
                End If
            Else
                RaiseErrorFromVSTA(-9998, "UpdateDeckLayout", "Unable to find decklayout = " & targetLayoutName & "AND/OR consumable = " & newConsumable & " . Please check to make sure the consumable exists in the database")
            End If
        Catch ex As Exception
            ' When an inner exception exists, its full ToString text is reported; otherwise only
            ' the outer message is.
            If ex.InnerException IsNot Nothing Then
                RaiseErrorFromVSTA(-9999, "UpdateDeckLayout", "Unable to change decklayout. Error Message: " & ex.InnerException.ToString())
            Else
                RaiseErrorFromVSTA(-9999, "UpdateDeckLayout", "Unable to change decklayout. Error Message: " & ex.Message)
            End If

        End Try
    End Sub
    ''' <summary>
    ''' Exact, case-sensitive match of the layout name against the saved snapshots. Returns False
    ''' when nothing has been saved yet.
    ''' </summary>
    Private Function DeckLayoutExist(layoutName As String) As Boolean
        Dim isLayoutNameExist As Boolean = False
        Dim myLayout As CDeckLayout
        Dim cursor As IEnumerator
        If m_DeckLayoutList Is Nothing = False Then
            cursor = m_DeckLayoutList.GetEnumerator
            While cursor.MoveNext()
                myLayout = cursor.Current
                If myLayout.DeckLayoutName = layoutName Then
                    isLayoutNameExist = True
                    Exit While
                End If
            End While
        End If
        Return isLayoutNameExist
    End Function
    ''' <summary>
    ''' Linear scan of the loaded master list by exact name. When several entries share a name the
    ''' last one wins, and Nothing is returned when none match. The list must be loaded first,
    ''' because UBound on Nothing throws.
    ''' </summary>
    Public Function GetMasterConsumable(ByRef Name As String) As MileVia.Shared.Consumables.clsConsumable
        Dim Loop1 As Short
        Dim i As Short
        Dim deckMaterial As MileVia.Shared.Consumables.clsConsumable = Nothing

        i = 1
        For Loop1 = i To UBound(Me.m_MasterConsumablesList)
            If Me.m_MasterConsumablesList(Loop1).ConsumableName = Name Then
                deckMaterial = Me.m_MasterConsumablesList(Loop1)
            End If
        Next Loop1
        Return deckMaterial
    End Function
    ''' <summary>
    ''' Applies the deck plan stored for MajorStep in m_DeckPopulation to the named host layout.
    ''' Each planned position is cleared and, if it names a consumable, a database copy including
    ''' notch and color data is placed there with the planned name, description and stack count. The
    ''' master list is loaded only when it is not already in memory.
    ''' </summary>
    Public Sub PopulateMaestroDeckForStep(ByVal MajorStep As Integer, ByVal LayoutName As String)
        ' This is a temporary solution for adding consumables to the Maestro environment.
        ' It does not handle linked locations.
        ' Analysis(1 96 Well Block):
        ' Populate Maestro(so change has to be made in 
        ' deck layout in designer, in DeckController.vb, function PopulateMaestroDeck)

        'First read the desired info from the database.

        Dim deckPosition As MileVia.VSTA.MaestroMacroHost.clsConsumable
        Dim consumable As MileVia.Shared.Consumables.clsConsumable
        Dim item As KeyValuePair(Of Integer, CDeckLocation)

        ' The API object and the list persist across calls, so the database is queried again only
        ' when UpdateDeckLayout or a fresh session reloads it.
        If consumablesAPI Is Nothing Then
            consumablesAPI = New MileVia.Shared.Consumables.clsConsumablesAPI
        End If
        If (m_MasterConsumablesList Is Nothing) Then
            consumablesAPI.Get_All_Consumables(m_MasterConsumablesList)
        End If

        ' DeckList(MajorStep) must hold the plan built by PopulateDeckLocation for the same
        ' g_MajorStep value.
        For Each item In m_DeckPopulation.DeckList(MajorStep).DeckLayoutList
            ' D5 is the only planned position that is not cleared before being populated.
            If item.Value.DeckPosition <> "D5" Then
                RemoveDeckMaterial(item.Value.DeckPosition, LayoutName)
            End If
            If item.Value.ConsumableName <> String.Empty Then
                consumable = GetMasterConsumable(item.Value.ConsumableName)
                If Not (consumable Is Nothing) Then
                    ' Add the consumable to the Maestro Object.
                    deckPosition = NewConsumable()
                    ' Populate the Maestro Object

                    deckPosition.ConsumableID = consumable.ConsumableID
                    deckPosition.BottomShape = consumable.BottomShape
                    deckPosition.Category = consumable.Category
                    deckPosition.ColumnOffset = consumable.ColumnOffset
                    deckPosition.ColumnPitch = consumable.ColumnPitch
                    deckPosition.Columns = consumable.Columns
                    deckPosition.ConsumableDescription = consumable.ConsumableDescription
                    deckPosition.ConsumableName = consumable.ConsumableName
                    deckPosition.Density = consumable.Density
                    deckPosition.Height = consumable.Height
                    deckPosition.InsideLength = consumable.InsideLength
                    deckPosition.InsideWidth = consumable.InsideWidth
                    deckPosition.Length = consumable.Length
                    deckPosition.Manufacturer = consumable.Manufacturer
                    deckPosition.RowOffset = consumable.RowOffset
                    deckPosition.RowPitch = consumable.RowPitch
                    deckPosition.Rows = consumable.Rows
                    deckPosition.T2StackingHeight = consumable.T2StackingHeight
                    deckPosition.T2StackingOffset = consumable.T2StackingOffset
                    deckPosition.TopHeight = consumable.TopHeight
                    deckPosition.TopLength = consumable.TopLength
                    deckPosition.TopWidth = consumable.TopWidth
                    deckPosition.WellsDepth = consumable.WellsDepth
                    deckPosition.WellsDiameter = consumable.WellsDiameter
                    deckPosition.WellShape = consumable.WellShape
                    deckPosition.Width = consumable.Width

                    ' Populate the NGS Fields
                    deckPosition.Color = consumable.Color
                    deckPosition.NotchLL = consumable.NotchLL
                    deckPosition.NotchLR = consumable.NotchLR
                    deckPosition.NotchUL = consumable.NotchUL
                    deckPosition.NotchUR = consumable.NotchUR

                    ' Add the deckPosition Maestro Object to the Maestro Deck.
                    '-----------------------------------------------------------
                    ' define layout name
                    '-----------------------------------------------------------
                    AddDeckMaterialToNamedLayout(item.Value.DeckPosition, deckPosition, _
                       item.Value.MaestroConsumableName, LayoutName, _
                      item.Value.MaestroConsumableDescription, item.Value.NumberOfStackedConsumables)


                Else
                    ' An unknown consumable name stops the loop with an exception. Positions
                    ' handled earlier in the loop keep their new contents.
                    Throw New Exception("Consumable: " & item.Value.ConsumableName & " for deck position " & _
                    item.Value.DeckPosition & " does not exist in the Consumables Database.  " & _
                    "CDeckPopulation.AddConsumableToMajorStep")

                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Maps a location-type name to eLocationType ignoring case, so "magnet" and "MAGNET" both give
    ''' Magnet. Any other name raises error 1.
    ''' </summary>
    Public Function LookupLocationType(ByVal LocationType As String) As eLocationType
        Select Case LocationType.ToUpper
            Case "Unused".ToUpper : Return eLocationType.Unused
            Case "PlateLocator".ToUpper : Return eLocationType.PlateLocator
            Case "RecessedPosition".ToUpper : Return eLocationType.RecessedPosition
            Case "CPAC_Microplate96".ToUpper : Return eLocationType.CPAC_Microplate96
            Case "CPAC_Microplate384".ToUpper : Return eLocationType.CPAC_Microplate384
            Case "CPAC_Reservoir".ToUpper : Return eLocationType.CPAC_Reservoir
            Case "CPAC_Deepwell".ToUpper : Return eLocationType.CPAC_Deepwell
            Case "CPAC_Unused".ToUpper : Return eLocationType.CPAC_Unused
            Case "Magnet".ToUpper : Return eLocationType.Magnet
            Case "MagnetWithSpacer".ToUpper : Return eLocationType.MagnetWithSpacer
            Case "Shaker96".ToUpper : Return eLocationType.Shaker96
            Case "Shaker384".ToUpper : Return eLocationType.Shaker384
            Case "ShakerUnused".ToUpper : Return eLocationType.ShakerUnused
            Case "TipsWasteChute".ToUpper : Return eLocationType.TipsWasteChute
            Case Else : RaiseErrorFromVSTA(1, "LookupLocationType()", "LocationType '" & LocationType & "' is invalid.")
        End Select


    End Function
    ''' <summary>
    ''' Returns True only for the 24 IDs A0 to D5 under an exact comparison, so callers must
    ''' upper-case first. PopulateDeckLocation does this; otherwise "a2" would fail.
    ''' </summary>
    Public Function CheckLocation(ByVal Location As String) As Boolean
        Dim strSearch As String
        Dim Locations As String() = {"A0", "A1", "A2", "A3", "A4", "A5", _
            "B0", "B1", "B2", "B3", "B4", "B5", _
            "C0", "C1", "C2", "C3", "C4", "C5", _
            "D0", "D1", "D2", "D3", "D4", "D5"}
        Dim Retval As Boolean = False

        For Each strSearch In Locations
            If strSearch = Location Then Retval = True
        Next
        Return Retval
    End Function
#End Region

#Region "SYTATIA Dialog Windows Functions"


    '======================================================================================================================================
    '======================================================================================================================================
    Private Sub IH_Initialize()

    End Sub

    ''' <summary>
    ''' Shows the workbook path and the g_QUANTSEQ_* globals for operator review. These are the
    ''' current global values, so they reflect the workbook only after SYTATIA_ReadQUANTSEQWorkbook
    ''' has run. Cancel sets g_ApplicationAborted.
    ''' </summary>
    Public Sub SYTATIA_ShowDialogWorkbookSummary()
        ' preset standard dialog appearance parameters
        workDialog = New LEXdlg_Work_dialog(Me)
        ' Both buttons are shown, and a Cancel sets g_ApplicationAborted through
        ' CheckDialogResult.
        workDialog.ContinueButtonVisibility = True
        workDialog.CancelButtonVisibility = True
        workDialog.ContinueButtonText = "Continue"
        ' prepare text for background information about the instructions window
        '----------------------------------------------------------------------
        ' set path for readin of input file; will use common application data folder location
        '----------------------------------------------------------------------------
        Dim InputFileName As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), (CStr(GetGlobalVariableValue("g_ExcelWorkBook"))))).Replace("\", "\\")
        Dim LargerFontStart As String
        Dim LargerFontEnd As String
        Dim NormalFontStart As String
        ' LargerFontStart opens the RTF document with a colour table in which \cf1 is black and
        ' \cf2 is blue, and LargerFontEnd closes it. Each pane's content is wrapped between the
        ' two.
        LargerFontStart = "{\rtf1   {\colortbl;\red0\green0\blue0;\red0\green30\blue150;} \fs24 \line " ' top left aligned
        LargerFontEnd = "} " ' top left aligned
        ' The upper pane shows only this large centred heading.
        NormalFontStart = "{\pard \qc \b \fs50 \cf1 \qc Reading Workbook ...\par}" ' center aligned
        Dim InfoText As String = "{\b \fs20 Details from Workbook file:} " & _
        "\line \line {\pard" & _
        "\fs18" & _
        "\li1000 \ri1000 \cf2 \b " & InputFileName & " \par} " & _
        "\line "

        Dim ParameterDetails As String = "{\b \fs20 \tab Parameters:} " & _
        "\line " & _
        "{\pard" & _
        "\fs18" & _
        "\tx1000\tx5000\tx6000"

        ' Each line reads the global at the moment the dialog is built and shows its default
        ' string form. The \tx stops set above align the names and values.
        ParameterDetails &= "\line \tab g_QUANTSEQ_AssayID \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AssayID") & " \line }"
        ParameterDetails &= "\line \tab g_QUANTSEQ_NumberOfSampleColumns \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_NumberOfSampleColumns") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_NumberOfSamples \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_NumberOfSamples") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_HasToUseMasterPlates \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_HasToUseMasterPlates") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_HasToApplyDenaturationStep\tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_HasToApplyDenaturationStep") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_FS1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_FS1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_FS2E1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_FS2E1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_RS1\tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_RS1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_RS2 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_RS2") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_SS1_1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_SS1_1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_SS1_2 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_SS1_2") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_SS2E2 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_SS2E2") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_PCRE3 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_PCRE3") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_EtOH \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_EtOH") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_BC \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_BC") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_PB \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_PB") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_PS \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_PS") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_EB \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_EB") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_PS \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_PS") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_PB \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_PB") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_EB \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_EB") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_PCRE3 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_PCRE3") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_SS2E2 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_SS2E2") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_SS1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_SS1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_RS2 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_RS2") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_RS1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_RS1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_FS2E1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_FS2E1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_M1_FS1 \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_M1_FS1") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_P22_PB \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_P22_PB") & "}"
        ParameterDetails &= "\line \tab g_QUANTSEQ_AvailableVolume_P23_EB \tab {\cf2 \b " & GetGlobalVariableValue("g_QUANTSEQ_AvailableVolume_P23_EB") & "}"
        ' Closes the paragraph group opened at the start of ParameterDetails.
        ParameterDetails += "\par}"

        workDialog.LEXrtb_workDlg_Textpane_Upper.Rtf = LargerFontStart & NormalFontStart & LargerFontEnd
        workDialog.LEXrtb_workDlg_Textpane_Lower.Rtf = LargerFontStart & InfoText & ParameterDetails & LargerFontEnd

        workDialog.ShowDialog()
        CheckDialogResult(workDialog)
        workDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Non-blocking variant. Shows l_text_to_display in a dialog on a background thread and returns
    ''' at once. The dialog stays up until SYTATIA_ClosePermanentDisplay or the next permanent
    ''' display.
    ''' </summary>
    Public Sub SYTATIA_ShowPermanentDisplayWithSingleLineText()
        Dim l_message_String As String
        l_message_String = CType(GetLocalVariableValue("l_text_to_display"), String)
        SYTATIA_ShowPermanentDisplay(l_message_String)
    End Sub

    ''' <summary>
    ''' Abort raises a ThreadAbortException on the display thread, ending its ShowDialog call.
    ''' workDialog is then cleared, so the lower-pane macros need a newly shown dialog before use.
    ''' </summary>
    Public Sub SYTATIA_ClosePermanentDisplay()
        If permanentDisplayThread IsNot Nothing Then
            permanentDisplayThread.Abort()
            workDialog = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Any earlier permanent display is closed first, so this method keeps at most one running.
    ''' Because it is a background thread it cannot keep the process alive, and the text travels as
    ''' the thread's start argument.
    ''' </summary>
    Private Sub SYTATIA_ShowPermanentDisplay(ByVal text As String)
        SYTATIA_ClosePermanentDisplay()
        permanentDisplayThread = New Thread(AddressOf SYTATIA_ShowDialogWithSingleLineTextFromObject)
        permanentDisplayThread.IsBackground = True
        permanentDisplayThread.Start(text)
    End Sub
#End Region

#Region "Show Message Window"

    ''' <summary>
    ''' Shows the start-up dialog with the release label. Cancel sets g_ApplicationAborted.
    ''' </summary>
    Public Sub SYTATIA_ShowInitialDialog()
        initialDialog = New LEXdlg_Initial_dialog("Phase 1-PrePCR")
        initialDialog.lbl_ReleaseID.Text = ReleaseID_String
        initialDialog.ShowDialog()
        CheckDialogResult(initialDialog)
        initialDialog.Dispose()
    End Sub
    ''' <summary>
    ''' Final dialog of the run, with only a Close button. The lower text pane is set to height 90,
    ''' and a zoomed resource picture is placed at (0,230) in the background panel.
    ''' </summary>
    Public Sub SYTATIA_ShowDialogDoneWithFinalInstructions_WithImage()
        ' preset standard dialog appearance parameters
        workDialog = New LEXdlg_Work_dialog(Me)
        workDialog.ContinueButtonVisibility = True
        workDialog.CancelButtonVisibility = False
        workDialog.ContinueButtonText = "Close"
        workDialog.CancelButtonText = "Cancel Run"

        ' set text for main lavels and text on GUI
        workDialog.PanelSingleLineText = "DONE"
        ' The lower pane receives a complete RTF document; {\b D2} shows the position in bold.
        workDialog.SetTextOfLowerRTFBox("{\rtf1" & _
                         " \line " & _
                         "{\pard" & _
                         " \fs30" & _
                         " \qc Phase1 is finished. Take the plate at {\b D2}, seal it with film, \line and proceed with Phase2:PCR on thermocycler.\par" & _
                         "}" & _
                         "}")

        ' initialize the picture box first 
        Dim sytatiaPictureBox As New PictureBox
        sytatiaPictureBox.Image = My.Resources.HSP96_with_green_tick_527x397
        sytatiaPictureBox.Location = New Point(0, 230)
        sytatiaPictureBox.Size = New Size(776, 300)
        sytatiaPictureBox.SizeMode = PictureBoxSizeMode.Zoom
        ' The picture box goes into the background panel, not into one of the text panes.
        workDialog.IHpnl_bgpanel.Controls.Add(sytatiaPictureBox)
        workDialog.LEXrtb_workDlg_Textpane_Lower.Height = 90

        workDialog.ShowDialog()
        CheckDialogResult(workDialog)
        workDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Blocking single-line dialog with a Continue button, showing the text from l_text_to_display.
    ''' </summary>
    Public Sub SYTATIA_ShowDialogWithSingleLineText()
        Dim l_message_String As String
        l_message_String = CType(GetLocalVariableValue("l_text_to_display"), String)
        SYTATIA_ShowDialogWithSingleLineTextFromString(l_message_String, True)
    End Sub

    ''' <summary>
    ''' Replaces the lower pane of the current workDialog with l_text_to_display, centred at size
    ''' 30. The text is inserted into the RTF unescaped, so backslashes or braces in it are read as
    ''' RTF.
    ''' </summary>
    Public Sub SYTATIA_UpdateLowerDialogBoxWithText()
        Dim l_message_String As String
        l_message_String = CType(GetLocalVariableValue("l_text_to_display"), String)
        ' Requires workDialog to have been set by an earlier dialog macro. Nothing happens once
        ' that dialog has been disposed.
        If Not workDialog.IsDisposed Then
            workDialog.SetTextOfLowerRTFBox("{\rtf1" & _
                                " \line" & _
                                " \line " & _
                                "{\pard" & _
                                " \fs30" & _
                                " \qc " & l_message_String & "\par" & _
                                "}" & _
                                "}")
        End If
    End Sub

    ''' <summary>
    ''' Clears the stored lines and redraws the lower pane empty.
    ''' </summary>
    Public Sub SYTATIA_LowerDialog_ClearLineList()
        If Not workDialog.IsDisposed Then
            workDialog.RTFFormattedLinesForLowerPanel.Clear()
            SYTATIA_LowerDialog_UpdateWithLineList()
        End If
    End Sub

    ''' <summary>
    ''' Adds l_text_to_display as one more line and redraws the whole lower pane from the stored
    ''' list.
    ''' </summary>
    Public Sub SYTATIA_LowerDialog_AppendLine()
        Dim l_message_String As String
        l_message_String = CType(GetLocalVariableValue("l_text_to_display"), String)
        If Not workDialog.IsDisposed Then
            workDialog.RTFFormattedLinesForLowerPanel.Add(l_message_String)
            SYTATIA_LowerDialog_UpdateWithLineList()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the lower-pane RTF from scratch: a header, then a line break, two tabs and the text
    ''' for each stored line, then the closing groups. For lines "X" and "Y", the body is " \line
    ''' \tab \tab X  \line \tab \tab Y " before " \par}}".
    ''' </summary>
    Private Sub SYTATIA_LowerDialog_UpdateWithLineList()
        Dim rtfCode As String = "{\rtf1" & _
                                 " \line" & _
                                 " \line " & _
                                 "{\pard" & _
                                 " \fs30" & _
                                 " "
        Dim l_sNewLine As String = " \line" & _
                                   " \tab \tab "
        Dim l_sTabAndQuote As String = " "

        Dim l_sEndOfDoc As String = " \par" & _
                                    "}" & _
                                    "}"
        Dim sAllRTFtoAdd As String = ""
        If Not workDialog.IsDisposed Then
            sAllRTFtoAdd = rtfCode
            For Each l_sTextLine As String In workDialog.RTFFormattedLinesForLowerPanel
                sAllRTFtoAdd = sAllRTFtoAdd + l_sNewLine + l_sTextLine + l_sTabAndQuote
            Next

            sAllRTFtoAdd = sAllRTFtoAdd + l_sEndOfDoc

            workDialog.SetTextOfLowerRTFBox(sAllRTFtoAdd)

        End If
    End Sub

    ''' <summary>
    ''' Thread entry for the permanent display. A parameterized thread start receives Object, so the
    ''' text is cast back and the dialog is shown without a Continue button.
    ''' </summary>
    Private Sub SYTATIA_ShowDialogWithSingleLineTextFromObject(ByVal data As Object)
        Dim message_String = CType(data, String)
        SYTATIA_ShowDialogWithSingleLineTextFromString(message_String, False)
    End Sub

    ''' <summary>
    ''' Creates a new workDialog each time, so the field always points at the newest dialog.
    ''' ShowDialog blocks the calling thread until the dialog closes.
    ''' </summary>
    Private Sub SYTATIA_ShowDialogWithSingleLineTextFromString(ByVal text As String, ByVal isContinueButtonVisible As Boolean)
        ' preset standard dialog appearance parameters
        workDialog = New LEXdlg_Work_dialog(Me)
        workDialog.ContinueButtonVisibility = isContinueButtonVisible
        workDialog.CancelButtonVisibility = False
        workDialog.ContinueButtonText = "Continue"
        ' set text for main panel
        workDialog.PanelSingleLineText = text
        workDialog.ShowDialog()
        CheckDialogResult(workDialog)
        workDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Only a Cancel result sets g_ApplicationAborted to True; nothing here resets it to False.
    ''' </summary>
    Private Sub CheckDialogResult(ByVal dialog As Form)
        If dialog.DialogResult() = DialogResult.Cancel Then
            SetGlobalVariableValue("g_ApplicationAborted", True)
        End If
    End Sub

    ''' <summary>
    ''' Shows the picture dialog. Cancel sets g_ApplicationAborted.
    ''' </summary>
    Public Sub SYTATIA_ShowPicturePresentationDialog()
        picturePresentationDialog = New LEXdlg_Picture_presentation_dialog(Me)
        picturePresentationDialog.ShowDialog()
        CheckDialogResult(picturePresentationDialog)
        picturePresentationDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Asks the operator to confirm the start, showing the estimated run time and the minutes to
    ''' the next intervention. g_QUANTSEQ_StartConfirmed is cleared first and set True only on OK.
    ''' Any other result leaves it False and leaves g_ApplicationAborted untouched.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_StartRun()
        ' preset standard dialog appearance parameters
        workDialog = New LEXdlg_Work_dialog(Me)
        workDialog.ContinueButtonVisibility = True
        workDialog.CancelButtonVisibility = True
        workDialog.ContinueButtonText = "START"
        workDialog.CancelButtonText = "Return"

        ' prepare text for main window
        workDialog.PanelSingleLineText = "Confirm START"

        ' prepare string for hours and minutes
        Dim l_hours_String As String = CInt(GetGlobalVariableValue("g_QUANTSEQ_TotalRunTimeHH")).ToString()
        Dim l_separator_String As String = ":"
        Dim l_minutes_String = CInt(GetGlobalVariableValue("g_QUANTSEQ_TotalRunTimeMM")).ToString("00")

        Dim l_estimated_run_String As String = l_hours_String & l_separator_String & l_minutes_String

        workDialog.SetTextOfLowerRTFBox("{\rtf1" & _
                        " \line" & _
                        " \line " & _
                        "{\pard" & _
                        " \fs30" & _
                        " \qc Press {\b START} to confirm or {\b Return} to show the visual check again. \line" & _
                        " \line " & _
                        "The run of the Phase1 will take about " & l_estimated_run_String & " hours. \line" & _
                        " \line " & _
                        "Manual intervention will be required during this run." & _
                        "\par" & _
                        "}" & _
                        "}")


        ' g_SYTATIA_MinutesToNextIntervention must be numeric, because CInt throws otherwise.
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        workDialog.SetTextOfBottomRTFBox("{\rtf1 " & _
                        "{\pard" & _
                        " \fs20" & _
                        " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                        " \par" & _
                        "}" & _
                        "}")

        ' initilalize confirmation variable
        SetGlobalVariableValue("g_QUANTSEQ_StartConfirmed", False)

        ' show dialog
        If workDialog.ShowDialog() = DialogResult.OK Then
            SetGlobalVariableValue("g_QUANTSEQ_StartConfirmed", True)
        End If
        workDialog.Dispose()
    End Sub

    ' 2015-09-09: new intervention types

    Public Sub SYTATIA_ShowConfirmationDialog_SealPlate()
        ' Seal-plate intervention with a picture. The minutes to the next intervention are read
        ' first and shown in the bottom pane.
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_InterventionWithImage("Manual Intervention Required: Seal plate", _
                                                           "{\rtf1" & _
                                                " \line " & _
                                            "{\pard" & _
                                            " \fs30" & _
                                            " \qc Take the plate at {\b D4}, seal it with film, place the plate back to {\b D4}," & _
                                                "and press {\b Continue} to proceed. \par" & _
                                            "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}", _
                                    My.Resources.HSP96_seal_527x408, 90)
    End Sub

    ''' <summary>
    ''' Same layout as the seal intervention, asking the operator to spin the plate and remove the
    ''' film.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_UnsealPlate()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_InterventionWithImage("Manual Intervention Required: Remove film", _
                                                           "{\rtf1" & _
                                            " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc Take the plate at {\b D4}, spin the plate shortly, remove the sealing film, \line place the plate back to {\b D4}," & _
                                                 "and press {\b Continue} to proceed. \par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}", _
                                    My.Resources.HSP96_unseal_527x408, 90)

    End Sub

    ''' <summary>
    ''' Text-only intervention for the first thermocycler incubation. The shared helper resets
    ''' g_ApplicationAborted and sets it on Cancel.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_01()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_Intervention("Manual Intervention Required: Incubation #1", _
                                                           "{\rtf1" & _
                                                " \line" & _
                                                " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc Take the plate at {\b D4}," & _
                                                " \line seal it with film, spin shortly," & _
                                                "\line place the plate to a thermocycler, " & _
                                                "\line \line" & _
                                                "     incubate {\b 3 minutes at 85°C}," & _
                                                "\line     cool {\b down to 37°C}," & _
                                                "\line \line spin the plate shortly, " & _
                                                "\line remove the sealing film, " & _
                                                "\line place the plate back to {\b D4}, " & _
                                                "\line \line " & _
                                                "and press {\b Continue} to proceed." & _
                                                " \line \line " & _
                                             "\par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}")
    End Sub

    ''' <summary>
    ''' First half of a split incubation: the operator takes the plate and presses Continue at once,
    ''' so the method keeps running. SYTATIA_ShowConfirmationDialog_Intervention_01A_END later asks
    ''' for the plate back.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_01A_BEGIN()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_Intervention("Manual Intervention Required: Incubation #1A", _
                                                           "{\rtf1" & _
                                                " \line" & _
                                                " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc Take the plate at {\b D4}," & _
                                                " \line and press {\b Continue} NOW," & _
                                                " \line Machine will continue working and then wait until you are finished with incubation." & _
                                                "\line \line " & _
                                                "In the meantime, seal the plate with film, spin shortly," & _
                                                "\line place the plate to a thermocycler, " & _
                                                "\line \line" & _
                                                "     incubate {\b 15 minutes at 42°C}," & _
                                                "\line \line spin the plate shortly, " & _
                                                "\line and remove the sealing film. " & _
                                                "\line \line " & _
                                             "\par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b You will be asked to put the plate back when the machine stops working.  }" & _
                                                 " \par" & _
                                        "}" & _
                                               "}")
    End Sub

    ''' <summary>
    ''' Single-dialog form of incubation 1A, in which the operator returns the plate to D4 before
    ''' pressing Continue.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_01A()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_Intervention("Manual Intervention Required: Incubation #1A", _
                                                           "{\rtf1" & _
                                                " \line" & _
                                                " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc Take the plate at {\b D4}," & _
                                                " \line seal it with film, spin shortly," & _
                                                "\line place the plate to a thermocycler, " & _
                                                "\line \line" & _
                                                "     incubate {\b 15 minutes at 42°C}," & _
                                                "\line \line spin the plate shortly, " & _
                                                "\line remove the sealing film, " & _
                                                "\line place the plate back to {\b D4}, " & _
                                                "\line \line " & _
                                                "and press {\b Continue} to proceed." & _
                                                " \line \line " & _
                                             "\par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}")
    End Sub

    ''' <summary>
    ''' Second half of the split incubation started by the _01A_BEGIN dialog; it asks for the plate
    ''' back at D4.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_01A_END()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_Intervention("Manual Intervention Required: Incubation #1A", _
                                                           "{\rtf1" & _
                                                " \line" & _
                                                " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc If you are ready with 42°C/15min incubation, " & _
                                                "\line place the plate back to {\b D4}, " & _
                                                "\line \line " & _
                                                "and press {\b Continue} to proceed." & _
                                                " \line \line " & _
                                             "\par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}")
    End Sub

    ''' <summary>
    ''' Asks for a full tip box at B0 and shows a picture of it.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_05()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_InterventionWithImage("Manual Intervention Required: Place tipbox", _
        "{\rtf1" & _
          " \line " & _
        "{\pard" & _
         " \fs30" & _
         " \qc Place a full tipbox at {\b B0}, " & _
          "\line \lineand press {\b Continue} to proceed." & _
         "\par" & _
          "}" & _
          "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}", _
                                    My.Resources.Picture_A1, 90)
    End Sub


    ''' <summary>
    ''' Asks for plates P22 and P23 at D0 to be removed and shows a picture.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_04()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_InterventionWithImage("Manual Intervention Required: Remove plates", _
        "{\rtf1" & _
          " \line " & _
        "{\pard" & _
         " \fs30" & _
         " \qc Remove the plates P22 and P23 at {\b D0}, store them for Phase3, " & _
          "\line \lineand press {\b Continue} to proceed." & _
         "\par" & _
          "}" & _
          "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}", _
                                    My.Resources.P22_P23_ready_at_D0, 90)
    End Sub

    ''' <summary>
    ''' Second incubation, using the same helper and flow as the first.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_02()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_Intervention("Manual Intervention Required: Incubation #2", _
                                                           "{\rtf1" & _
                                                " \line" & _
                                                " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc Take the plate at {\b D4}," & _
                                                " \line seal it with film, spin shortly," & _
                                                "\line place the plate to a thermocycler, " & _
                                                "\line \line" & _
                                                "     incubate {\b 10 minutes at 95°C}," & _
                                                "\line     cool {\b down to 25°C}," & _
                                                "\line \line spin the plate shortly, " & _
                                                "\line remove the sealing film, " & _
                                                "\line place the plate back to {\b D4}, " & _
                                                "\line \line " & _
                                                "and press {\b Continue} to proceed." & _
                                                " \line \line " & _
                                             "\par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}")
    End Sub
    ''' <summary>
    ''' Third incubation, again through the text-only helper.
    ''' </summary>
    Public Sub SYTATIA_ShowConfirmationDialog_Intervention_03()
        Dim l_minutestonext As Integer = CInt(GetGlobalVariableValue("g_SYTATIA_MinutesToNextIntervention"))
        SYTATIA_ShowConfirmationDialog_Intervention("Manual Intervention Required: Incubation #3", _
                                                           "{\rtf1" & _
                                                " \line" & _
                                                " \line " & _
                                             "{\pard" & _
                                             " \fs30" & _
                                             " \qc Take the plate at {\b D4}," & _
                                                " \line seal it with film, spin shortly," & _
                                                "\line place the plate to a thermocycler, " & _
                                                "\line \line" & _
                                                "     incubate {\b 1 minute at 98°C}," & _
                                                "\line     cool {\b down to 25°C}," & _
                                                "\line \line spin the plate shortly, " & _
                                                "\line remove the sealing film, " & _
                                                "\line place the plate back to {\b D4}, " & _
                                                "\line \line " & _
                                                "and press {\b Continue} to proceed." & _
                                                " \line \line " & _
                                             "\par" & _
                                             "}" & _
                                               "}", _
                                                           "{\rtf1 " & _
                                                "{\pard" & _
                                            " \fs20" & _
                                            " \qc {\b Next intervention follows in " & l_minutestonext.ToString() & " minutes.}" & _
                                            " \par" & _
                                        "}" & _
                                               "}")
    End Sub
    ''' <summary>
    ''' Shared helper for text-only interventions. Unlike CheckDialogResult, it sets
    ''' g_ApplicationAborted to False before showing, so a Continue clears any earlier abort flag.
    ''' </summary>
    Private Sub SYTATIA_ShowConfirmationDialog_Intervention(ByVal panelText As String, _
                                                         ByVal lowerRTFBoxText As String, _
                                                         ByVal bottomRTFBoxText As String)

        ' preset standard dialog appearance parameters
        workDialog = New LEXdlg_Work_dialog(Me)
        workDialog.ContinueButtonVisibility = True
        workDialog.CancelButtonVisibility = True
        workDialog.ContinueButtonText = "Continue"
        workDialog.CancelButtonText = "Cancel Run"

        ' prepare text for main window
        workDialog.PanelSingleLineText = panelText

        ' prepare text for lower rich text window
        workDialog.SetTextOfLowerRTFBox(lowerRTFBoxText)

        ' prepare text for bottom rich text window
        workDialog.SetTextOfBottomRTFBox(bottomRTFBoxText)

        SetGlobalVariableValue("g_ApplicationAborted", False)
        ' Any result other than Cancel counts as Continue.
        If workDialog.ShowDialog() = DialogResult.Cancel Then
            SetGlobalVariableValue("g_ApplicationAborted", True)
        End If
        workDialog.Dispose()
    End Sub
    ''' <summary>
    ''' Picture version of the helper. The image is zoomed into a 776x300 box at (0,230) of the
    ''' background panel and the lower text pane is resized; every caller passes 90. The abort flag
    ''' is reset and then set on Cancel, as in the text-only helper.
    ''' </summary>
    Private Sub SYTATIA_ShowConfirmationDialog_InterventionWithImage(ByVal panelText As String, _
                                                             ByVal lowerRTFBoxText As String, _
                                                             ByVal bottomRTFBoxText As String, _
                                                             ByVal pic As Image, _
                                                             ByVal newLowerPanelHeight As Integer)

        ' preset standard dialog appearance parameters
        workDialog = New LEXdlg_Work_dialog(Me)
        workDialog.ContinueButtonVisibility = True
        workDialog.CancelButtonVisibility = True
        workDialog.ContinueButtonText = "Continue"
        workDialog.CancelButtonText = "Cancel Run"

        ' prepare text for main window
        workDialog.PanelSingleLineText = panelText

        ' prepare text for lower rich text window
        workDialog.SetTextOfLowerRTFBox(lowerRTFBoxText)

        ' prepare text for bottom rich text window
        workDialog.SetTextOfBottomRTFBox(bottomRTFBoxText)

        ' initialize the picture box first 
        Dim sytatiaPictureBox As New PictureBox
        sytatiaPictureBox.Image = pic
        sytatiaPictureBox.Location = New Point(0, 230)
        sytatiaPictureBox.Size = New Size(776, 300)
        sytatiaPictureBox.SizeMode = PictureBoxSizeMode.Zoom
        workDialog.IHpnl_bgpanel.Controls.Add(sytatiaPictureBox)
        workDialog.LEXrtb_workDlg_Textpane_Lower.Height = newLowerPanelHeight

        SetGlobalVariableValue("g_ApplicationAborted", False)
        If workDialog.ShowDialog() = DialogResult.Cancel Then
            SetGlobalVariableValue("g_ApplicationAborted", True)
        End If
        workDialog.Dispose()
    End Sub

    ''' <summary>
    ''' Reads run parameters from fixed cells of workbook g_ExcelWorkBook (under the common
    ''' application data folder) and sheet g_ExcelWorkSheet into the g_QUANTSEQ_* globals. Each
    ''' entry pairs a global name with a 1-based cell given as row first, then column, so {9, 7} is
    ''' cell G9.
    ''' </summary>
    Public Sub SYTATIA_ReadQUANTSEQWorkbook()
        ' variable to execute macro
        Dim SheetParameters As List(Of KeyValuePair(Of String, Integer()))
        Dim myWorkBookPath As String = String.Empty
        Dim myWorkSheetName As String = String.Empty
        ' read parameters into global variables if 
        Try
            ' If either global cannot be read, its own error code is raised (1002 or 1003) and the
            ' path or sheet name stays empty.
            myWorkBookPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), CType(GetGlobalVariableValue("g_ExcelWorkBook"), String))
        Catch ex As Exception
            RaiseErrorFromVSTA(1002, "Maestro:ReadQUANTSEQWorkbook", "Global variable g_ExcelWorkBook not defined")
        End Try
        Try
            myWorkSheetName = CType(GetGlobalVariableValue("g_ExcelWorkSheet"), String)
        Catch ex As Exception
            RaiseErrorFromVSTA(1003, "Maestro:ReadQUANTSEQWorkbook", "Global variable g_ExcelWorkSheet not defined")
        End Try
        ' localization: (ROW,COL) of excel cell
        SheetParameters = New List(Of KeyValuePair(Of String, Integer()))

        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_NumberOfSampleColumns", New Integer() {10, 16}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_NumberOfRowsToProcess", New Integer() {9, 16}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_NumberOfSamples", New Integer() {9, 7}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_HasToUseMasterPlates", New Integer() {10, 7}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_HasToApplyDenaturationStep", New Integer() {11, 7}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AssayID", New Integer() {7, 7}))
        ' The volumes from FS1 to PCRE3 share row 200 and run from column 15 down to 8, that is
        ' cells O200 to H200.
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_FS1", New Integer() {200, 15}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_FS2E1", New Integer() {200, 14}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_RS1", New Integer() {200, 13}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_RS2", New Integer() {200, 12}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_SS1_1", New Integer() {200, 11}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_SS1_2", New Integer() {200, 10}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_SS2E2", New Integer() {200, 9}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_PCRE3", New Integer() {200, 8}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_EB", New Integer() {103, 4}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_EtOH", New Integer() {30, 4}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_PB", New Integer() {54, 4}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_PS", New Integer() {79, 4}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_BC", New Integer() {116, 14}))
        ' The M1 volumes sit in rows 248 and 254. P22 and P23 sit in rows 246 and 245 of column 27
        ' (AA).
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_PS", New Integer() {248, 5}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_EB", New Integer() {248, 6}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_PB", New Integer() {248, 7}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_PCRE3", New Integer() {254, 8})) ' not needed
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_SS2E2", New Integer() {254, 9})) ' not needed
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_SS1", New Integer() {254, 11}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_RS2", New Integer() {254, 12}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_RS1", New Integer() {254, 13}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_FS2E1", New Integer() {254, 14}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_M1_FS1", New Integer() {254, 15}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_P22_PB", New Integer() {246, 27}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_AvailableVolume_P23_EB", New Integer() {245, 27}))
        ' Total run-time hours and minutes come from AD1 and AD2 and feed
        ' SYTATIA_ShowConfirmationDialog_StartRun.
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_TotalRunTimeHH", New Integer() {1, 30}))
        SheetParameters.Add(New KeyValuePair(Of String, Integer())("g_QUANTSEQ_TotalRunTimeMM", New Integer() {2, 30}))

        ' Cells are read in list order. A global that cannot be written raises its own error while
        ' the rest are still attempted.
        ReadParametersFromWorkbookToGlobalVariables(myWorkBookPath, myWorkSheetName, SheetParameters)
    End Sub

    ''' <summary>
    ''' Opens the workbook read-only through late-bound Excel COM automation. It finds every sheet
    ''' whose name matches worksheetName ignoring case, and copies the raw Value of each listed cell
    ''' into the global named by its key.
    ''' </summary>
    Private Sub ReadParametersFromWorkbookToGlobalVariables(ByVal workbookFileName As String, _
                                                            ByVal worksheetName As String, _
                                                            ByVal cellDefinition As List(Of KeyValuePair(Of String, Integer())))
        Dim l_oExcel = Nothing
        Dim l_oWB = Nothing
        Dim l_oSheets = Nothing
        Dim l_UI_culture As CultureInfo
        Try
            l_UI_culture = Thread.CurrentThread.CurrentCulture
            ' The thread culture is switched to en-US while cells are read and restored
            ' afterwards, so any culture-dependent conversion during the read uses en-US formats.
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")

            ' CreateObject starts a new Excel instance through COM, so Excel must be installed on
            ' the machine.
            l_oExcel = CreateObject("Excel.Application")
            ' The arguments are the file name, UpdateLinks False and ReadOnly True.
            l_oWB = l_oExcel.Workbooks.Open(workbookFileName, False, True)
            l_oWB.Activate()

            l_oSheets = l_oWB.Sheets

            For i As Integer = 1 To l_oSheets.Count
                ' Names are compared upper-cased, so "Setup" matches "SETUP". If no sheet matches,
                ' no global is written and no error is raised.
                If (l_oSheets(i).Name.ToUpper().Equals(worksheetName.ToUpper())) Then
                    For Each entry As KeyValuePair(Of String, Integer()) In cellDefinition
                        Dim l_row As Integer = entry.Value(0)
                        Dim l_col As Integer = entry.Value(1)
                        ' An empty cell yields Nothing, which is passed on unchanged.
                        Dim o As Object = l_oSheets(i).Cells(l_row, l_col).Value
                        Try
                            ' A write failure for one key is caught here, so the remaining keys
                            ' are still processed.
                            SetGlobalVariableValue(entry.Key, o)
                        Catch ex As Exception
                            RaiseErrorFromVSTA(1002, "Maestro:ReadParametersFromWorkbookToGlobalVariables", "Global variable '" & entry.Key & "' not defined, " & ex.Message)
                        End Try
                    Next
                End If
            Next

            Thread.CurrentThread.CurrentCulture = l_UI_culture
            l_oExcel.Quit()

            l_oExcel = Nothing
            l_oWB = Nothing
            l_oSheets = Nothing
        Catch ex As Exception
            ' Any failure opening or reading the workbook is reported with code 1001 and the file
            ' name.
            RaiseErrorFromVSTA(1001, "Maestro:ReadParametersFromWorkbookToGlobalVariables", "Problems reading Excel workbook '" & workbookFileName & "': " + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends an alert text message over HTTP. The recipient and text come from globals, the current
    ''' local date and time is appended in brackets, and the text is URL-encoded before it goes into
    ''' the query string.
    ''' </summary>
    Public Sub SYTATIA_Alert_SendSMS()


        Dim l_SMS_ReceiverNumber_UInt64 As String
        Dim l_SMS_Text As String
        l_SMS_ReceiverNumber_UInt64 = CType(GetGlobalVariableValue("g_SYTATIA_SMSAlert_RecipientNumber"), String)
        ' DateTime.Now.ToString formats the timestamp with the current culture.
        l_SMS_Text = GetGlobalVariableValue("g_SYTATIA_SMSAlert_MessageText") + " (" + System.DateTime.Now.ToString + ")"

        SYTATIA_Alert_SendHttpRequestForSMS(l_SMS_ReceiverNumber_UInt64, System.Web.HttpUtility.UrlEncode(l_SMS_Text))

    End Sub

    ''' <summary>
    ''' Builds a GET query on the gateway address from application settings, carrying account,
    ''' recipient, sender, debug flag 1 and the already-encoded text. It sends the query and closes
    ''' the response without reading it. There is no exception handling here, so a network or HTTP
    ''' error propagates to the caller of SYTATIA_Alert_SendSMS.
    ''' </summary>
    Private Sub SYTATIA_Alert_SendHttpRequestForSMS(ByVal SMS_RecipientNumber As String, ByVal SMS_Text As String)

        Dim SMS_AccountID As String = "<SMS_ACCOUNT_ID>"
        Dim SMS_AccountName As String = "<SMS_ACCOUNT_NAME>"
        Dim SMS_AccountPwd As String = "<SMS_ACCOUNT_PASSWORD>"
        Dim SMS_Sender As String = "ScicloneNGS"
        Dim SMS_DebugFlag As String = "1"  ' 1=debug, 0=noDebug


        ' Values other than the text are inserted without encoding.
        Dim l_request_string = My.Settings.SMSGatewayAddress & "?&api_id=" _
                       + SMS_AccountID _
                       + "&api_user=" _
                       + SMS_AccountName _
                       + "&api_pwd=" _
                       + SMS_AccountPwd _
                       + "&to=" _
                       + SMS_RecipientNumber _
                       + "&from=" _
                       + SMS_Sender _
                       + "&debug=" _
                       + SMS_DebugFlag _
                       + "&text=" _
                       + SMS_Text


        Dim l_Request As System.Net.WebRequest
        Dim l_Response As System.Net.WebResponse

        l_Request = System.Net.WebRequest.Create(l_request_string)
        ' GetResponse sends the request and blocks until the gateway answers.
        l_Response = l_Request.GetResponse()
        l_Response.Close()

    End Sub

#End Region

#Region "Host Application Code"

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub New(ByVal initArgs As System.AddIn.Contract.Collections.IRemoteArgumentArrayContract)
        ' Passes the host's initialization arguments to the base class.
        MyBase.New(initArgs)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides ReadOnly Property PrimaryCookie() As String
        Get
            Return "TheApplication"
        End Get
    End Property

    Public Event Startup As System.EventHandler

    Public Event Shutdown As System.EventHandler

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub OnStartup()
        MyBase.OnStartup()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Protected Overrides Sub FinishInitialization()
        ' Startup is raised only after the base finishes initialization, so handlers run against
        ' an initialized application.
        MyBase.FinishInitialization()
        RaiseEvent Startup(Me, System.EventArgs.Empty)
    End Sub

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub OnShutdown()
        ' Shutdown is raised before the base shuts down, so handlers still run while the
        ' application is live.
        RaiseEvent Shutdown(Me, System.EventArgs.Empty)
        MyBase.OnShutdown()
    End Sub

    Private Sub Maestro_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup

    End Sub

    Private Sub Maestro_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown

    End Sub

#End Region

#Region "Deck Confirmation Methods"

    ''' <summary>
    ''' Reads plate layouts from the workbook sheet through CPlates, passing g_IsShowSimplePlateInfo
    ''' as its display flag. On success, m_PlateList is replaced and g_NumberOfColumnsToProcess is
    ''' set. A missing file skips the read silently, leaving m_PlateList and the abort flag as they
    ''' were.
    ''' </summary>
    Public Sub ReadExcelSpreadSheet()
        ' variable to execute macro
        Dim myWorkBookPath As String
        Dim myWorkSheetName As String
        Dim isShow As Boolean

        Try
            m_Plates = New CPlates

            myWorkBookPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), CType(GetGlobalVariableValue("g_ExcelWorkBook"), String))
            myWorkSheetName = CType(GetGlobalVariableValue("g_ExcelWorkSheet"), String)


            m_Plates.HostWindow = HostWindow
            m_Plates.ExcelWorkBookName = myWorkBookPath
            ' Convert.ToBoolean accepts a Boolean value or the strings "True" and "False" in any
            ' case.
            isShow = Convert.ToBoolean(GetGlobalVariableValue("g_IsShowSimplePlateInfo"))
            If IO.File.Exists(myWorkBookPath) Then
                m_Plates.ReadPlateLayoutSpreadSheet(myWorkBookPath, myWorkSheetName, isShow)
                If m_Plates.IsCancel = False Then
                    m_PlateList = m_Plates.PlateList
                End If

                Try
                    ' The abort flag mirrors the operator's cancel, so a completed read clears an
                    ' earlier abort.
                    SetGlobalVariableValue("g_ApplicationAborted", m_Plates.IsCancel)
                    SetGlobalVariableValue("g_NumberOfColumnsToProcess", m_Plates.NumberOfColumns)
                Catch ex As Exception
                    SetGlobalVariableValue("g_ApplicationAborted", True)
                    RaiseErrorFromVSTA(-9999, "Maestro::ReadExcelSpreadSheet", " Unable to write to global variables.")
                End Try
            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::ReadExcelSpreadSheet", " Unable to read global variables from excel.")
        End Try
    End Sub

    ''' <summary>
    ''' Finds where to aspirate a reagent. It loads plate layouts on demand, selects the plate whose
    ''' deck ID matches p_AspirateDeckID (ignoring case and surrounding spaces), and asks it for the
    ''' row, column and start column of p_ReagentColumn for p_AspirateVolume. Results go to l_Row,
    ''' l_Col and l_AspirateColStart; a non-empty error message from the plate aborts instead.
    ''' </summary>
    Public Sub GetColAndRowByReagentColumn()
        Dim myReagentCol As Integer = 0
        Dim myAspirateDeckID As String = String.Empty
        Dim myRow As Integer
        Dim myCol As Integer
        Dim myAspirateColStart As Integer
        Dim myAspirteVolume As Decimal
        Dim myErrorMessage As String = String.Empty
        Dim errorMessageHeader As String = "Maestro Class in VSTA::GetColAndRowByReagentColumn(): "

        ' A list still missing after the read means the workbook file was absent or the read was
        ' cancelled.
        If m_PlateList Is Nothing Then
            ReadExcelSpreadSheet()
            If m_PlateList Is Nothing Then
                SetGlobalVariableValue("g_ApplicationAborted", True)
                RaiseErrorFromVSTA(-9999, errorMessageHeader, "Unable to read Excel spreadsheet. Make sure the file exists.")
                Exit Sub
            End If
        End If
        If m_PlateList.Count <= 0 Then
            ' In this method the abort flag is written as the string "true", while other macros
            ' write a Boolean.
            SetGlobalVariableValue("g_ApplicationAborted", "true")
            RaiseErrorFromVSTA(-9999, errorMessageHeader, "No plat layout defined.")
            Exit Sub
        End If
        ' get deck ID from parameters
        myAspirateDeckID = GetParameterVariableValue("p_AspirateDeckID")
        If myAspirateDeckID.Equals(String.Empty) Then
            SetGlobalVariableValue("g_ApplicationAborted", "true")
            RaiseErrorFromVSTA(-9999, errorMessageHeader, "Unable to determine reagent deck ID. Please check your input parameter - p_PlateName.")
            Exit Sub
        End If

        ' The loop does not stop at the first match, so when several plates share the deck ID, the
        ' last one's results stay in the locals.
        For Each myPlate As CPlateLayout In m_PlateList
            If myPlate.PlateDeckID.ToUpper.Trim.Equals(myAspirateDeckID.ToUpper.Trim) Then
                ' p_ReagentColumn must parse as an integer of at least 1 and is passed to the
                ' plate as text.
                myReagentCol = Convert.ToInt32(GetParameterVariableValue("p_ReagentColumn"))
                If myReagentCol <= 0 Then
                    RaiseErrorFromVSTA(-9999, errorMessageHeader, "Unable to determine reagent name. Please check your input parameter - p_ReagentName.")
                    Exit Sub
                End If
                Try
                    myAspirteVolume = Convert.ToDecimal(GetParameterVariableValue("p_AspirateVolume"))
                Catch ex As Exception
                    SetGlobalVariableValue("g_ApplicationAborted", "true")
                    RaiseErrorFromVSTA(-9999, errorMessageHeader, "Invalid input volumne. Please check your input parameter - p_AspirateVolume.")
                    Exit Sub
                End Try

                ' The volume goes from Decimal to Double, and myErrorMessage comes back empty on
                ' success.
                myPlate.GetColAndRowByReagentColumn(CStr(myReagentCol), CDbl(myAspirteVolume), myRow, myCol, myAspirateColStart, myErrorMessage)

                If myErrorMessage.Equals(String.Empty) Then
                    SetLocalVariableValue("l_Row", myRow)
                    SetLocalVariableValue("l_Col", myCol)
                    SetLocalVariableValue("l_AspirateColStart", myAspirateColStart)
                Else
                    SetGlobalVariableValue("g_ApplicationAborted", "true")
                    RaiseErrorFromVSTA(-9999, errorMessageHeader, myErrorMessage)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads sheet g_IndexWorkSheet of the workbook into m_BarcodeIndex and aborts when it reports
    ''' a maximum index of 0. It then pauses the calling thread for two seconds.
    ''' </summary>
    Public Sub ReadDNABarcodeIndex()
        'remove barcodeindex from the last macro if it exists
        m_BarcodeIndex = Nothing
        Dim m_indexReader As New CReadIndexWorkbook
        Dim myWorkBookPath As String
        Dim myWorkSheetName As String
        Try
            myWorkBookPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), CType(GetGlobalVariableValue("g_ExcelWorkBook"), String))
            myWorkSheetName = CType(GetGlobalVariableValue("g_IndexWorkSheet"), String)
            m_BarcodeIndex = m_indexReader.ReadIndexWorkbook(myWorkBookPath, myWorkSheetName)
            If m_BarcodeIndex.MaxBarcodeIndex = 0 Then
                SetGlobalVariableValue("g_ApplicationAborted", True)
                RaiseErrorFromVSTA(-9999, "Maestro::ReadDNABarcodeIndex", " Unable to read barcode index spreadsheet. Please verify that the index sheet specified by the variable g_IndexWorkSheet matches the one in the workbook.")
            End If
            If m_BarcodeIndex Is Nothing Then
                SetGlobalVariableValue("g_ApplicationAborted", True)
                RaiseErrorFromVSTA(-9999, "Maestro::ReadDNABarcodeIndex", " Unable to read barcode index spreadsheet. Please verify that the index sheet specified by the variable g_IndexWorkSheet matches the one in the workbook.")
            End If
            Thread.Sleep(2000)
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::ReadDNABarcodeIndex", " Unable to read barcode index spreadsheet.")
        End Try
    End Sub

    ''' <summary>
    ''' Publishes the number of samples in the index as g_NumberOfSamples, reading the index sheet
    ''' first if needed.
    ''' </summary>
    Public Sub GetNumberOfDNABarcodeSamples()

        Try
            If m_BarcodeIndex Is Nothing Then
                ReadDNABarcodeIndex()
            End If
            Dim i As Integer = m_BarcodeIndex.NumberOfSamples
            SetGlobalVariableValue("g_NumberOfSamples", i)
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::GetNumberOfDNABarcodeSamples", " Unable to get barcode sample list.")
        End Try
    End Sub

    ''' <summary>
    ''' Publishes the highest barcode index as l_MaxBarcodeIndex, reading the index sheet first if
    ''' needed.
    ''' </summary>
    Public Sub GetMaxBarcodeIndex()
        Try
            If m_BarcodeIndex Is Nothing Then
                ReadDNABarcodeIndex()
            End If
            Dim i As Integer = m_BarcodeIndex.MaxBarcodeIndex
            SetLocalVariableValue("l_MaxBarcodeIndex", i)
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::GetMaxBarcodeIndex", " Unable to get max barcode index.")
        End Try
    End Sub

    ''' <summary>
    ''' Collects every sample whose IndexID equals l_BarcodeIndexCounter into
    ''' m_SampleListForThisIndex, then publishes the group size (l_NumIndex) and the source well
    ''' with its row and column. With no match, l_NumIndex keeps its previous value and the aspirate
    ''' locals become 0 and empty. m_BarcodeIndex must already be loaded; if it is Nothing, this
    ''' throws and the catch sets the abort flag.
    ''' </summary>
    Public Sub GetNextBarcodeIndexID()
        Dim myRow As Integer
        Dim myCol As Integer
        Try
            myRow = 0
            myCol = 0
            m_SourceWellID = String.Empty

            ' The list object is reused and cleared, so the previous counter's samples are gone.
            If m_SampleListForThisIndex Is Nothing Then
                m_SampleListForThisIndex = New List(Of CSample)
            Else
                m_SampleListForThisIndex.Clear()
            End If
            Dim mySampleList As List(Of CSample)
            mySampleList = m_BarcodeIndex.SampleList
            If Not mySampleList Is Nothing Then
                Dim barcodeCounter As Integer
                barcodeCounter = Convert.ToInt32(GetLocalVariableValue("l_BarcodeIndexCounter"))
                For Each mySample As CSample In mySampleList
                    If mySample.IndexID = barcodeCounter Then
                        m_SampleListForThisIndex.Add(mySample)
                        ' Overwritten on each match, so the last matching sample's source well is
                        ' kept.
                        m_SourceWellID = mySample.SourceWellID
                    End If
                Next
                If m_SampleListForThisIndex.Count > 0 Then
                    SetLocalVariableValue("l_NumIndex", m_SampleListForThisIndex.Count)
                    GetRowColBasedOnWellID(m_SourceWellID, myRow, myCol)
                End If
                SetLocalVariableValue("l_SourceWellID", m_SourceWellID)
                SetLocalVariableValue("l_AspirateCol", myCol)
                SetLocalVariableValue("l_AspirateRow", myRow)

            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::GetNextBarcodeIndexID", " Unable to retrieve barcode index ID.")
        End Try

    End Sub

    ''' <summary>
    ''' Reads the sample at the 0-based l_SubIndex of the current group and publishes its IDs,
    ''' aspirate position and destination position. Call GetNextBarcodeIndexID first, because the
    ''' group list is Nothing before that.
    ''' </summary>
    Public Sub GetSampleInfoForIndexLoopCounter()
        Dim myRow As Integer
        Dim myCol As Integer
        Try
            myRow = 0
            myCol = 0

            Dim mySubIndex As Integer = Convert.ToInt32(GetLocalVariableValue("l_SubIndex"))
            Dim aSample As CSample
            ' With three samples in the group, sub-indices 0 to 2 are valid, and 3 changes
            ' nothing.
            If mySubIndex < m_SampleListForThisIndex.Count Then
                aSample = m_SampleListForThisIndex(mySubIndex)
                SetLocalVariableValue("l_IndexID", aSample.IndexID)
                SetLocalVariableValue("l_PoolID", aSample.PoolID)
                SetLocalVariableValue("l_SampleID", aSample.SampleID)
                ' The aspirate row and column come from the group's shared source well, while
                ' l_SourceWellID is set to the sample's own well.
                GetRowColBasedOnWellID(m_SourceWellID, myRow, myCol)
                SetLocalVariableValue("l_AspirateCol", myCol)
                SetLocalVariableValue("l_AspirateRow", myRow)
                SetLocalVariableValue("l_SourceWellID", aSample.SourceWellID)
                GetRowColBasedOnWellID(aSample.DestinationWellID, myRow, myCol)
                ' Each case adds n-1, mapping row n (1 to 8) to 2n-1 and, below, column n (1 to
                ' 12) to 2n-1, which lands on every other row and column of a grid twice as dense.
                ' Destination row 3, column 12 becomes row 5, column 23. Values outside those
                ' ranges pass through unchanged.
                Select Case myRow
                    Case 1
                        myRow = myRow
                    Case 2
                        myRow = myRow + 1
                    Case 3
                        myRow = myRow + 2
                    Case 4
                        myRow = myRow + 3
                    Case 5
                        myRow = myRow + 4
                    Case 6
                        myRow = myRow + 5
                    Case 7
                        myRow = myRow + 6
                    Case 8
                        myRow = myRow + 7
                End Select

                Select Case myCol
                    Case 1
                        myCol = myCol
                    Case 2
                        myCol = myCol + 1
                    Case 3
                        myCol = myCol + 2
                    Case 4
                        myCol = myCol + 3
                    Case 5
                        myCol = myCol + 4
                    Case 6
                        myCol = myCol + 5
                    Case 7
                        myCol = myCol + 6
                    Case 8
                        myCol = myCol + 7
                    Case 9
                        myCol = myCol + 8
                    Case 10
                        myCol = myCol + 9
                    Case 11
                        myCol = myCol + 10
                    Case 12
                        myCol = myCol + 11
                End Select
                SetLocalVariableValue("l_DispenseCol", myCol)
                SetLocalVariableValue("l_DispenseRow", myRow)
                SetLocalVariableValue("l_DestinationWellID", aSample.DestinationWellID)

            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::GetSampleInfoForIndexLoopCounter", " Unable to to read/write Maestro local variable.")
        End Try

    End Sub

    ''' <summary>
    ''' Requires m_BarcodeIndex to be loaded.
    ''' </summary>
    Public Sub IsOneToOneMapping()
        SetLocalVariableValue("l_IsOneToOneMapping", m_BarcodeIndex.IsOneToOneMap)
    End Sub

    ''' <summary>
    ''' Sets both transfers to row 1, at the index's destination and source start columns.
    ''' </summary>
    Public Sub SetAspirateDispenseColumn()
        SetLocalVariableValue("l_DispenseCol", m_BarcodeIndex.DestinationWellColumnStart)
        SetLocalVariableValue("l_DispenseRow", 1)
        SetLocalVariableValue("l_AspirateCol", m_BarcodeIndex.SourceWellColumnStart)
        SetLocalVariableValue("l_AspirateRow", 1)
    End Sub

    ''' <summary>
    ''' Applies the same 2n-1 mapping as GetSampleInfoForIndexLoopCounter, in place, to the ByRef
    ''' row (1 to 8) and column (1 to 12). For example, (4, 6) becomes (7, 11).
    ''' </summary>
    Private Sub Compute384WellRowColOffSet(ByRef row As Integer, ByRef col As Integer)
        Dim myRowOffset As Integer
        Dim myColumnOffset As Integer
        Select Case row
            Case 1
                row = row
            Case 2
                row = row + 1
            Case 3
                row = row + 2
            Case 4
                row = row + 3
            Case 5
                row = row + 4
            Case 6
                row = row + 5
            Case 7
                row = row + 6
            Case 8
                row = row + 7
        End Select

        Select Case col
            Case 1
                col = col
            Case 2
                col = col + 1
            Case 3
                col = col + 2
            Case 4
                col = col + 3
            Case 5
                col = col + 4
            Case 6
                col = col + 5
            Case 7
                col = col + 6
            Case 8
                col = col + 7
            Case 9
                col = col + 8
            Case 10
                col = col + 9
            Case 11
                col = col + 10
            Case 12
                col = col + 11
        End Select
    End Sub

    ' production legacy method, do not use
    Public Sub GetRowColOffsetFor384WellPlate()
        Dim myRowOffset As Integer
        Dim myColumnOffset As Integer
        Try
            myColumnOffset = CInt(GetLocalVariableValue("l_Column"))
            ' The row argument is a local left at zero, so only l_Column is mapped; for example, 5
            ' becomes 9.
            Compute384WellRowColOffSet(myRowOffset, myColumnOffset)
            SetLocalVariableValue("l_Column", myColumnOffset)
        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "GetRowColOffsetFor384WellPlate", "Unable to get local variables")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the host's current application name in g_ApplicationName, which InitializeDeckData
    ''' and ShowUserScreen read later, and then shows the setup form. An abort there sets the abort
    ''' flag and raises an error.
    ''' </summary>
    Public Sub InitialApplicatiomImageSetup()
        Dim myApplicationName As String = Nothing
        Try
            myApplicationName = Me.CurrentApplicationName
            SetGlobalVariableValue("g_ApplicationName", myApplicationName)
            Dim myDialog As New frmDeckSetup(myApplicationName)
            myDialog.ShowDialog(HostWindow)
            If myDialog.IsAbort Then
                SetGlobalVariableValue("g_ApplicationAborted", True)
                RaiseErrorFromVSTA(-9999, "Startup Screen", "User has Aborted")
            End If

        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "Maestro::InitialApplicatiomImageSetup", " Unable to read/write application name.")
        End Try
    End Sub

    ''' <summary>
    ''' Converts l_DeckNumber to a deck ID on the SCICLONE grid and writes it to l_DeckID; for
    ''' example, 6 gives "B1".
    ''' </summary>
    Public Sub GetDeckIDByDeckNumber()

        Try

            Dim deckNumber As Integer = Convert.ToInt32(GetLocalVariableValue("l_DeckNumber"))
            Dim myDeckID As String = LookUpDeckNumberID(deckNumber, PlatformType.SCICLONE)
            SetLocalVariableValue("l_DeckID", myDeckID)

        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::GetDeckIDByDeckNumber", " Unable to read lobal variables l_DeckNumber or l_DeckID.")
        End Try
    End Sub

    '=================================================================================================
    ' Method Name: ComputeTransferCycles
    ' Purpose: set transfer cycles and transfer volume
    ' Parameters: input and output are local variables
    '    l_TotalAslVol     input  - total aspirate volume
    '    l_TotalNumCycles  output - total number of cycles
    '    l_TransVolPerCycle     output - transfer volume per cycle
    '===================================================================================================
    Public Sub ComputeTransferCycles()
        Dim totalVolume As Single
        Dim maxVolumn As Single = 150.0
        Dim maxCycles As Single

        Try
            ' The code reads l_TotalAspirateVol and writes l_TransCycles, whatever the header
            ' names. The volume passes through ToInt32 before the division.
            totalVolume = Convert.ToInt32(GetLocalVariableValue("l_TotalAspirateVol"))
            maxCycles = totalVolume / maxVolumn
            ' Cycles are floor(total/150)+1, so an exact multiple gets one extra cycle: 400 gives
            ' 3 cycles, 300 also gives 3, and 0 gives 1.
            Dim totalCycles As Integer = CInt(Math.Floor(maxCycles) + 1)
            SetLocalVariableValue("l_TransCycles", totalCycles)
            Try
                ' The division gives a Double, which is rounded to the nearest integer with ties
                ' going to even: 400/3 gives 133, and 450/4 = 112.5 gives 112. A failure writing
                ' l_TransVolPerCycle is caught and ignored, with l_TransCycles already written.
                Dim transVolume As Integer = totalVolume / totalCycles
                SetLocalVariableValue("l_TransVolPerCycle", transVolume)
            Catch ex As Exception

            End Try
        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "Maestro::ComputeTransferCycles", " Unable to compute number of transfer cycles. Make sure the following variables are defined: l_TotalAspirateVol,l_TransCycles, and l_TransVolPerCycle ")
        End Try
    End Sub

    Public Sub NGS_TellAlarmManagerToUsePopups()
        ' Switches the host's alarm handling to popup mode.
        Me.AlarmManagerMode = MileVia.VSTA.MaestroMacroHost.Application.eAlarmManagerMode.ePopup
    End Sub

#End Region

    ''' <summary>
    ''' Turns the p_NGSMain_IsEntryPoint parameter into l_IsEntryPoint. Only "true", in any case and
    ''' with surrounding spaces allowed, gives True; a parameter that cannot be read counts as empty
    ''' and gives False.
    ''' </summary>
    Public Sub ConvertEntryPointToBoolean()
        Dim strEntryPoint As String
        Dim IsEntryPoint As Boolean
        Try
            strEntryPoint = GetParameterVariableValue("p_NGSMain_IsEntryPoint").ToString
        Catch ex As Exception
            strEntryPoint = String.Empty
        End Try
        If strEntryPoint.Trim.ToUpper.Equals("TRUE") Then
            IsEntryPoint = True
        Else
            IsEntryPoint = False
        End If
        Try
            SetLocalVariableValue("l_IsEntryPoint", IsEntryPoint)
        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "VSTA::ConvertEntryPointToBoolean", "Local variable 'l_IsEntryPoint' in main method is not defined. Please define this variable and try again.")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the sample setup dialog modally over the host window. OK stores the chosen column
    ''' count and the pre-broadcast adapter flag; any other result sets the abort flag and raises an
    ''' error.
    ''' </summary>
    Public Sub ShowSampleSetupForm()
        Try
            Dim applicationName As String = CType(GetGlobalVariableValue("g_ApplicationName"), String)
            Dim myDialog As New DlgSampleSetup
            Dim myResult As DialogResult
            myResult = myDialog.ShowDialog(Me.HostWindow)
            If myResult = Windows.Forms.DialogResult.OK Then
                SetGlobalVariableValue("g_NumberOfColumnsToProcess", myDialog.SampleColumn)
                SetGlobalVariableValue("g_IsAdapterPreBroadcast", myDialog.IsPreBroadcastAdapters)
            Else
                SetGlobalVariableValue("g_ApplicationAborted", True)
                RaiseErrorFromVSTA(-9999, "ShowSampleSetupForm", "User Aborted")
            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "ShowSampleSetupForm", "Unable to write to global variables:  g_NumberOfColumnsToProcess or g_IsAdapterPreBroadcast")
        End Try

    End Sub

    ''' <summary>
    ''' Starts a countdown window on a background thread and returns at once. g_TimerWait is
    ''' captured here and checked again by SetWaitTimer, which blocks until the window closes.
    ''' </summary>
    Public Sub ShowTime()
        m_WaitTimer = Convert.ToBoolean(GetGlobalVariableValue("g_TimerWait"))
        StartThread("Time Remaining")

    End Sub

    ''' <summary>
    ''' Same countdown as ShowTime, with a bead-capture title.
    ''' </summary>
    Public Sub ShowBeadCaptureTime()
        m_WaitTimer = Convert.ToBoolean(GetGlobalVariableValue("g_TimerWait"))
        StartThread("Bead Capture Time Remaining")

    End Sub

    ''' <summary>
    ''' m_TitleString is set before the thread starts because the thread reads it. A second call
    ''' replaces m_TimerThread, so SetWaitTimer waits only for the newest window.
    ''' </summary>
    Private Sub StartThread(screenTitle As String)
        m_TitleString = screenTitle
        m_TimerThread = New Thread(AddressOf StartIncubationTime)
        m_TimerThread.IsBackground = True
        m_TimerThread.Start()

    End Sub

    ''' <summary>
    ''' Runs on the timer thread: it reads g_IncubationTimer as text, shows the countdown modally
    ''' over the host window, and ends when the window closes.
    ''' </summary>
    Private Sub StartIncubationTime()
        Dim dtime As New DlgDelayTime()
        Try
            ' set Time remaining and Title String
            dtime.TimeRemain = CStr(GetGlobalVariableValue("g_IncubationTimer"))
            dtime.DelayTimeTitle = m_TitleString
            ' ShowDialog blocks only this timer thread; the macro waits for it only if
            ' SetWaitTimer joins the thread.
            dtime.ShowDialog(HostWindow)
            If dtime.StopDelay Then
            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::ShowTime", " Unable to retrieve global variable: g_IncubationTimer.")
        End Try
    End Sub

    ''' <summary>
    ''' Records the sunken-deck flag used by the tip-box logic, then shows deck setup screen
    ''' g_ScreenName for the current application from the screens folder under common application
    ''' data. An abort from the screen sets the abort flag and raises no error.
    ''' </summary>
    Public Sub ShowUserScreen()
        Try
            m_IsSunkenDeckNGS = Convert.ToBoolean(GetGlobalVariableValue("g_IsSunkenDeckNGS"))
            Dim lappScreensPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), CType(GetGlobalVariableValue("g_ThisApplicationScreensPath"), String))
            Dim lappName As String = CType(GetGlobalVariableValue("g_ApplicationName"), String)
            Dim lScreenName As String = CType(GetGlobalVariableValue("g_ScreenName"), String)

            Dim myDialog As New frmDeckSetupScreen
            myDialog.SetUserScreen(lScreenName, lappScreensPath, lappName)
            myDialog.ShowDialog(HostWindow)
            If myDialog.IsAbort Then
                SetGlobalVariableValue("g_ApplicationAborted", True)
            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::ShowUserScreen", " Unable to retrieve global variable g_ScreenName, g_ThisApplicationScreensPath, or g_ApplicationName.")
        End Try

    End Sub

    ''' <summary>
    ''' Stores an application's screen pages in the database once per application name. In appFolder
    ''' + screenName, each JPG becomes a page image and the TXT with the same page number becomes
    ''' its description. Page numbers come from fixed-length name prefixes: four characters before
    ''' the number in a TXT name and seven in a JPG name, so "abcd12.txt" gives page 12. appFolder
    ''' must end with a separator because the two are concatenated.
    ''' </summary>
    Private Sub UploadAppScreenToDB(ByVal appFolder As String, ByVal appName As String, ByVal screenName As String)
        Dim imagePageExt As String = ".TXT"
        Dim deckImageExt As String = ".JPG"

        If (m_CAppDBObj Is Nothing) Then
            m_CAppDBObj = New CAppDBData()
        End If

        ' first check to see if the image and page are already in the table
        If (m_CAppDBObj.CheckImageByAppname(appName) = False) Then
            Dim deckImages As List(Of Image) = New List(Of Image)
            Dim deckImageDict As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            Dim imagePageDict As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
            Dim pageNumberKey As Integer

            ' read description from application folder
            Dim folder As String = appFolder + screenName
            Dim filePaths() As String = System.IO.Directory.GetFiles(folder)
            Dim imageFile As IO.FileInfo
            Dim maxPageNumber As Integer
            Dim minPageNumber As Integer
            ' loop over all the files in the folder and store the files with 
            ' JPG extension as the deck image and files with TXT extension as 
            ' the image page description
            For i As Integer = 0 To filePaths.Length - 1
                imageFile = New IO.FileInfo(filePaths(i))
                If imageFile.Extension.ToUpper.Equals(imagePageExt) Then
                    pageNumberKey = Convert.ToInt32(imageFile.Name.ToLower.Substring(4).Replace(imagePageExt.ToLower, String.Empty))
                    imagePageDict.Add(pageNumberKey, filePaths(i))
                ElseIf imageFile.Extension.ToUpper.Equals(deckImageExt) Then
                    pageNumberKey = Convert.ToInt32(imageFile.Name.ToLower.Substring(7).Replace(deckImageExt.ToLower, String.Empty))
                    deckImageDict.Add(pageNumberKey, filePaths(i))
                    ' The minimum is seeded only when the first listed file is a JPG; otherwise it
                    ' starts at 0, and the page loop below skips numbers that have no image.
                    If (i = 0) Then
                        minPageNumber = pageNumberKey
                    End If
                    minPageNumber = Math.Min(minPageNumber, pageNumberKey)
                    maxPageNumber = Math.Max(maxPageNumber, pageNumberKey)
                End If
            Next

            Dim imagePageObjList As List(Of CImagePage) = New List(Of CImagePage)
            Dim myImagePage As CImagePage
            Dim description As String
            Dim deckImagePath As String

            ' loop over all the files in the Deck image dictionary and create image objects with the same
            ' key in the image page dictionary (text file) in the list
            For paginationKey As Integer = minPageNumber To maxPageNumber
                ' Page numbers with no image are skipped, so gaps in the numbering are allowed.
                If (deckImageDict.ContainsKey(paginationKey)) Then
                    deckImagePath = deckImageDict(paginationKey)
                    ' Every image page needs a TXT with the same number, otherwise this dictionary
                    ' lookup throws.
                    description = IO.File.ReadAllText(imagePageDict(paginationKey))
                    myImagePage = New CImagePage()
                    myImagePage.DBID = Guid.NewGuid.ToString
                    myImagePage.AppName = appName
                    myImagePage.Description = description
                    myImagePage.ImageFile = deckImagePath
                    myImagePage.ImagePageNumber = paginationKey
                    ' Image.FromFile keeps the file locked while the image is alive.
                    myImagePage.DeckImage = Image.FromFile(deckImagePath)
                    myImagePage.DeckID = String.Empty
                    myImagePage.ImagePageChanged = True

                    imagePageObjList.Add(myImagePage)

                End If
            Next
            ' Each page gets a new GUID and is marked as changed before the whole batch is pushed.
            m_CAppDBObj.PushImagePageObjectsToDB(imagePageObjList)
        End If

    End Sub
    ''' <summary>
    ''' When g_TimerWait is True, blocks the calling macro until the countdown window closes. Does
    ''' nothing if no countdown was ever started.
    ''' </summary>
    Public Sub SetWaitTimer()
        Try
            If m_TimerThread Is Nothing Then
                Exit Sub
            End If
            m_WaitTimer = Convert.ToBoolean(GetGlobalVariableValue("g_TimerWait"))
            If m_WaitTimer = True Then
                ' Join returns at once if the timer thread has already ended.
                m_TimerThread.Join()
            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "Maestro::ShowUserScreen", " Unable to retrieve global variable g_TimerWait.")
        End Try
    End Sub

    ''' <summary>
    ''' Opens the normalization form on the workbook sheet. On confirm, it stores the sample list
    ''' and writes the column count and total volume; on cancel, it sets the abort flag and raises
    ''' an error.
    ''' </summary>
    Public Sub ReadNormalizationWorkBook()
        ' variable to execute macro
        Dim myWorkBookPath As String
        Dim myWorkSheetName As String

        Try

            myWorkBookPath = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), CType(GetGlobalVariableValue("g_ExcelWorkBook"), String))
            myWorkSheetName = CType(GetGlobalVariableValue("g_ExcelWorkSheet"), String)


            Dim myNormFrm As New frmNorm(myWorkBookPath, myWorkSheetName)

            Dim myResult As DialogResult = myNormFrm.ShowDialog(Me.HostWindow)
            If myNormFrm.IsCancel = True Then
                SetGlobalVariableValue("g_ApplicationAborted", True)
                RaiseErrorFromVSTA(-9999, "ReadNormalizationWorkBook", "User has aborted the application")
            Else
                m_NormalizationList = myNormFrm.NormalizationList
                SetGlobalVariableValue("g_NumberOfColumnsToProcess", myNormFrm.NumberOfSampleColumns)
                SetGlobalVariableValue("g_TotalVolume", myNormFrm.TotalVolume)
            End If
        Catch ex As Exception
            SetGlobalVariableValue("g_ApplicationAborted", True)
            RaiseErrorFromVSTA(-9999, "ReadNormalizationWorkBook", "Unable to load normalization file.")
        End Try

    End Sub

    ''' <summary>
    ''' Publishes the number of normalization samples, opening the form first if the list is not
    ''' loaded yet.
    ''' </summary>
    Public Sub GetTotalNormalizationSamples()
        Try
            If m_NormalizationList Is Nothing Then
                ReadNormalizationWorkBook()
            End If
            SetLocalVariableValue("l_NumberOfSamples", m_NormalizationList.Count)
        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "Maestro::GetTotalNumberOfNormalizationSample", "Unable to set local variable l_NumberOfSamples")
        End Try
    End Sub

    ''' <summary>
    ''' Publishes the source row, column and aspirate volume of the sample at the 1-based
    ''' l_CurrentSampleIndex, so index 1 reads the first entry. A Nothing entry publishes zeros.
    ''' </summary>
    Public Sub GetNextNormalizationSample()
        Dim mySampleColumnNumber As Integer = 0
        Dim mySampleAspVolume As Single = 0.0
        Dim myCurrentSampleIndex As Integer
        Dim aNorm As CNorm
        Dim mySampleRowNumber As Integer = 0
        myCurrentSampleIndex = CInt(GetLocalVariableValue("l_CurrentSampleIndex"))
        Try
            If m_NormalizationList Is Nothing Then
                GetTotalNormalizationSamples()
            End If
            ' Index 0, or an index beyond the list size, throws ArgumentOutOfRangeException, which
            ' the catch reports.
            aNorm = m_NormalizationList(myCurrentSampleIndex - 1)
            If aNorm Is Nothing = False Then
                ' The aspirate volume is the sample's ConcentrationVolume, converted to Single.
                mySampleAspVolume = CSng(aNorm.Sample.ConcentrationVolume)
                GetRowColBasedOnWellID(aNorm.SourceWellID, mySampleRowNumber, mySampleColumnNumber)
            End If
            SetLocalVariableValue("l_SampleRowNumber", mySampleRowNumber)
            SetLocalVariableValue("l_SampleColumnNumber", mySampleColumnNumber)
            SetLocalVariableValue("l_SampleAspirateVolume", mySampleAspVolume)
        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "Maestro::GetNextNormalizationSample", "Unable to set local variable l_SampleRowNumber, l_SampleColumnNumber, or l_SampleAspirateVolume")
        End Try
    End Sub

    ''' <summary>
    ''' Reads both the plate layout sheet and the barcode index sheet; each reader reports its own
    ''' errors and sets the abort flag itself.
    ''' </summary>
    Public Sub ValidateWorkBook()
        Try
            ReadExcelSpreadSheet()
            ReadDNABarcodeIndex()
        Catch ex As Exception
            RaiseErrorFromVSTA(-9999, "VSTA::ValidateWorkBook", "Unable to validate reagent sheet. Please check to make sure the sheet(s) are in correct format")
        End Try
    End Sub

    '=======================================================================================
    ' Following macros are defined for Maestro deck management
    '=======================================================================================

    Public Sub InitializeDeckData()

        Dim layoutName As String
        Dim i As Integer

        ' Both modules receive this instance in their _maestro field before any deck data is
        ' built. This macro must run before PopulateDeckLocation, PopulateMaestroDeckForStep,
        ' DisplayDeckConfirmationScreen and the vision lookups, which all read m_DeckPopulation.
        MainModule._maestro = Me
        DeckConfirmation.MainModule._maestro = Me

        'Get total number of major steps and major step names
        '----------------------------------------------------
        m_DeckPopulation = New CDeckPopulation
        ' The step-name array has indices 0 to cntSteps+1, and only 1 to cntSteps are filled. With
        ' 3 steps, g_StepName1 to g_StepName3 go into slots 1 to 3.
        Dim cntSteps As Integer = CInt(GetGlobalVariableValue("g_NumberOfMajorSteps"))
        Dim stepNames(cntSteps + 1) As String

        For i = 1 To cntSteps
            stepNames(i) = CStr(GetGlobalVariableValue("g_StepName" & CStr(i)))
        Next i

        'initialize deck layout for different steps
        layoutName = CStr(GetGlobalVariableValue("g_ApplicationName"))
        ' The application name also serves as the layout name for every step.
        m_DeckPopulation.InitializeMajorSteps(cntSteps, stepNames, layoutName)

    End Sub

    ''' <summary>
    ''' Adds one planned position to the current major step from five comma-separated macro inputs:
    ''' location, consumable name, location type, stack count and a last-columns flag. Only the
    ''' location is upper-cased, and only the name and type are trimmed, so
    ''' "a2,Plate,Magnet,1,False" targets A2. Fewer than five inputs throws when indexing.
    ''' </summary>
    Public Sub PopulateDeckLocation()
        ' Parse the Paramters.
        '---------------------
        Dim p() As String = Split(MacroParameterInputs, ",")
        Dim Location As String = p(0).ToUpper()
        Dim ConsName As String = p(1).Trim
        Dim LocType As String = p(2).Trim
        Dim NumStacked As Integer = CInt(p(3))
        Dim IsLastCols As Boolean = CBool(p(4))

        Dim LocationType As eLocationType
        Dim NotificationMessage As String

        ' if NumStacked is 1 then the bottom has to fil the entire column
        '----------------------------------------------------------------
        If m_DeckPopulation Is Nothing Then RaiseErrorFromVSTA(1, "PopulateDeckLocation()", _
            "Please call the VSTA Macro InitializeDeckData prior to calling PopulateDeckLocation.")

        ' Check the Location.
        '--------------------
        If Location = String.Empty Then
            RaiseErrorFromVSTA(1, "Error in PopulateDeckLocation()", "PopulateDeckLocation requires a " & _
               "string Input Parameter 1 stipulating the Location.")
        Else
            If Not CheckLocation(Location) Then RaiseErrorFromVSTA(1, _
            "Error in PopulateDeckLocation()", "Location: " & Location & " is not a valid Deck Location.")
        End If

        ' Check the LocType.
        '-------------------
        If LocType = String.Empty Then
            RaiseErrorFromVSTA(1, "Error in PopulateDeckLocation()", "PopulateDeckLocation requires a " & _
               "string Input Parameter 3 stipulating the Location Type.")
        End If
        ' g_MajorStep selects which step's plan receives the position.
        Dim MajorStep As Integer = CInt(GetGlobalVariableValue("g_MajorStep"))
        LocationType = LookupLocationType(LocType)

        NotificationMessage = String.Empty
        ' An empty consumable name is allowed and leaves the notification message empty. A known
        ' name gives a message such as "A2 Consumable".
        If ConsName <> String.Empty Then


            If DeckUtils.DoesConsumableExist(ConsName) Then
                NotificationMessage = Location & " Consumable"
            Else
                RaiseErrorFromVSTA(1, "Error in PopulateDeckLocation()", _
                      "Consumable '" & ConsName & "' does not exist in the Consumables Database.")
            End If
        End If

        m_DeckPopulation.AddConsumableToMajorStep(MajorStep, Location, LocationType, _
            ConsName, NotificationMessage, NumStacked, IsLastCols)

    End Sub

#Region "PopulateMaestroDeck Methods"

    ''' <summary>
    ''' Macro form: uses g_MajorStep and layout "MainLayout" unless the first macro input names
    ''' another layout. An empty input string splits into one empty element, so the default stays.
    ''' </summary>
    Public Sub PopulateMaestroDeckForStep()

        Dim LayoutName As String = "MainLayout"
        Dim MajorStep As Integer = CInt(GetGlobalVariableValue("g_MajorStep"))
        If m_DeckPopulation Is Nothing Then RaiseErrorFromVSTA(1, "PopulateMaestroDeckForStep()", _
                "Please call the VSTA Macro InitializeDeckData prior to calling " & _
                "PopulateMaestroDeckForSetup.")

        Dim Params As String() = Split(MacroParameterInputs, ",")
        If Params(0) <> String.Empty Then LayoutName = Params(0)
        PopulateMaestroDeckForStep(MajorStep, LayoutName)

    End Sub

    ''' <summary>
    ''' Shows the deck confirmation window for g_MajorStep, with content from folder
    ''' g_DeckLayoutFolder under common application data.
    ''' </summary>
    Public Sub DisplayDeckConfirmationScreen()

        MainModule._maestro = Me
        Dim AppPath As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), _
                                                CStr(GetGlobalVariableValue("g_DeckLayoutFolder")))
        Dim MajorStep As Integer = CInt(GetGlobalVariableValue("g_MajorStep"))

        If m_DeckPopulation Is Nothing Then RaiseErrorFromVSTA(1, "DisplayDeckConfirmationScreen()", _
            "Please call the VSTA Macro InitializeDeckData prior to calling " & _
            "DisplayDeckConfirmationScreen.")
        Dim MyDeckConfirmationDlg As New frmDeckLayout

        MyDeckConfirmationDlg.PrepareContentForDisplay(AppPath, MajorStep, m_DeckPopulation)

        MyDeckConfirmationDlg.ShowDialog(Me.HostWindow)
        MyDeckConfirmationDlg.Dispose()

    End Sub

#End Region
#Region "Vision Macros"
    ' Name: VisionInit
    ' Purpose: initialize the vision executor
    Public Sub VisionInit()
        Try
            ' initialize vision executor
            _vExec = New CVisionExecutor
            ' The host reports simulation mode as the string "True". The executor is initialised
            ' in that mode, with this instance as its host.
            If (QueryMaestroProperty("SimulationMode", String.Empty) = "True") Then
                _vExec.init(True, Me)
            Else
                _vExec.init(False, Me)
            End If

            ' initialize collections
            _currentLayoutName = String.Empty
            ' Resetting these fields and the result collection starts a fresh vision session.
            ' VisionSetCurrentLayoutName must follow to fill the dictionary.
            _currentDeckLocation = String.Empty
            _currentExpectedNotch = String.Empty
            _currentExpectedColor = String.Empty
            _allDeckConsumablesDict = New Dictionary(Of String, CConsumable)
            _consumablesManager = New CConsumablesManager
            ' Consumables are loaded with an empty argument. PopulateDictEntry later looks them up
            ' by deck variable name.
            _consumablesManager.LoadConsumables(String.Empty)
            _currentConsumable = Nothing
            _currentConsumableName = String.Empty
            _currentConsumableCategory = String.Empty
            _visionFeatureResults = New Microsoft.VisualBasic.Collection

            ' initial camera brightness
            _brightness = 5
        Catch ex As Exception
            RaiseErrorFromVSTA(1, "Error in VisionInit()", ex.Message)
        End Try
    End Sub

    ' Emgu CV: Reconciliation
    ' =======================
    ' Name: VisionRecA2 - check the reconciliation of 4 consumables on rows A and B in columns 2 and 3
    ' Purpose: check consumables against the database
    Public Sub VisionRecA2()
        ' The block order is top-left, bottom-left, top-right, bottom-right, so index 3 is B3.
        ' VisionOKToProceed_CheckSingleLocation relies on this order for its error index.
        Try
            _loc(0) = "A2"
            _loc(1) = "B2"
            _loc(2) = "A3"
            _loc(3) = "B3"
            _vExec.RecF(GetConsumableFromDict(_loc(0)), _
                            GetConsumableFromDict(_loc(1)), _
                            GetConsumableFromDict(_loc(2)), _
                            GetConsumableFromDict(_loc(3)), _
                            GetDeckLocationTypes, _
                            GetDeckLocationsNumStackedConsumables, _
                            GetDeckLocationsWithLidPresent)
        Catch ex As Exception
            RaiseErrorFromVSTA(2, "Error in VisionRecA2()", ex.Message)
        End Try
    End Sub

    ' Name: VisionRecC2 - check the reconciliation of 4 consumables on rows C and D in columns 2 and 3
    Public Sub VisionRecC2()
        ' Same order as in VisionRecA2: C2, D2, C3, D3.
        Try
            _loc(0) = "C2"
            _loc(1) = "D2"
            _loc(2) = "C3"
            _loc(3) = "D3"
            _vExec.RecF(GetConsumableFromDict(_loc(0)), _
                            GetConsumableFromDict(_loc(1)), _
                            GetConsumableFromDict(_loc(2)), _
                            GetConsumableFromDict(_loc(3)), _
                            GetDeckLocationTypes, _
                            GetDeckLocationsNumStackedConsumables, _
                            GetDeckLocationsWithLidPresent)
        Catch ex As Exception
            RaiseErrorFromVSTA(3, "Error in VisionRecC2()", ex.Message)
        End Try
    End Sub

    ' Name: VisionRecC4 - check the reconciliation of 4 consumables on rows C and D in columns 4 and 5
    Public Sub VisionRecC4()
        ' Same order: C4, D4, C5, D5.
        Try
            _loc(0) = "C4"
            _loc(1) = "D4"
            _loc(2) = "C5"
            _loc(3) = "D5"
            _vExec.RecF(GetConsumableFromDict(_loc(0)), _
                            GetConsumableFromDict(_loc(1)), _
                            GetConsumableFromDict(_loc(2)), _
                            GetConsumableFromDict(_loc(3)), _
                            GetDeckLocationTypes, _
                            GetDeckLocationsNumStackedConsumables, _
                            GetDeckLocationsWithLidPresent)
        Catch ex As Exception
            RaiseErrorFromVSTA(4, "Error in VisionRecC4()", ex.Message)
        End Try
    End Sub

    ' Name: VisionRecA4 - check the reconciliation of 4 consumables on rows A and B in columns 4 and 5
    Public Sub VisionRecA4()
        ' Same order: A4, B4, A5, B5.
        Try
            _loc(0) = "A4"
            _loc(1) = "B4"
            _loc(2) = "A5"
            _loc(3) = "B5"
            _vExec.RecF(GetConsumableFromDict(_loc(0)), _
                            GetConsumableFromDict(_loc(1)), _
                            GetConsumableFromDict(_loc(2)), _
                            GetConsumableFromDict(_loc(3)), _
                            GetDeckLocationTypes, _
                            GetDeckLocationsNumStackedConsumables, _
                            GetDeckLocationsWithLidPresent)
        Catch ex As Exception
            RaiseErrorFromVSTA(5, "Error in VisionRecA4()", ex.Message)
        End Try
    End Sub

    ' Name: GetDeckLocationTypes()
    ' Purpose: puts the location types of the 4 possible locations in a string array and returns it
    Private Function GetDeckLocationTypes() As String()
        ' Looks up each block location in the current major step's plan and names its type for the
        ' vision module. The empty defaults are overwritten in the loop.
        Dim locationTypes(3) As String
        locationTypes(0) = String.Empty
        locationTypes(1) = String.Empty
        locationTypes(2) = String.Empty
        locationTypes(3) = String.Empty
        For i = 0 To 3
            Dim MajorStep As Integer
            MajorStep = CInt(GetGlobalVariableValue("g_MajorStep"))
            ' g_MajorStep is read for every location, and LookupDeckNumber turns the deck ID into
            ' the key used by DeckLayoutList.
            locationTypes(i) = VisionLocationType(m_DeckPopulation.DeckList(MajorStep).DeckLayoutList(m_DeckPopulation.LookupDeckNumber(_loc(i))).LocationType)
        Next
        Return locationTypes
    End Function

    ' Name: VisionLocationType
    ' Purpose: names a location type by the family the vision module checks it as
    Private Function VisionLocationType(ByVal LocationType As eLocationType) As String
        ' Groups the 96- and 384-well CPAC types into one microplate family and all three shaker
        ' types into one shaker family. Any other type, such as Magnet or CPAC_Deepwell, is
        ' returned as its enum name.
        Select Case LocationType
            Case eLocationType.CPAC_Microplate96, eLocationType.CPAC_Microplate384 : Return StaticClass.LOCATIONTYPE_CPAC_MICROPLATE
            Case eLocationType.CPAC_Unused : Return StaticClass.LOCATIONTYPE_CPAC_UNSPECIFIED
            Case eLocationType.Shaker96, eLocationType.Shaker384, eLocationType.ShakerUnused : Return StaticClass.LOCATIONTYPE_SHAKER
        End Select
        Return LocationType.ToString
    End Function

    ' Name: GetDeckLocationsNumStackedConsumables
    ' Purpose: puts the number of stacked consumables at each of the 4 possible rec locations in an int array and returns it
    Private Function GetDeckLocationsNumStackedConsumables() As Integer()
        ' The host's stack count at each block location replaces the default of 1.
        Dim numStackedConsumables(3) As Integer
        numStackedConsumables(0) = 1
        numStackedConsumables(1) = 1
        numStackedConsumables(2) = 1
        numStackedConsumables(3) = 1
        For i = 0 To 3
            numStackedConsumables(i) = GetStackedConsumablesAtLocation(_loc(i))
        Next
        Return numStackedConsumables
    End Function

    ''' <summary>
    ''' Returns the lid flags from the step plan for each block location, using the same deck-number
    ''' lookup as GetDeckLocationTypes.
    ''' </summary>
    Private Function GetDeckLocationsWithLidPresent() As Boolean()
        Dim isLidPresent(3) As Boolean
        isLidPresent(0) = False
        isLidPresent(1) = False
        isLidPresent(2) = False
        isLidPresent(3) = False
        For i = 0 To 3
            Dim MajorStep As Integer
            MajorStep = CInt(GetGlobalVariableValue("g_MajorStep"))
            isLidPresent(i) = m_DeckPopulation.DeckList(MajorStep).DeckLayoutList(m_DeckPopulation.LookupDeckNumber(_loc(i))).Lid
        Next
        Return isLidPresent
    End Function

    ' Emgu CV: Tip Detection
    ' ======================
    ' Name: VisionTips
    ' Purpose: check if 96 tips on the current adapter or top of stack in every position of the tip box at D1 are good or bad
    Public Sub VisionTips()
        Try
            _vExec.TipDetect()
        Catch ex As Exception
            RaiseErrorFromVSTA(6, "Error in VisionTips()", ex.Message)
        End Try
    End Sub

    ' Emgu CV: Height Detection
    ' =========================
    ' Name: VisionHeight
    ' Purpose: check the estimated heights of the consumables that are stacked on the location stored in the global g_VisionDeckLocation
    Public Sub VisionHeight()
        Try
            Dim loc As String = CStr(GetGlobalVariableValue("g_VisionDeckLocation"))
            ' The location is taken from g_VisionDeckLocation, which the calling method sets
            ' before each single-location check.
            _vExec.CalcHeight(loc)
        Catch ex As Exception
            RaiseErrorFromVSTA(7, "Error in VisionHeight()", ex.Message)
        End Try
    End Sub

    ' Emgu CV: Notch Detection
    ' ========================
    ' Name: VisionNotchOn96
    ' Purpose: check notch on location at location stored in the global g_VisionDeckLocation
    Public Sub VisionNotchOn96()
        Try
            Dim loc As String = CStr(GetGlobalVariableValue("g_VisionDeckLocation"))
            ' Expects _currentExpectedNotch to come from VisionSetCurrentDeckLocationAndConsumable
            ' for the same location. The 96- and 384-well checks pass the stack count; the
            ' deep-well and multi-well checks pass the consumable.
            _vExec.NotchDetect_96(_currentExpectedNotch, GetStackedConsumablesAtLocation(loc))
        Catch ex As Exception
            RaiseErrorFromVSTA(8, "Error in VisionNotchOn96()", ex.Message)
        End Try
    End Sub

    Public Sub VisionNotchOn96DWP()
        Try
            ' Passes the consumable from the dictionary, which is Nothing for an empty or unknown
            ' location.
            _vExec.NotchDetect_96DWP(_currentExpectedNotch, GetConsumableFromDict(CStr(GetGlobalVariableValue("g_VisionDeckLocation"))))
        Catch ex As Exception
            RaiseErrorFromVSTA(9, "Error in VisionNotchOn96DWP()", ex.Message)
        End Try
    End Sub

    ' Name: VisionNotchOn384
    ' Purpose: check notch on location at location stored in the global g_VisionDeckLocation
    Public Sub VisionNotchOn384()
        Try
            Dim loc As String = CStr(GetGlobalVariableValue("g_VisionDeckLocation"))
            _vExec.NotchDetect_384(_currentExpectedNotch, GetStackedConsumablesAtLocation(loc))
        Catch ex As Exception
            RaiseErrorFromVSTA(10, "Error in VisionNotchOn384()", ex.Message)
        End Try
    End Sub

    ' Name: VisionNotch4Well
    ' Purpose: check notch on location at location stored in the global g_VisionDeckLocation
    Public Sub VisionNotchOn4Well()
        Try
            _vExec.NotchDetect_4Well(_currentExpectedNotch, GetConsumableFromDict(CStr(GetGlobalVariableValue("g_VisionDeckLocation"))))
        Catch ex As Exception
            RaiseErrorFromVSTA(11, "Error in VisionNotchOn4Well()", ex.Message)
        End Try
    End Sub

    ' Name: VisionNotchOn12Well
    ' Purpose: check notch on location at location stored in the global g_VisionDeckLocation
    Public Sub VisionNotchOn12Well()
        Try
            _vExec.NotchDetect_12Well(_currentExpectedNotch, GetConsumableFromDict(CStr(GetGlobalVariableValue("g_VisionDeckLocation"))))
        Catch ex As Exception
            RaiseErrorFromVSTA(12, "Error in VisionNotchOn12Well()", ex.Message)
        End Try
    End Sub

    ' Emgu CV: Sunken Deck Detection
    ' ==============================
    ' Name: VisionSunkenDeckA1
    ' Purpose: at sunken deck location A1, the vision macro checks that consumables at locations A0, B0, A1, and B1 are all either present or location is empty
    Public Sub VisionSunkenDeckA1()
        Try
            ' A1 is checked together with A0, B0, A1 and B1 by passing their consumables, with
            ' Nothing where a position is empty.
            _vExec.SunkenDeck("A1", GetConsumableFromDict("A0"), GetConsumableFromDict("B0"), GetConsumableFromDict("A1"), GetConsumableFromDict("B1"))
        Catch ex As Exception
            RaiseErrorFromVSTA(13, "Error in VisionSunkenDeckA1()", ex.Message)
        End Try
    End Sub

    ' Name: VisionSunkenDeckC1
    ' Purpose: at sunken deck location C1, the vision macro checks that consumables at locations C0, D0, C1, and D1 are all either present or location is empty
    Public Sub VisionSunkenDeckC1()
        Try
            ' Same check for C1, using C0, D0, C1 and D1.
            _vExec.SunkenDeck("C1", GetConsumableFromDict("C0"), GetConsumableFromDict("D0"), GetConsumableFromDict("C1"), GetConsumableFromDict("D1"))
        Catch ex As Exception
            RaiseErrorFromVSTA(14, "Error in VisionSunkenDeckC1()", ex.Message)
        End Try
    End Sub

    ' Emgu CV: Release
    ' ================
    ' Name: VisionRelease
    ' Purpose: releases / cleans up / destroys all objects and memory used for VisionNotchDetect
    Public Sub VisionRelease()
        Try
            _vExec.Release()
        Catch ex As Exception
            RaiseErrorFromVSTA(15, "Error in VisionRelease()", ex.Message)
        End Try
    End Sub

    ' Check Simulation Mode
    ' Name: VisionCheckSimulationMode()
    ' Purpose: checks for simulation mode
    Public Sub VisionCheckSimulationMode()
        Try
            ' check for simulation mode
            If (QueryMaestroProperty("SimulationMode", String.Empty) = "True") Then
                ' Writes the integer 1 or 0 rather than a Boolean.
                SetGlobalVariableValue("g_VisionInSimMode", 1)
            Else
                SetGlobalVariableValue("g_VisionInSimMode", 0)
            End If
        Catch ex As Exception
            RaiseErrorFromVSTA(16, "Error in VisionCheckSimulationMode()", ex.Message)
        End Try
    End Sub

    ' Name: VisionSetPlateName
    ' Purpose: retrieves input for platename or layoutname
    Public Sub VisionSetCurrentLayoutName()
        ' Takes the layout name from the first macro input and fills the deck dictionary. Entries
        ' are added with Add, so a second call without VisionInit throws on the first duplicate
        ' key and raises error 17.
        Try
            Dim parameters() As String = Split(MacroParameterInputs, ",")
            _currentLayoutName = parameters(0)
            OrchestratePopulatingDict()
        Catch ex As Exception
            RaiseErrorFromVSTA(17, "Error in VisionSetCurrentLayoutName()", ex.Message)
        End Try
    End Sub

    ' Name: VisionSetCurrentDeckLocationAndConsumable()
    ' Purpose: sets current deck location and its consumable
    Public Sub VisionSetCurrentDeckLocationAndConsumable()
        ' Loads the consumable at g_VisionDeckLocation into the current-consumable fields and
        ' globals. The expected notch corner is checked in the order upper-left, lower-left,
        ' upper-right, lower-right, so the first flag set wins. An empty position sets
        ' g_VisionOKToProceed_SingleLocation to False; a location missing from the dictionary does
        ' the same and raises error 18.
        Try
            SetGlobalVariableValue("g_VisionOKToProceed_SingleLocation", True)

            _currentDeckLocation = CType(GetGlobalVariableValue("g_VisionDeckLocation"), String)
            If _allDeckConsumablesDict.ContainsKey(_currentDeckLocation) Then
                If _allDeckConsumablesDict(_currentDeckLocation) Is Nothing = False Then
                    _currentConsumable = _allDeckConsumablesDict(_currentDeckLocation)
                    _currentConsumableName = _currentConsumable.Name
                    _currentConsumableCategory = _currentConsumable.Category

                    ' Name, category, density, height and well shape are published so that the
                    ' calling method can branch on them.
                    SetGlobalVariableValue("g_VisionConsumableName", _currentConsumable.Name)
                    SetGlobalVariableValue("g_VisionConsumableCategory", _currentConsumable.Category)
                    SetGlobalVariableValue("g_VisionConsumableDensity", _currentConsumable.Density)
                    SetGlobalVariableValue("g_VisionConsumableHeight", _currentConsumable.Height)
                    SetGlobalVariableValue("g_VisionConsumableWellShape", _currentConsumable.WellShape)

                    If _currentConsumable.NotchUL = True Then
                        _currentExpectedNotch = "ul"
                    ElseIf _currentConsumable.NotchLL = True Then
                        _currentExpectedNotch = "ll"
                    ElseIf _currentConsumable.NotchUR = True Then
                        _currentExpectedNotch = "ur"
                    ElseIf _currentConsumable.NotchLR = True Then
                        _currentExpectedNotch = "lr"
                    Else
                    End If

                    _currentExpectedColor = _currentConsumable.Color
                Else
                    SetGlobalVariableValue("g_VisionOKToProceed_SingleLocation", False)
                    _currentConsumable = Nothing
                End If
            Else
                SetGlobalVariableValue("g_VisionOKToProceed_SingleLocation", False)
                _currentConsumable = Nothing
                Throw New Exception("Deck Consumables dictionary is not properly initialized.")
            End If
        Catch ex As Exception
            RaiseErrorFromVSTA(18, "Error in VisionSetCurrentDeckLocationAndConsumable()", ex.Message)
        End Try
    End Sub

    ' Name: VisionStoreSunkenDeck
    ' Purpose: stores the current sunken deck result at location and appends to collection of vision features for the deck or location
    Public Sub VisionStoreSunkenDeck()
        Try
            ' The g_VisionLogToDatabase flag is passed to the executor along with each stored
            ' result.
            Dim flag As Boolean = CBool(GetGlobalVariableValue("g_VisionLogToDatabase"))
            _vExec.storeDiagnoseSunkenDeck(_currentDeckLocation, _visionFeatureResults, flag)
        Catch ex As Exception
            RaiseErrorFromVSTA(19, "Error in VisionStoreSunkenDeck()", ex.Message)
        End Try
    End Sub

    ' Name: VisionStoreRecA2
    ' Purpose: stores the current rec results at location A2 and appends to collection of vision features for the deck or location
    Public Sub VisionStoreRec()
        Try
            Dim flag As Boolean = CBool(GetGlobalVariableValue("g_VisionLogToDatabase"))
            ' The result is filed under the block's first location, for example A2 for the A2
            ' block, with all four IDs joined as "A2|B2|A3|B3".
            ' VisionOKToProceed_CheckSingleLocation finds it by that first location.
            _currentDeckLocation = _loc(0)
            _vExec.storeRec(_currentDeckLocation, _loc(0) + "|" + _loc(1) + "|" + _loc(2) + "|" + _loc(3), _visionFeatureResults, flag)
        Catch ex As Exception
            RaiseErrorFromVSTA(20, "Error in VisionStoreRec()", ex.Message)
        End Try
    End Sub

    ' Name: VisionStoreNotch
    ' Purpose: stores the current notch result at location and appends to collection of vision features for the deck or location
    Public Sub VisionStoreNotch()
        Try
            Dim flag As Boolean = CBool(GetGlobalVariableValue("g_VisionLogToDatabase"))
            ' Needs _currentDeckLocation and _currentExpectedNotch from the last
            ' VisionSetCurrentDeckLocationAndConsumable call.
            _vExec.StoreNotch(_currentDeckLocation, _currentExpectedNotch, _visionFeatureResults, flag)
        Catch ex As Exception
            RaiseErrorFromVSTA(21, "Error in VisionStoreNotch()", ex.Message)
        End Try
    End Sub

    ' Name: VisionStoreHeight
    ' Purpose: stores the current height result at location and appends to collection of vision features for the deck or location
    Public Sub VisionStoreHeight()
        Try
            ' The host's stack count at the current location is passed to the executor as text.
            Dim numStackedConsumables As Integer = GetStackedConsumablesAtLocation(_currentDeckLocation)
            Dim flag As Boolean = CBool(GetGlobalVariableValue("g_VisionLogToDatabase"))
            _vExec.storeHeight(_currentDeckLocation, numStackedConsumables.ToString, _visionFeatureResults, flag)
        Catch ex As Exception
            RaiseErrorFromVSTA(22, "Error in VisionStoreHeight()", ex.Message)
        End Try
    End Sub

    ' Name: VisionStoreTips
    ' Purpose: stores the current tips result at location and appends to collection of vision features for the deck or location
    Public Sub VisionStoreTips()
        Try
            Dim sub_loc As String = "ALL" ' can be "A8" or "H12" or "ALL"
            Dim flag As Boolean = CBool(GetGlobalVariableValue("g_VisionLogToDatabase"))
            _vExec.storeTips(_currentDeckLocation, sub_loc, _visionFeatureResults, flag)
        Catch ex As Exception
            RaiseErrorFromVSTA(23, "Error in VisionStoreTips()", ex.Message)
        End Try
    End Sub

#Region "Vision-Private Utility Methods"
    ''' <summary>
    ''' Visits all 24 positions column by column: A0, B0, C0, D0, then A1, and so on up to D5.
    ''' </summary>
    Private Sub OrchestratePopulatingDict()
        For j As Integer = 0 To 5
            PopulateDictEntry("A" & j.ToString)
            PopulateDictEntry("B" & j.ToString)
            PopulateDictEntry("C" & j.ToString)
            PopulateDictEntry("D" & j.ToString)
        Next
    End Sub

    ''' <summary>
    ''' Every position gets a key. A position with no deck variable in the layout maps to Nothing,
    ''' so ContainsKey is True even though the value may be empty.
    ''' </summary>
    Private Sub PopulateDictEntry(ByVal deckLocation As String)
        Dim deckVariableName As String
        deckVariableName = GetDeckVarIDAtLocation(deckLocation, _currentLayoutName)
        If deckVariableName <> String.Empty Then
            _allDeckConsumablesDict.Add(deckLocation, _consumablesManager.Consumable(deckVariableName))
        Else
            _allDeckConsumablesDict.Add(deckLocation, Nothing)
        End If
    End Sub

    ' Name: VisionCheckIfOkToProceed()
    ' Purpose: digs through all current results and displays MsgBox if consumable name on deck is incorrect
    Public Sub VisionCheckIfOkToProceed()
        ' Runs the matching diagnosis for every failed result collected so far and, if any failed,
        ' asks the operator whether to continue. The abort flag is first written "False", then
        ' "True" only if the operator declines.
        Try
            Dim errTime As Boolean = False
            ' goes through all the vision features in the result collection
            For Each vf As CVisionFeature In _visionFeatureResults
                ' and checks for errors in all the features
                If vf.ErrorFlag = True Then
                    errTime = True
                    If vf.Feature = "Height" Then
                        _vExec.DiagnoseHeight(vf)
                    ElseIf vf.Feature = "Notch" Then
                        ' A notch failure picks its diagnosis from the location's consumable: the
                        ' deep-well category uses the general diagnosis, density 96 uses the
                        ' 96-well one, and anything else uses the general one. The location must
                        ' hold a consumable in the dictionary.
                        If _allDeckConsumablesDict(vf.DeckLocation).Category = "Deep Well" Then
                            _vExec.DiagnoseNotch(vf)
                        Else
                            If _allDeckConsumablesDict(vf.DeckLocation).Density = 96 Then
                                _vExec.DiagnoseNotch_96(vf)
                            Else
                                _vExec.DiagnoseNotch(vf)
                            End If
                        End If
                    ElseIf vf.Feature = "Rec" Then
                        _vExec.DiagnoseRec(vf)
                    ElseIf vf.Feature = "SD" Then
                        _vExec.DiagnoseSunkenDeck(vf)
                    ElseIf vf.Feature = "Tip" Then
                        _vExec.DiagnoseTip(vf)
                    Else
                    End If
                End If
            Next
            SetGlobalVariableValue("g_ApplicationAborted", "False")
            If errTime = True Then
                Dim proceedForm As New OKToProceedForm
                proceedForm.ShowDialog(Me.HostWindow)
                If proceedForm.OKToProceed = False Then
                    SetGlobalVariableValue("g_ApplicationAborted", "True")
                End If
            End If
        Catch ex As Exception
            RaiseErrorFromVSTA(24, "Error in VisionCheckIfOkToProceed()", ex.Message)
        End Try
    End Sub

    ' Name: VisionOKToProceed_CheckSingleLocation
    ' Purpose: checks whether the current deck location may proceed
    Public Sub VisionOKToProceed_CheckSingleLocation()
        ' Decides whether g_VisionDeckLocation may proceed, using the block reconciliation
        ' results. The location picks its block's anchor (A2, C2, A4 or C4) and its index in that
        ' block's VisionRec order; a failed Rec result for that anchor with an error at that index
        ' blocks it. B3 maps to anchor A2, index 3, and D4 maps to C4, index 1.
        Try
            Dim myDeckLocation As String
            myDeckLocation = CType(GetGlobalVariableValue("g_VisionDeckLocation"), String)
            Dim loc As String = String.Empty
            ' Locations outside the four blocks, such as A0 or D1, keep an empty anchor and index
            ' 0, so they match only a Rec result stored with no block set.
            Dim ind As Integer = 0
            ' determine the group of deck locations - are we checking - A1B2 or C1D2 or A4B4 or C4D4
            If myDeckLocation = "A2" Or myDeckLocation = "A3" Or myDeckLocation = "B2" Or myDeckLocation = "B3" Then
                loc = "A2"
            ElseIf myDeckLocation = "C2" Or myDeckLocation = "C3" Or myDeckLocation = "D2" Or myDeckLocation = "D3" Then
                loc = "C2"
            ElseIf myDeckLocation = "A4" Or myDeckLocation = "A5" Or myDeckLocation = "B4" Or myDeckLocation = "B5" Then
                loc = "A4"
            ElseIf myDeckLocation = "C4" Or myDeckLocation = "C5" Or myDeckLocation = "D4" Or myDeckLocation = "D5" Then
                loc = "C4"
            Else
                'loc remains empty
            End If

            ' determine the index of testing proceed
            If myDeckLocation = "A2" Or myDeckLocation = "C2" Or myDeckLocation = "A4" Or myDeckLocation = "C4" Then
                ind = 0
            ElseIf myDeckLocation = "B2" Or myDeckLocation = "D2" Or myDeckLocation = "B4" Or myDeckLocation = "D4" Then
                ind = 1
            ElseIf myDeckLocation = "A3" Or myDeckLocation = "C3" Or myDeckLocation = "A5" Or myDeckLocation = "C5" Then
                ind = 2
            ElseIf myDeckLocation = "B3" Or myDeckLocation = "B5" Or myDeckLocation = "D3" Or myDeckLocation = "D5" Then
                ind = 3
            Else
                ' ind remains 0
            End If

            ' initialize test variables
            Dim currLoc As String
            Dim currRec As CVisionFeature

            ' set group test and individual test to True
            SetGlobalVariableValue("g_VisionOKToProceed_SingleLocation", True)
            ' Both the global and the local flag start True, and any blocking result turns them
            ' False.
            Dim okToProceed As Boolean = True

            ' loop though all the visio features in the collection
            ' this needs to be done instead of just checking the consumable name in case
            ' one person's consumable is broken and the other cannot proceed
            For Each currRec In _visionFeatureResults
                ' check if the current vision feature is in the same group and if it has an error at that location
                If currRec.Feature = "Rec" And currRec.DeckLocation = loc And currRec.ErrorFlag = True Then
                    ' if the entire group cannot be ok'ed to proceed, the that disables individual proceeding
                    If currRec.RR.errors(ind) = True Then
                        SetGlobalVariableValue("g_VisionOKToProceed_SingleLocation", False)
                        okToProceed = False
                    End If
                End If
            Next

            ' if okToProceed is okToProceed or individual check is ok, set camera properties based on deck loc
            If okToProceed Then
                ' Camera settings and the riser flag are updated only when the location may
                ' proceed.
                VisionSetCameraPropertiesBasedOnDeckLoc()
                '================================================================================
                ' a location that is not a plate locator is treated as having a riser
                '----------------------------------------------------------------------------------
                Dim myMajorStep As Integer = CInt(GetGlobalVariableValue("g_MajorStep"))
                ' Any location type other than PlateLocator counts as having a riser.
                If m_DeckPopulation.DeckList(myMajorStep).DeckLayoutList(m_DeckPopulation.LookupDeckNumber(myDeckLocation)).LocationType <> eLocationType.PlateLocator Then
                    SetGlobalVariableValue("g_VisionSingleLocation_HasRiser", True)
                Else
                    SetGlobalVariableValue("g_VisionSingleLocation_HasRiser", False)
                End If
            End If
        Catch ex As Exception
            RaiseErrorFromVSTA(25, "Error in VisionOKToProceed_CheckSingleLocation()", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Reads g_VisionDeckLocation itself rather than taking a parameter, then pushes the chosen
    ''' brightness to the executor.
    ''' </summary>
    Public Sub VisionSetCameraPropertiesBasedOnDeckLoc()
        Dim myDeckLocation As String
        myDeckLocation = CType(GetGlobalVariableValue("g_VisionDeckLocation"), String)

        If myDeckLocation = "A2" Or myDeckLocation = "A3" Or myDeckLocation = "A4" Then
            ' currently the same properties for all cases - these properties can be adjusted based on test examination
            _brightness = 5
        ElseIf myDeckLocation = "B2" Or myDeckLocation = "B3" Or myDeckLocation = "B4" Then
            ' currently the same properties for all cases - these properties can be adjusted based on test examination
            _brightness = 5
        ElseIf myDeckLocation = "C2" Or myDeckLocation = "C3" Or myDeckLocation = "C4" Then
            ' currently the same properties for all cases - these properties can be adjusted based on test examination
            _brightness = 5
        Else
            _brightness = 5
        End If

        _vExec.Brightness = _brightness
    End Sub
    ''' <summary>
    ''' Returns Nothing both for a location missing from the dictionary and for one mapped to
    ''' Nothing, so callers cannot tell the two apart.
    ''' </summary>
    Private Function GetConsumableFromDict(ByVal deckLocation As String) As CConsumable
        Dim myConsumable As CConsumable = Nothing
        If _allDeckConsumablesDict.ContainsKey(deckLocation) Then
            myConsumable = _allDeckConsumablesDict(deckLocation)
        End If
        Return myConsumable
    End Function
    ''' <summary>
    ''' Runs a lighting evaluation and merges its "hue,saturation,value" result into global
    ''' g_VisionLighting_&lt;location&gt;, taking the location from the first macro input. The
    ''' quadrant text goes unchanged into g_VisionLighting_&lt;location&gt;Quads, for example
    ''' g_VisionLighting_A2Quads.
    ''' </summary>
    Public Sub VisionDoLightingEval()
        Try
            Dim macroInputs() As String = Split(MacroParameterInputs, ",")
            Dim loc As String = macroInputs(0)

            Dim strLighting As String
            Dim strSplit() As String
            Dim res As String = String.Empty
            Dim quads As String = String.Empty
            _vExec.VisionDoLightingEvaluation(res, quads)
            Dim strResult() As String = res.Split(","c)

            strLighting = CStr(GetGlobalVariableValue("g_VisionLighting_" & loc))

            strSplit = strLighting.Split(","c)
            Dim hue As Integer = 0
            Dim sat As Integer = 0
            Dim vol As Integer = 0

            ' take existing hue and saturation values if the hue = 0
            If Convert.ToInt32(strSplit(0)) = 0 Then
                hue = Convert.ToInt32(strResult(0))
                sat = Convert.ToInt32(strResult(1))
                vol = Convert.ToInt32(strResult(2))
            Else
                ' average with existing hue and saturation values
                hue = (Convert.ToInt32(strResult(0)) + Convert.ToInt32(strSplit(0))) / 2
                sat = (Convert.ToInt32(strResult(1)) + Convert.ToInt32(strSplit(1))) / 2
                vol = (Convert.ToInt32(strResult(2)) + Convert.ToInt32(strSplit(2))) / 2
            End If
            SetGlobalVariableValue("g_VisionLighting_" & loc, hue.ToString & "," + sat.ToString & "," + vol.ToString)

            ' Put total quad information into the g_VisionLighting_???Quads global variable
            SetGlobalVariableValue("g_VisionLighting_" & loc & "Quads", quads)

        Catch ex As Exception
            RaiseErrorFromVSTA(26, "Error in VisionDoLightingEval()", ex.Message)
        End Try
    End Sub

    Public Sub VisionGetNumStackedConsumablesAtLocation()
        Try
            Dim loc As String = CStr(GetGlobalVariableValue("g_VisionDeckLocation"))
            Dim numStackedConsumables As Integer = GetStackedConsumablesAtLocation(loc)
            SetGlobalVariableValue("g_VisionNumStackedConsumables", numStackedConsumables)
        Catch ex As Exception
            RaiseErrorFromVSTA(27, "Error in VisionGetNumStackedConsumablesAtLocation()", ex.Message)
        End Try
    End Sub
#End Region
#End Region


#Region "Next Available Tip Box"

    Public Enum HEAD_POSITION_TYPE
        RGRIPPER = 0
        LGRIPPER = 1
        GANTRY = 2
    End Enum
    ' ===============================================================================
    ' global macro to init class level variable
    ' Method Name ResetTipBoxObject()
    '==========================================================================
    Public Sub ResetTipBoxObject()
        ' Clears the tip-box state before a run. The empty dictionary makes the next
        ' GetNextAvailableTipBoxLocation rebuild it, and the sunken-deck flag is read again.
        m_DeckInfoList = Nothing
        m_DeckInfoList = New Dictionary(Of String, CDeckInfo)
        m_CurDeckInfo = Nothing
        m_IsSunkenDeckNGS = Convert.ToBoolean(GetGlobalVariableValue("g_IsSunkenDeckNGS"))

    End Sub
    ' ===========================================================================
    ' GetNextAvailableTipBoxLocation
    ' Purpose: determine next available DeckID 
    '==============================================================================
    Public Sub GetNextAvailableTipBoxLocation()
        ' Chooses the reserved tip box to use next and publishes it. The first pick comes from
        ' g_SpareTipBoxIndexHolderLocation and later picks start from the current position. The
        ' stack count comes from l_NumberOfTipBoxPerDeck, and the pick height of the neighbour in
        ' the next column decides whether picking there conflicts. A conflicting or used-up
        ' position falls back to the first stocked, non-conflicting position in column 0 or 1.
        Const index As Integer = -137 ' NGS offset on D1(-129-8)
        Const scYCoord As Integer = -82
        Dim columnOffset As Integer
        Dim mySubString As String
        Dim epsilon_Z As Integer = 18
        Dim colNum As Integer
        Dim pos As CDeckInfo
        Dim myXfirstCol As Double
        Dim currentHeight As Double
        Dim myFirstCol As CDeckInfo
        Dim myBool As Boolean
        Dim myXcordFirstCol As Double
        Dim myXcoord As Double
        ' Layout whose deck variables and heights feed the position list.
        Dim labPrepLayout As String = CStr(GetGlobalVariableValue("g_MainLayout"))
        ' popluate linked list

        ' reset deck information
        UpdateDeckProperties(labPrepLayout)
        '--------------------------------------------------
        ' update the global variables if processing the last tipbox
        '----------------------------------------------------

        If m_DeckInfoList.Count = 0 Then
            System.Windows.Forms.MessageBox.Show("No more reserved Tip Boxes remaining. Please replenish all Tip Box locations (A0, A1, B0, B1, C0, C1, D0, and D1. Click OK to continue.")
        End If
        '-------------------------------------------------------
        ' first case when no tip box has been picked yet
        '-------------------------------------------------------

        If m_CurDeckInfo Is Nothing Then
            m_PickDeckID = CType(GetGlobalVariableValue("g_SpareTipBoxIndexHolderLocation"), String)

        Else
            m_PickDeckID = m_CurDeckInfo.DeckID
        End If

        ' case 1: if the last aspirate has been done
        pos = m_DeckInfoList(m_PickDeckID)
        ' The pick ID must be a key of the list, A0 to D5, or the lookup above throws. The stack
        ' count from l_NumberOfTipBoxPerDeck replaces the one stored for this position.
        pos.NumStackedPlates = CType(GetLocalVariableValue("l_NumberOfTipBoxPerDeck"), Integer)

        ' The neighbour is in the same row letter, one column up: A0 gives A1, and C1 gives C2.
        colNum = Convert.ToInt32(m_PickDeckID.Substring(1))
        mySubString = m_PickDeckID.Remove(1).Trim
        Dim firstCol As String = mySubString & (colNum + 1)
        myFirstCol = m_DeckInfoList(firstCol)
        '--------------------------------------------
        ' the second column has at lest one tipbox
        ' warming up
        '--------------------------------------------------
        If pos.IsEmpty = False Then
            '-------------------------------------------------
            ' first check for A1 status
            ' if A1 is empty or A1/B1 contains 1 or 2 stack tipbox and A1 = B1
            ' return TRUE, else return FALSE
            '----------------------------------------------------------------
            myFirstCol.IsSunkenDeckNGS = m_IsSunkenDeckNGS
            ' The neighbour's PickZHeight is read after its sunken-deck flag is set, and is
            ' compared against the fixed thresholds below.
            myXfirstCol = myFirstCol.PickZHeight
            ' case where second column is empty
            If myFirstCol.ConsumableHeight = 0 Then
                myFirstCol.IsSunkenDeckNGS = m_IsSunkenDeckNGS
            End If
            'case where the first column is full
            If pos.NumStackedPlates = 3 Or myFirstCol.ConsumableHeight = 0 Then
                ' Three stacked boxes, or a neighbour with height 0, never conflict.
                m_DeckInfoList(m_PickDeckID).IsConflict = False

                'case where there is only 2 plates
            ElseIf pos.NumStackedPlates = 2 Then

                ' With two boxes, the neighbour's pick height decides: above -82 conflicts, below
                ' -82 does not, and exactly -82 keeps the previous flag. A neighbour at -70
                ' therefore conflicts.
                If myXfirstCol > scYCoord Then ' or build the database to store the taught value
                    m_DeckInfoList(m_PickDeckID).IsConflict = True
                ElseIf myXfirstCol < scYCoord Then
                    m_DeckInfoList(m_PickDeckID).IsConflict = False

                End If
                'case where there is 1 plate
            ElseIf pos.NumStackedPlates = 1 Then
                myBool = False
                ' With one box, D0 is judged by D2's pick height lowered by 18 and conflicts when
                ' the result is below -82, so -70 gives -88 and a conflict. Other positions
                ' conflict when the neighbour is above -137.
                If m_PickDeckID.Equals("D0") Then
                    Dim c4Pos As CDeckInfo = m_DeckInfoList("D2")
                    Dim c4Height As Double = c4Pos.ConsumableHeight
                    myXcordFirstCol = c4Pos.PickZHeight() + (-epsilon_Z)
                    If myXcordFirstCol < scYCoord Then
                        myBool = True
                    ElseIf myXcordFirstCol > scYCoord Then
                        myBool = False
                    End If
                Else
                    If myXfirstCol > index Then
                        myBool = True
                    ElseIf myXfirstCol < index Then
                        myBool = False
                    End If
                End If

                m_DeckInfoList(m_PickDeckID).IsConflict = myBool
            End If

            ' update the deck information
            m_CurDeckInfo = pos
        Else
            ' remove the last object from the linked list
            m_DeckInfoList.Remove(m_PickDeckID)

        End If
        ' case 1: the column has been empty
        '---------------------------------------------------------------------
        ' the next pick location is at the next column
        ' set precondation variables for the next macro phase

        '-------------------------------------------------------------------------------------------------------------------
        If pos.IsConflict = True Or pos.NumStackedPlates = 0 Then
            ' Fallback search over columns 0 and 1 for a stocked, non-conflicting position; the
            ' first one found in dictionary enumeration becomes current. If none is found, the
            ' pick ID stays unchanged, which is how the check below knows that no reserved box
            ' remains.
            Dim rerun_initialDECK As String = m_PickDeckID
            For Each aKeyValue As KeyValuePair(Of String, CDeckInfo) In m_DeckInfoList
                pos = aKeyValue.Value
                colNum = Convert.ToInt32(pos.DeckID.Substring(1))
                If (colNum < 2) And (pos.IsConflict = False) And (pos.NumStackedPlates > 0) Then
                    m_PickDeckID = pos.DeckID
                    colNum = Convert.ToInt32(m_PickDeckID.Substring(1))
                    mySubString = m_PickDeckID.Remove(1).Trim
                    Dim firstCol1 As String = mySubString & (colNum + 1)
                    myFirstCol = m_DeckInfoList(firstCol1)
                    myXfirstCol = myFirstCol.PickZHeight
                    m_CurDeckInfo = pos
                    Exit For
                End If
            Next
            '--------------------------------------------------------------------------
            ' no other tip box location is available
            '--------------------------------------------------------------------------
            If rerun_initialDECK.Equals(m_PickDeckID) Then
                ' No reserved tip box is left: g_NumberOfReservedTipBox becomes 0, and the next
                ' call starts again from g_SpareTipBoxIndexHolderLocation.
                SetGlobalVariableValue("g_NumberOfReservedTipBox", 0)
                m_CurDeckInfo = Nothing

            Else
                UpdateMaestroVariables(m_PickDeckID, pos.NumStackedPlates)
            End If
        Else
            ' The current position is usable as it is.
            UpdateMaestroVariables(m_PickDeckID, pos.NumStackedPlates)
        End If

    End Sub

    ''' <summary>
    ''' Publishes the chosen position. Column-0 picks (A0 to D0) get a reserved Y offset of 143 and
    ''' others get 0. The spare holder location is the pick moved into column 1 when it sits in
    ''' column 0, so B0 gives B1 and C1 stays C1. Both callers pass m_PickDeckID, which is what the
    ''' body reads.
    ''' </summary>
    Private Sub UpdateMaestroVariables(curDeckID As String, numStacked As Integer)
        Dim l1ValueWell As Integer = 143
        Dim columnOffset As Decimal
        Dim mySubstringcol As String
        Dim i As Integer
        Dim colNum As Integer
        Dim spareIndexLocation As String


        ' Only column-0 IDs set i to 1; for every other ID, i keeps its initial 0.
        Select Case m_PickDeckID.Trim
            Case "A0", "B0", "C0"
                i = 1
            Case "D0"
                i = 1

        End Select
        Select Case i
            Case 1
                SetGlobalVariableValue("g_ReservedTipBoxYOffset", l1ValueWell)
            Case Else
                SetGlobalVariableValue("g_ReservedTipBoxYOffset", 0)
        End Select

        ' set column
        colNum = Convert.ToInt32(m_PickDeckID.Substring(1))
        ' set the NGS parameters
        mySubstringcol = m_PickDeckID.Remove(1).Trim

        If colNum = 0 Then
            colNum = colNum + 1
        End If

        spareIndexLocation = mySubstringcol & colNum
        SetGlobalVariableValue("g_SpareTipBoxIndexHolderLocation", spareIndexLocation)
        ' The stack count is written back, so the next call sees it in l_NumberOfTipBoxPerDeck.
        SetLocalVariableValue("l_NumberOfTipBoxPerDeck", numStacked)
    End Sub


    '========================================================================================
    '========================================================================================
    'Method Nmae: GenerateDeckList
    ' purpose generate DeckList with the following information: 'DeckID, NumberOfTipBox, Z, X,
    ' Y taught coordinates
    'Parameter:
    ' lowLimit : Low end deck Number
    ' upperlimit : max Deck number
    '
    ' NOTE: Current consumable is set with one tipbox
    '========================================================================================
    Private Sub GenerateDeckList(upperLimit As Integer, lowLimit As Integer, layout As String)
        ' Builds one entry per row letter for each column from upperLimit down to lowLimit, so (1,
        ' 0) adds A1, B1, C1, D1, then A0, B0, C0, D0. Every entry starts with the
        ' g_NumberOfTipBoxPerDeck stack count because GetDeckInfo leaves that argument alone.
        ' DeckNumber counts from 0 within each call.
        Dim consumable As CDeckInfo
        Dim deckInfoCollection As New ArrayList
        deckInfoCollection.Add("A")
        deckInfoCollection.Add("B")
        deckInfoCollection.Add("C")
        deckInfoCollection.Add("D")
        Dim i As String
        Dim numStack As Integer ' an integer datatype
        Dim index As Integer   ' an integer data type
        Dim myPosition As New CCoordinate
        index = 0
        ' number of tip boxes per deck from a global variable
        '-------------------------------------------------------------
        numStack = CType(GetGlobalVariableValue("g_NumberOfTipBoxPerDeck"), Integer)

        Dim consumableHeight As Double ' a double datatype
        Dim myHeightFirstCol As Double
        For row As Integer = upperLimit To lowLimit Step -1
            For Each aDeckLoc As String In deckInfoCollection
                i = aDeckLoc & row
                consumable = New CDeckInfo(i)
                '----------------------------------------------
                ' consumable height is the total stack because only B0, B1, A0, A1 can accrue sunken deck conflict
                '----------------------------------------------------------
                myPosition = New CCoordinate
                GetDeckInfo(i, layout, numStack, consumableHeight, myPosition)
                consumable.NumStackedPlates = numStack
                consumable.LayoutName = layout
                consumable.DeckNumber = index
                ' Column-0 entries take the height recorded at A1 instead of their own. This works
                ' because A1 is visited before A0 to D0 in the (1, 0) call.
                If i = "A0" Or i = "B0" Or i = "C0" Or i = "D0" Then
                    consumableHeight = myHeightFirstCol
                End If
                consumable.ConsumableHeight = consumableHeight
                If i = "A1" Then
                    myHeightFirstCol = consumableHeight
                End If
                'use taught position at columns 3,4, 5 if tipbox is not stacked
                If (myPosition.ZCoordinate = 0) And (m_TaughtCoordinateOnColumn0 Is Nothing = False) Then
                    myPosition.ZCoordinate = m_TaughtCoordinateOnColumn0.ZCoordinate
                    myPosition.YCoordinate = m_TaughtCoordinateOnColumn0.YCoordinate
                    myPosition.XCoordinate = m_TaughtCoordinateOnColumn0.XCoordinate
                End If
                consumable.TaughtCoordinate = myPosition
                If m_DeckInfoList Is Nothing Then
                    m_DeckInfoList = New Dictionary(Of String, CDeckInfo)
                End If
                ' Add throws if the ID is already present, so the list must be empty before a
                ' build.
                m_DeckInfoList.Add(i, consumable)
                ' store the taught position on the first collumn
                If i = "A1" Then
                    m_TaughtCoordinateOnColumn0 = New CCoordinate
                    m_TaughtCoordinateOnColumn0.ZCoordinate = myPosition.ZCoordinate
                    m_TaughtCoordinateOnColumn0.YCoordinate = myPosition.YCoordinate
                    m_TaughtCoordinateOnColumn0.XCoordinate = myPosition.XCoordinate

                End If
                index = index + 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' Fills in the height and taught coordinate for one deck location. The deck variable placed
    ''' there is looked up by name in the master consumables, loaded on first need, and its Height
    ''' is used; the height is 0 when nothing is placed or the name is unknown. numStacked is passed
    ''' ByRef but never written.
    ''' </summary>
    Private Sub GetDeckInfo(deckLoc As String, deckLayout As String, ByRef numStacked As Integer, ByRef consumableHeight As Double, ByRef taughtCoordinate As CCoordinate)
        Dim consumableName As String = String.Empty
        Dim masterConsumable As MileVia.Shared.Consumables.clsConsumable
        Dim tmpX, tmpY, tmpZ As Double
        consumableName = GetDeckVarIDAtLocation(deckLoc, deckLayout)
        ' get consumabble info from database
        If m_MasterConsumablesList Is Nothing Then
            consumablesAPI = New MileVia.Shared.Consumables.clsConsumablesAPI
            consumablesAPI.Get_All_Consumables(m_MasterConsumablesList)
        End If
        masterConsumable = GetMasterConsumable(consumableName)
        ' retrieve consumable hight from database
        If (masterConsumable Is Nothing = False) Then
            consumableHeight = masterConsumable.Height
        Else
            consumableHeight = 0
        End If
        '=====================================================================================
        ' retrive the tiput positiion for each deck location
        '-----------------------------------------------------------------------
        ' Use try catch because if do not use try catch the taught coordinate, the deck location will not be saved, 
        ' using try catch assume that the coordinate property XYZCoor will be returned if tips avaialbie at this deck position is 0 
        '==========================================================================================
        tmpX = 0.0
        tmpY = 0.0
        tmpZ = 0.0
        ' The taught position comes from the "MainArray" array. Any failure leaves the coordinate
        ' at 0,0,0, which GenerateDeckList then treats as untaught.
        Try
            GetTaughtPosition(deckLoc, "MainArray", tmpX, tmpY, tmpZ)
            taughtCoordinate.XCoordinate = tmpX
            taughtCoordinate.YCoordinate = tmpY
            taughtCoordinate.ZCoordinate = tmpZ
        Catch ex As Exception
            taughtCoordinate.XCoordinate = 0
            taughtCoordinate.YCoordinate = 0
            taughtCoordinate.ZCoordinate = 0
        End Try


    End Sub

    ''' <summary>
    ''' Builds the position list on first use or after ResetTipBoxObject, with columns 1 and 0 built
    ''' before columns 5 to 2, and then refreshes it. Columns 2 to 5 are read again from the layout,
    ''' while in the reserved columns 0 and 1 only the current position's stack count is taken from
    ''' l_NumberOfTipBoxPerDeck.
    ''' </summary>
    Private Sub UpdateDeckProperties(layout As String)
        Dim col As Integer
        Dim positon As CCoordinate = New CCoordinate
        Dim numStack As Integer
        Dim consumableHeight As Double
        Dim deck As CDeckInfo
        col = 0
        ' The two checks cover a list that was never created and a list emptied by
        ' ResetTipBoxObject.
        If m_DeckInfoList Is Nothing Then
            GenerateDeckList(1, 0, layout)
            GenerateDeckList(5, 2, layout)
        End If
        ' this is done only once at time of loading the macro

        If m_DeckInfoList.Count = 0 Then
            GenerateDeckList(1, 0, layout)
            GenerateDeckList(5, 2, layout)
        End If
        ' update the deck information except for the reserved columns
        For Each aKeyValue As KeyValuePair(Of String, CDeckInfo) In m_DeckInfoList
            deck = aKeyValue.Value
            ' The column is the number after the row letter, so "D3" gives 3.
            col = Convert.ToInt32(deck.DeckID.Substring(1))
            If col > 1 Then
                GetDeckInfo(deck.DeckID, deck.LayoutName, numStack, consumableHeight, positon)
                deck.NumStackedPlates = numStack
                deck.ConsumableHeight = consumableHeight
            Else
                If m_CurDeckInfo Is Nothing = False Then
                    If m_CurDeckInfo.DeckID = deck.DeckID Then
                        deck.NumStackedPlates = CType(GetLocalVariableValue("l_NumberOfTipBoxPerDeck"), Integer)
                    End If
                End If

            End If


        Next
    End Sub


#End Region

End Class
