' Reads a sample-to-index XML file into a CIndex, turning each numbered SampleMap element that
' carries a usable index into a CSample. It also records the lowest source and destination well
' columns, the smallest and largest index numbers, and whether every sample's source well sits at
' the same row and column as its destination well. Child values are collected as the reader passes
' them and consumed when the element's end tag is reached.
Imports System.Xml
Imports System.IO
Imports System.Windows.Forms

 
Public Class CReadBarcode


    ''' <summary>
    ''' Returns Nothing when the file is missing, but an empty CIndex when the file holds no usable
    ''' samples.
    ''' </summary>
    Public Function ReadBarcode(ByVal xmlFile As String) As CIndex
        Dim sampleCount As Integer = 1
        Dim node As String = "SampleMap"
        Dim sampleWell As String = String.Empty
        Dim barcodeIndex As String = String.Empty
        Dim barcodeIndex1 As Integer
        Dim row As Integer = 0
        Dim col As Integer = 0
        Dim sourceRow As Integer
        Dim sourceCol As Integer
        Dim index As CIndex = Nothing
        Dim sourceWellColList As List(Of Integer) = Nothing
        Dim destinationWellColList As List(Of Integer) = Nothing
        Dim barcodeIndexList As List(Of Integer) = Nothing

        If Not File.Exists(xmlFile) Then

            MessageBox.Show("Unable to locate XML  file.")
            Return Nothing
        End If

        Dim doc As New XmlDocument()
        ' With no resolver, external DTDs and entities referenced by the file are not fetched
        ' during Load.
        doc.XmlResolver = Nothing
        doc.Load(xmlFile)
        Dim reader As XmlReader = New XmlNodeReader(doc)
        sourceWellColList = New List(Of Integer)
        destinationWellColList = New List(Of Integer)
        barcodeIndexList = New List(Of Integer)
        Dim indexOneToOneMap = False
        Dim keptCount As Integer = 0


        index = New CIndex()

        While reader.Read()
            If (reader.Name.ToString.Equals("sample_well")) Then
                sampleWell = reader.ReadString().Trim()
               
            End If
            If (reader.Name.ToString.Equals("index_well")) Then
                Try
                    ' A missing or non-numeric index well becomes 0, which later drops the sample.
                    barcodeIndex1 = Convert.ToInt32(reader.ReadString().Trim())
                Catch ex As Exception
                    barcodeIndex1 = 0
                End Try
                
            End If
            If (reader.Name.ToString.Equals("index_name")) Then
                barcodeIndex = reader.ReadString().Trim()
               
            End If
            ' End tags must come in the sequence SampleMap1, SampleMap2 and so on; an end tag with
            ' any other number is ignored, so its values are carried into the next element.
            If (reader.Name.ToString.Equals(node + CStr(sampleCount)) And reader.NodeType.ToString.Equals("EndElement")) Then
                ' Kept only when the index well is nonzero and the index name is not "NULL" in any
                ' letter case; dropped samples still advance the sequence number.
                If Not (barcodeIndex1 = 0) And Not barcodeIndex.ToUpper.Equals("NULL") Then
                    Dim sample As New CSample()
                    sample.SampleID = sampleWell
                    sample.DestinationWellID = sampleWell
                    sample.PoolID = 0
                    sample.IndexID = barcodeIndex1
                    sample.IndexName = barcodeIndex
                    
                   
                    If Not barcodeIndexList.Contains(sample.IndexID) Then
                        barcodeIndexList.Add(sample.IndexID)
                    End If
                    ' The source well is derived from the index number alone. The row and column
                    ' read back for it, and for the destination well, feed the column lists and
                    ' the one-to-one check.
                    sample.SourceWellID = GetSourceWellIDFromIndexWell(barcodeIndex1)
                    GetRowColBasedOnWellID(sample.SourceWellID, sourceRow, sourceCol)
                    If Not sourceWellColList.Contains(sourceCol) Then
                        sourceWellColList.Add(sourceCol)
                    End If

                    'now get row col based on sampleID
                    GetRowColBasedOnWellID(sample.DestinationWellID, row, col)
                    If Not destinationWellColList.Contains(col) Then
                        destinationWellColList.Add(col)
                    End If

                    ' The first kept sample sets the flag and each later one can only clear it:
                    ' source A1 with destination A1 gives True, then source C1 with destination B1
                    ' makes it False for good. With no kept samples it stays False.
                    If keptCount = 0 Then
                        indexOneToOneMap = (sourceCol = col) And (sourceRow = row)
                    Else
                        indexOneToOneMap = indexOneToOneMap And ((sourceCol = col) And (sourceRow = row))
                    End If

                    index.AddSample(sample)
                    keptCount += 1

                End If

                sampleWell = String.Empty
                barcodeIndex = String.Empty
                barcodeIndex1 = 0
                sampleCount += 1
            End If
        End While

        reader.Close()
        index.IsOneToOneMap = indexOneToOneMap

        ' These lists are never Nothing here. If no sample was kept they are empty, and the
        ' column and index values are left unset.
        If sourceWellColList.Count > 0 Then
            ' Sorting ascending makes element 0 the lowest value: columns {3, 1, 2} give 1, and
            ' index numbers {12, 5, 7} give a minimum of 5 and a maximum of 12.
            sourceWellColList.Sort()
            index.SourceWellColumnStart = sourceWellColList(0)
        End If

        If destinationWellColList.Count > 0 Then
            destinationWellColList.Sort()
            index.DestinationWellColumnStart = destinationWellColList(0)
        End If

        If barcodeIndexList.Count > 0 Then
            barcodeIndexList.Sort()
            index.MaxBarcodeIndex = barcodeIndexList(barcodeIndexList.Count - 1)
            index.MinBarcodeIndex = barcodeIndexList(0)
        End If

        Return index
    End Function


End Class
