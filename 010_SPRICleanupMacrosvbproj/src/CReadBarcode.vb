' Reads an XML map of sample entries and turns it into a CIndex holding one CSample per kept
' entry. Each entry's sample_well, index_well and index_name are buffered until that entry's
' closing element, then checked, converted and added. The same pass collects positions from the
' helper calls and index numbers. These give the one-to-one flag, the smallest start columns and
' the barcode index range set after the loop.
Imports System.Xml
Imports System.Windows.Forms

Public Class CReadBarcode
    Public Function ReadBarcode(ByVal xmlFile As String) As CIndex

        Dim xmlStenosisReportDocument As XmlDocument

        ' A missing file shows a message and returns Nothing, so callers must handle a Nothing
        ' result.
        If Not System.IO.File.Exists(xmlFile) Then
            MessageBox.Show("Unable to locate XML  file.")
            Return Nothing
        End If

        Dim i As Integer = 1
        Dim sampleIDString As String = "SampleMap"
        Dim destWellID As String = String.Empty
        Dim indexName As String = String.Empty
        Dim indexID As Integer
        Dim rowcount As Integer = 0
        Dim colCount As Integer = 0
        Dim startRow As Integer
        Dim startColumn As Integer


        Dim startColumnList As List(Of Integer) = Nothing
        Dim startRowList As List(Of Integer) = Nothing
        Dim IndexIDList As List(Of Integer) = Nothing

        Dim xmlNodeReader As XmlReader

        Dim samp As CSample

        Dim isOneToOneMap As Boolean
        Dim keptCount As Integer = 0

        Dim indexInfo As CIndex

        'create index info file
        xmlStenosisReportDocument = New XmlDocument()
        ' With no resolver, loading does not fetch external DTDs or entities named in the file.
        xmlStenosisReportDocument.XmlResolver = Nothing
        xmlStenosisReportDocument.Load(xmlFile)
        xmlNodeReader = New XmlNodeReader(xmlStenosisReportDocument)
        startRowList = New List(Of Integer)
        startColumnList = New List(Of Integer)
        IndexIDList = New List(Of Integer)
        isOneToOneMap = False
        indexInfo = New CIndex()

        'populate index info
        Do While xmlNodeReader.Read()
            If xmlNodeReader.Name.ToString() = sampleIDString & i Then
            End If
            If xmlNodeReader.Name.ToString().Equals("sample_well") Then
                destWellID = xmlNodeReader.ReadString().Trim()
            End If
            If xmlNodeReader.Name.ToString().Equals("index_well") Then
                ' A non-numeric index_well becomes 0, which later causes that entry to be skipped.
                Try
                    indexID = Convert.ToInt32(xmlNodeReader.ReadString().Trim())
                Catch ex As Exception
                    indexID = 0
                End Try
            End If
            If xmlNodeReader.Name.ToString().Equals("index_name") Then
                indexName = xmlNodeReader.ReadString().Trim()
            End If
            ' Entries are matched by name as SampleMap1, SampleMap2 and so on, and i advances at
            ' the end of each entry, whether or not it is kept.
            If xmlNodeReader.Name.ToString().Equals(sampleIDString & i) And _
                xmlNodeReader.NodeType.ToString().Equals("EndElement") Then

                ' Entries with index 0, whether missing or unparsable, are dropped, as are names
                ' equal to NULL in any letter case. The counter still advances for dropped
                ' entries.
                If indexID <> 0 And Not (indexName.ToUpper.Equals("NULL")) Then
                    samp = New CSample()
                    samp.SampleID = destWellID
                    samp.DestinationWellID = destWellID
                    samp.PoolID = 0
                    samp.IndexID = indexID
                    samp.IndexName = indexName
                    If Not IndexIDList.Contains(samp.IndexID) Then
                        IndexIDList.Add(samp.IndexID)
                    End If
                    samp.SourceWellID = GetSourceWellIDFromIndexWell(indexID)
                    GetRowColBasedOnWellID(samp.SourceWellID, startRow, startColumn)
                    If (Not startRowList.Contains(startColumn)) Then
                        startRowList.Add(startColumn)
                    End If
                    GetRowColBasedOnWellID(samp.DestinationWellID, rowcount, colCount)
                    If (Not startColumnList.Contains(colCount)) Then
                        startColumnList.Add(colCount)
                    End If

                    ' The first kept entry sets the flag and each later entry ANDs into it. For
                    ' example, source and destination positions A1/A1 and then B2/B2 stay True,
                    ' while one mismatch makes it False for good. With no kept entries it stays
                    ' False.
                    If (keptCount = 0) Then
                        isOneToOneMap = (startColumn = colCount And startRow = rowcount)
                    Else
                        isOneToOneMap = isOneToOneMap And (startColumn = colCount And startRow = rowcount)
                    End If

                    indexInfo.AddSample(samp)
                    keptCount = keptCount + 1
                End If

                ' Resetting stops values from one entry leaking into the next when a child element
                ' is absent.
                destWellID = String.Empty
                indexName = String.Empty
                indexID = 0
                ' If numbering skips a value, for example SampleMap1 followed by SampleMap3, no
                ' later closing tag matches i, so no further entries are added.
                i = i + 1

            End If


        Loop
        xmlNodeReader.Close()

        indexInfo.IsOneToOneMap = isOneToOneMap

        'find start column index within a plate
        If Not (startRowList Is Nothing) AndAlso startRowList.Count > 0 Then
            startRowList.Sort()
            indexInfo.SourceWellColumnStart = startRowList(0)
        End If
        If Not (startColumnList Is Nothing) AndAlso startColumnList.Count > 0 Then
            startColumnList.Sort()
            indexInfo.DestinationWellColumnStart = startColumnList(0)
        End If
        ' For index IDs 5, 2 and 9, Min becomes 2 and Max becomes 9.
        If Not (IndexIDList Is Nothing) AndAlso IndexIDList.Count > 0 Then
            IndexIDList.Sort()
            indexInfo.MaxBarcodeIndex = IndexIDList(IndexIDList.Count - 1)
            indexInfo.MinBarcodeIndex = IndexIDList(0)
        End If
        Return indexInfo
    End Function

End Class
