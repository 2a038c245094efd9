' Reads a plate-layout worksheet from an Excel workbook through late-bound COM and turns each
' fixed-size block of rows into a CPlateLayout. Each layout holds one CReagent per sheet column,
' carrying that column's well volumes, and each plate name is recorded against its deck ID in a
' Hashtable. ReadPlateLayoutSpreadSheet does all the reading and feeds the same data to the shared
' frmPlates instance. It then shows either frmSampleInformation or frmPlates modally over the
' window set through HostWindow. When the plate form is accepted, its name-to-deck-ID map replaces
' the class's map and MapDeckIDFromPlateMapListToPlateList copies the IDs back onto the plate
' list, after which PlateList and IsCancel expose the outcome.
Imports System
Imports System.Collections.Generic
Imports MileVia.Shared.Consumables

Public Class CPlates
    Private m_Workbook As String
    Private m_Worksheet As String
    Private m_NumberOfColumns As Integer
    Private m_NumberOfRows As Integer
    Private m_NumberofSamples As Integer
    ''' <summary>
    ''' Plates from the last read, in sheet block order; the same list object is cleared and
    ''' refilled on every read and PlateList hands out this object itself, so callers see it change.
    ''' </summary>
    Private m_PlateList As List(Of CPlateLayout)
    ''' <summary>
    ''' Key is the plate name and value the deck ID string; it is built from the sheet, then
    ''' replaced by frmPlates.MapList when the plate form is accepted without cancel.
    ''' </summary>
    Private m_PlateMapList As Hashtable

    ''' <summary>
    ''' Created once per CPlates instance and fed through BuildPlateInfo during each read, before
    ''' its counts and map are set and it is shown.
    ''' </summary>
    Private m_frmPlates As New frmPlates
    ''' <summary>
    ''' Set from the dialog outcome near the end of each read; a missing workbook returns before
    ''' this is reset, leaving the previous value.
    ''' </summary>
    Private m_IsCancel As Boolean

    'Added For Nano MDA
    Private m_HostWindow As MileVia.VSTA.MaestroMacroHost.WindowWrapper
    Private m_frmSampleInformation As frmSampleInformation

    ''' <summary>
    ''' Read plate layout spreadsheet and put into list PlateList
    ''' </summary>
    Public Sub ReadPlateLayoutSpreadSheet(ByVal workBookName As String, ByVal sheetName As String, ByVal isShowSimplePlateInfo As Boolean)
        If Not System.IO.File.Exists(workBookName) Then
            MessageBox.Show("Unable to locate Excel file.")
            Return
        End If

        ' Layout constants: block n starts at row 6+15n with the plate name in column A, has the
        ' deck ID text at row 7+15n, reagent names at row 8+15n and volumes in rows 10+15n to
        ' 17+15n, across sheet columns 2 to 13.
        Dim PlateCols As Integer = 2
        Dim PlateRows As Integer = 13
        Dim ReagentRow As Integer = 6
        Dim ReagentCol As Integer = 8
        Dim WellListCol1 As Integer = 10
        Dim WellListRow1 As Integer = 17
        Dim WellListCol2 As Integer = 10
        Dim WellListRow2 As Integer = 17
        Dim RowOffSet As Integer = 15 'Constant number of rows (1 reagent) between RowOffSet
        Dim wellList As New List(Of Double)
        Dim LoopController As Integer = 0
        Dim CurReagentName As String = Nothing
        Dim CurReagent As CReagent = Nothing
        Dim DeckID As String = String.Empty

        Dim excelApplication As Object = CreateObject("Excel.Application")

        'MODIFIED FOR TRU-DNA-SEQ TO OVERRIDE EXCEL INTERNATIONAL CONTROL PANEL SETTINGS
        ' Forces Excel COM interop to expect US regional settings - forces US-style decimal
        ' values in our COM data regardless of Excel's regional settings and of the PC this
        ' macro is run on
        Dim CurCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
        '--------------------------------------------------------------------------------------------

        ' USE LATE BINDING INSTEAD OF STRONG BINDING FOR EXCEL COM object:
        Dim workBook As Object = Nothing
        Dim plateNumber As String = String.Empty
        Try
        workBook = excelApplication.Workbooks().Open(workBookName)
        workBook.Activate()
        Dim workSheets As Object
        workSheets = workBook.Sheets()
        Dim currentSheet As Object
        Dim FoundNumberOfReagent As Integer 'Added For Nano MDA

        m_PlateList.Clear()
        m_PlateMapList.Clear()

        'Find worksheet based on given sheet name parameter 
        'and use that as current worksheet. Must
        'close and release it at end of macro.'
        For i As Integer = 1 To workSheets.Count Step 1
            currentSheet = workSheets(i)
            If currentSheet.Name.ToUpper().Equals(sheetName.ToUpper()) Then
                ' Plate number comes from cell B1 and is only passed on to the sample information
                ' dialog.
                plateNumber = CStr(currentSheet.Cells(1, 2).Value)
                Dim lastRow As Integer = CInt(currentSheet.UsedRange.Rows.Count())
                'Find number of reagent + well based on number of row which 
                'contains maximum row of well data and reagent information
                Dim LimitCount = ReagentRow + (RowOffSet * LoopController)
                For currentRow As Integer = 1 To lastRow Step 1
                    ' Search .Cells(Sample)
                    If ((currentRow Mod LimitCount = 0 And Not (currentSheet.Cells(LimitCount, 1).Value Is Nothing))) Then
                        FoundNumberOfReagent += 1
                        LoopController += 1
                        LimitCount = ReagentRow + (RowOffSet * LoopController)
                    End If
                Next currentRow

                'Reset
                LoopController = 0
                ' Plate dimensions and sample count are reread from D2, D3 and D4 for every block,
                ' so every layout and the class fields carry the same values.
                For LoopController = 0 To FoundNumberOfReagent - 1 Step 1
                    Dim plateLayout As New CPlateLayout
                    plateLayout.NumberOfColumns = CInt(currentSheet.Cells(2, 4).Value)
                    m_NumberOfColumns = plateLayout.NumberOfColumns
                    plateLayout.NumberOfRows = CInt(currentSheet.Cells(3, 4).Value)
                    m_NumberOfRows = plateLayout.NumberOfRows
                    plateLayout.NumberOfSamples = CInt(currentSheet.Cells(4, 4).Value)
                    m_NumberofSamples = plateLayout.NumberOfSamples

                    ' CurReagentCol and the two well list values are used as row indices in the
                    ' Cells calls below: the reagent name row and the first and last volume rows
                    ' of block n.
                    Dim CurReagentRow As Integer = ReagentRow + (RowOffSet * LoopController)
                    Dim CurReagentCol As Integer = ReagentCol + (RowOffSet * LoopController)
                    Dim CurWellListCol1 As Integer = WellListCol1 + (RowOffSet * LoopController)
                    Dim CurWellListRow1 As Integer = WellListRow1 + (RowOffSet * LoopController)

                    'Read values of reagents+volumes on multiple rows which stores multiple rows/columns of data
                    Dim plateName As String = CStr(currentSheet.Cells(CurReagentRow, 1).Value)
                    plateLayout.PlateName = plateName
                    Try
                        ' Deck ID is the text after the first colon in the cell below the plate
                        ' name, for example "Deck: A3" gives "A3". An empty cell or one without a
                        ' colon throws here, which switches the method to the plate form instead
                        ' of the sample information dialog.
                        DeckID = CStr(currentSheet.Cells((CurReagentRow + 1), 1).value.Split(":")(1).Trim)
                        plateLayout.PlateDeckID = DeckID
                    Catch ex As Exception
                        isShowSimplePlateInfo = False
                    End Try

                    ' Reset per block so the first column of a block never counts as continuing
                    ' the previous block's last reagent.
                    CurReagent = Nothing
                    For j As Integer = PlateCols To PlateRows Step 1
                        Dim value As String
                        value = CStr(currentSheet.Cells(CurReagentCol, j).Value)
                        Dim NewReagent As CReagent = New CReagent()
                        NewReagent.ReagentName = value
                        ' StartColumn runs from 1 for sheet column 2 up to 12 for sheet column 13.
                        NewReagent.StartColumn = (j - 1)

                        'Added for Slide
                        If CurReagent IsNot Nothing AndAlso CurReagentName = value Then
                            NewReagent.IsSpanMultiColumns = True
                            CurReagent.IsSpanMultiColumns = True
                        End If
                        '-----------------------------------
                        CurReagentName = value
                        CurReagent = NewReagent
                        'For INDEX WELL
                        For k As Integer = CurWellListCol1 To CurWellListRow1 Step 1
                            Dim volume As String = CStr(currentSheet.Cells(k, j).Value)
                            If volume IsNot Nothing Then
                                'Remove 'UL' and empty string
                                If volume.ToString.Trim.Equals(String.Empty) Or volume.ToString.Trim.Equals("0") Then
                                    volume = CStr(-9999)
                                Else
                                    volume = volume.ToUpper.Split(" ")(0)
                                    If volume.Contains("UL") Then
                                        volume = volume.Replace("UL", String.Empty).Trim
                                    End If
                                End If
                            Else
                                volume = CStr(-9999)
                            End If

                            wellList.Add(CDbl(volume))
                        Next

                        'Put volume vector to reagent
                        NewReagent.WellList = New List(Of Double)(wellList)
                        NewReagent.InitializeReagentVolume()

                        ' Only the first five blocks are passed to the plate form; later blocks
                        ' still go into PlateList and the map.
                        If LoopController = 0 Then
                            m_frmPlates.BuildPlateInfo(PLATE_NUMBER.PLATE1, plateName, value, j, wellList)
                        ElseIf LoopController = 1 Then
                            m_frmPlates.BuildPlateInfo(PLATE_NUMBER.PLATE2, plateName, value, j, wellList)

                        ElseIf LoopController = 2 Then
                            m_frmPlates.BuildPlateInfo(PLATE_NUMBER.PLATE3, plateName, value, j, wellList)

                        ElseIf LoopController = 3 Then
                            m_frmPlates.BuildPlateInfo(PLATE_NUMBER.PLATE4, plateName, value, j, wellList)
                        ElseIf LoopController = 4 Then
                            m_frmPlates.BuildPlateInfo(PLATE_NUMBER.PLATE5, plateName, value, j, wellList)
                        End If
                       

                        plateLayout.AddReagent(NewReagent)
                        ' Without this clear, the next column's volumes would be appended after
                        ' this column's eight.
                        wellList.Clear()
                    Next
                    ' Plate names must be unique within the sheet: the Hashtable Add below throws
                    ' ArgumentException on a duplicate key.
                    m_PlateList.Add(plateLayout)
                    
                    'Add NanoMDA PlateInfo into Hash Table for mapping with Plate Type
                    m_PlateMapList.Add(plateName, DeckID)
                Next LoopController

                Exit For
            End If
        Next i

        Finally
        If workBook IsNot Nothing Then workBook.Close()
        excelApplication.Quit()
        excelApplication = Nothing
        System.Threading.Thread.CurrentThread.CurrentCulture = CurCulture
        End Try


        'release workBook COM object.
        workBook = Nothing
        Dim result As DialogResult = DialogResult.None

        m_IsCancel = False 'Barcode
        If isShowSimplePlateInfo Then
            ' The dialog receives the path set through ExcelWorkBookName, not the workBookName
            ' argument, along with the counts from the sheet and the plate number.
            m_frmSampleInformation = New frmSampleInformation(Me.m_NumberOfRows, Me.m_NumberOfColumns, Me.m_NumberofSamples, m_Workbook, plateNumber)

            'Added For Nano MDA
            result = m_frmSampleInformation.ShowDialog(m_HostWindow)
            If result = DialogResult.Cancel Then
                m_IsCancel = True
            End If
        Else

            'Release previous Excel Work book if the form once called once
            excelApplication = Nothing

            m_frmPlates.MapList = Me.m_PlateMapList
            m_frmPlates.NumberOfColumns = Me.m_NumberOfColumns
            m_frmPlates.NumberOfRows = Me.m_NumberOfRows
            m_frmPlates.NumberOfSamples = Me.m_NumberofSamples
            ' The plate form is reshown until it returns OK, so cancellation is read from its
            ' Cancel property rather than from the dialog result.
            Do Until result = Windows.Forms.DialogResult.OK
                result = m_frmPlates.ShowDialog(m_HostWindow)
            Loop

            If result = Windows.Forms.DialogResult.OK Then
                m_IsCancel = m_frmPlates.Cancel
                'Added For Nano MDA
                If (Not m_IsCancel) Then
                    ' The form's map replaces the one built from the sheet, so edits made there
                    ' decide which deck IDs the plates get next.
                    m_PlateMapList = m_frmPlates.MapList
                    'Map PlateMapList to PlateList for generak compare
                    MapDeckIDFromPlateMapListToPlateList()
                End If
            End If
        End If

    End Sub


    'Map PlateMapList to PlateList for general compare
    Private Sub MapDeckIDFromPlateMapListToPlateList()
        ' Matching is by exact, case-sensitive plate name; each map entry updates the first plate
        ' with that name, and plates with no entry keep the deck ID read from the sheet.
        For Each currentHash As DictionaryEntry In m_PlateMapList
            For Each plate As CPlateLayout In m_PlateList
                If (currentHash.Key.ToString.Equals(plate.PlateName)) Then
                    plate.PlateDeckID = currentHash.Value.ToString
                    Exit For
                End If
            Next
        Next
    End Sub


    'For finding Sample Plate based on Deck ID from PlateMapList
    Private Function FindPlateBasedOnDeckID(ByRef deckID As String) As String
        Dim plateID As String = String.Empty

        If m_PlateMapList Is Nothing Then
            Return plateID
        End If

        Dim myEnumerator As IDictionaryEnumerator
        Dim currentHash As DictionaryEntry
        myEnumerator = m_PlateMapList.GetEnumerator()

        While myEnumerator.MoveNext()
            currentHash = CType(myEnumerator.Current, DictionaryEntry)
            If CType(currentHash.Value.ToString().ToUpper.Trim, String).Equals(deckID.ToUpper.Trim) Then
                plateID = currentHash.Key.ToString()
            End If
        End While
        Return plateID
    End Function


    Public ReadOnly Property PlateList() As List(Of CPlateLayout)
        Get
            Return m_PlateList
        End Get
    End Property
    Public Property ExcelWorkBookName() As String
        Get
            Return m_Workbook
        End Get
        Set(ByVal value As String)
            m_Workbook = value
        End Set
    End Property

    Public Property ExcelWorkSheet() As String
        Get
            Return m_Worksheet
        End Get
        Set(ByVal value As String)
            m_Worksheet = value
        End Set
    End Property

    ''' <summary>
    ''' Column count from cell D2 of the last read; 0 before any read.
    ''' </summary>
    Public ReadOnly Property NumberOfColumns() As Integer
        Get
            Return m_NumberOfColumns
        End Get
    End Property

    'Added for Slide
    Public ReadOnly Property IsCancel() As Boolean
        Get
            Return Me.m_IsCancel
        End Get
    End Property

    ''Added for Nano MDA
    Public Sub New()
        m_PlateList = New List(Of CPlateLayout)
        m_PlateMapList = New Hashtable
    End Sub


    'Added for Nano MDA
    Public WriteOnly Property HostWindow() As MileVia.VSTA.MaestroMacroHost.WindowWrapper
        Set(ByVal value As MileVia.VSTA.MaestroMacroHost.WindowWrapper)
            m_HostWindow = value
        End Set
    End Property
End Class
