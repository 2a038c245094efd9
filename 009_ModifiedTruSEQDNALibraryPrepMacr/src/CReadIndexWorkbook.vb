' Reads sample-to-index assignments from an Excel workbook and returns them as a CIndex. It opens
' the workbook through COM late binding and finds the first sheet whose name matches sheetName,
' ignoring case. On that sheet it scans rows 4 to 99, and each row with a positive index ID in
' column 2 becomes a CSample added to the set. While scanning, it collects source columns,
' destination columns and distinct index IDs. After Excel is closed, the smallest of these become
' the set's start columns and its barcode bounds, and a running flag becomes IsOneToOneMap.
Imports Microsoft.VisualBasic
Imports System.IO
Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports System.Windows.Forms

Imports System.Math
Imports MaestroMacroHostLib

Public Class CReadIndexWorkbook

    ''' <summary>
    ''' Returns Nothing if the file is missing. If no sheet name matches, or no row has a positive
    ''' index, it returns an empty CIndex with default starts.
    ''' </summary>
    Public Function ReadIndexWorkbook(ByVal workBookName As String, ByVal sheetName As String) As CIndex

        Dim xApplication As Object
        Dim xBook As Object
        Dim xSheet As Object
        Dim nRow As Integer
        Dim nCol As Integer
        Dim nRowStart As Integer = 0
        Dim nColStart As Integer = 0
        Dim rowIndexStart As Integer = 4
        Dim rowIndexEnd As Integer = 99
        Dim rowList As List(Of Integer) = Nothing
        Dim colList As List(Of Integer) = Nothing
        Dim barcodeIndexList As List(Of Integer) = Nothing
        Dim r As Integer
        Dim indexID As String
        Dim indexName As String
        Dim isOneToOne As Boolean = False
        Dim c As Integer
        Dim xCellIndexID As Object
        Dim xCellIndexName As Object
        Dim xCellSampleID As Object
        Dim oneSample As CSample
        Dim sampleID As String
        Dim xSheetRecord As Object
        Dim ex As System.Exception
        Dim indexSet As CIndex = Nothing

        If (Not File.Exists(workBookName)) Then
            MessageBox.Show("Unable to locate Excel file.")
            Return Nothing
        End If

        xApplication = CreateObject("Excel.Application")

        xBook = xApplication.Workbooks.Open(workBookName)

        xBook.Activate()
        xSheet = xBook.Sheets
        ' The set is created before the sheet search, so an unmatched sheet name still returns an
        ' empty set instead of Nothing.
        If indexSet Is Nothing Then
            indexSet = New CIndex
        End If
        ' The Excel Sheets collection is 1-based, so r runs from 1 to Count inclusive.
        For r = 1 To xSheet.Count
            xSheetRecord = xSheet(r)
            ' The sheet name is compared in upper case on both sides, so "index" matches a sheet
            ' named "Index"; the Exit For below stops at the first match.
            If xSheetRecord.Name.ToUpper.Equals(sheetName.ToUpper) Then
                rowList = New List(Of Integer)
                colList = New List(Of Integer)
                barcodeIndexList = New List(Of Integer)
                ' c is the worksheet row; column 1 holds the sample ID, column 2 the index ID and
                ' column 3 the index name.
                For c = rowIndexStart To rowIndexEnd
                    oneSample = New CSample

                    ' A cell that Convert.ToInt32 cannot convert throws and is treated as index 0,
                    ' and a blank cell also converts to 0, so such rows are skipped by the check
                    ' below.
                    Try
                        xCellIndexID = xSheetRecord.Cells(c, 2)
                        indexID = Convert.ToInt32(xCellIndexID.Value)
                    Catch ex
                        indexID = 0
                    End Try
                    If indexID > 0 Then
                        xCellSampleID = xSheetRecord.Cells(c, 1)
                        sampleID = xCellSampleID.Value
                        xCellIndexName = xSheetRecord.Cells(c, 3)
                        indexName = xCellIndexName.Value

                        oneSample.SampleID = sampleID
                        oneSample.DestinationWellID = sampleID
                        oneSample.IndexID = CInt(indexID)
                        oneSample.IndexName = indexName
                        oneSample.PoolID = 0
                        ' Each index ID is recorded once; for example, IDs 7, 3, 7 leave [7, 3],
                        ' which sorts to Min 3 and Max 7 later.
                        If Not barcodeIndexList.Contains(oneSample.IndexID) Then
                            barcodeIndexList.Add(oneSample.IndexID)
                        End If
                        ' The source well comes only from the index ID through UtilMod; its column
                        ' feeds colList and its row is used only in the one-to-one test.
                        oneSample.SourceWellID = UtilMod.GetSourceWellIDFromIndexWell(CInt(indexID))

                        UtilMod.GetRowColBasedOnWellID(oneSample.SourceWellID, nRow, nCol)
                        If (Not colList.Contains(nCol)) Then
                            colList.Add(nCol)
                        End If
                        ' DestinationWellID was set to the sample ID text, so that text is what
                        ' gets parsed for a row and column; rowList collects the parsed column
                        ' despite its name.
                        UtilMod.GetRowColBasedOnWellID(oneSample.DestinationWellID, nRowStart, nColStart)
                        If (Not rowList.Contains(nColStart)) Then
                            rowList.Add(nColStart)
                        End If
                        ' While SampleList is still Nothing the flag starts from this sample's
                        ' comparison; afterwards it is ANDed, so one mismatching sample keeps it
                        ' False.
                        If indexSet.SampleList Is Nothing Then
                            isOneToOne = (nCol = nColStart) And (nRow = nRowStart)
                        Else
                            isOneToOne = isOneToOne And (nCol = nColStart) And (nRow = nRowStart)
                        End If

                        indexSet.AddSample(oneSample)
                        sampleID = String.Empty
                        indexName = String.Empty
                        indexID = 0
                    End If
                Next
                Exit For
            End If
        Next
        ' Excel is closed and quit before the lists are sorted, so the results below use only the
        ' in-memory lists.
        xBook.Close()
        xApplication.Quit()

        'releases the com object
        xApplication = Nothing
        xBook = Nothing

        indexSet.IsOneToOneMap = isOneToOne

        ' The lists are Nothing when no sheet matched, and empty when no row had a positive
        ' index; either way the starts and the barcode bounds keep their defaults of 0.
        If Not IsNothing(colList) AndAlso colList.Count > 0 Then
            colList.Sort()
            indexSet.SourceWellColumnStart = colList.Item(0)
        End If
        If Not IsNothing(rowList) AndAlso rowList.Count > 0 Then
            rowList.Sort()
            indexSet.DestinationWellColumnStart = rowList.Item(0)
        End If
        If Not IsNothing(barcodeIndexList) AndAlso barcodeIndexList.Count > 0 Then
            barcodeIndexList.Sort()
            indexSet.MaxBarcodeIndex = barcodeIndexList.Item(barcodeIndexList.Count - 1)
            indexSet.MinBarcodeIndex = barcodeIndexList.Item(0)
        End If
        Return indexSet
    End Function

End Class
