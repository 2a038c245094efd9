''' <summary>
''' The normalisation list of a workbook sheet, shown for the operator to confirm (OK) or cancel
''' (IsCancel). The sheet has a header row, then one row a sample until the sample ID is empty:
''' 1 "#", 2 sample ID, 3 description, 4 source well, 5 peak size, 6 average size, 7 yield,
''' 8 sample volume, 9 buffer volume (µl). Each sample's total volume is its sample plus buffer volume.
''' </summary>
Public Class frmNorm
    Inherits Form

    ''' <summary>
    ''' ReadWorkbook fills this once during construction, in sheet row order. NormalizationList
    ''' returns this same list object.
    ''' </summary>
    Private ReadOnly m_NormalizationList As New List(Of CNorm)
    ''' <summary>
    ''' True until OK is clicked or Enter performs that click, so Cancel, Esc and the window's close
    ''' button all count as cancel.
    ''' </summary>
    Private m_IsCancel As Boolean = True
    Friend WithEvents lvSamples As ListView
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button

    Public Sub New(ByVal workbookPath As String, ByVal sheetName As String)
        lvSamples = New ListView With {.Name = "lvSamples", .View = View.Details, .FullRowSelect = True, .Location = New Point(12, 12), .Size = New Size(676, 380)}
        ' Six columns of 105 pixels each. Peak size, average size, yield and total volume are kept
        ' in each CNorm but are not displayed.
        For Each header As String In New String() {"#", "Sample ID", "Description", "Well", "Sample vol.", "Buffer vol."}
            lvSamples.Columns.Add(header, 105)
        Next
        btnOK = New Button With {.Name = "btnOK", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(492, 404), .Size = New Size(95, 30)}
        btnCancel = New Button With {.Name = "btnCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(593, 404), .Size = New Size(95, 30)}
        Me.Controls.AddRange(New Control() {lvSamples, btnOK, btnCancel})
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(700, 446)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNorm"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Normalization - " & sheetName
        ' The workbook is read while the form is being built, so any error from Excel or the file
        ' is thrown out of the constructor.
        ReadWorkbook(workbookPath, sheetName)
    End Sub

    Private Sub ReadWorkbook(ByVal workbookPath As String, ByVal sheetName As String)
        ' Excel is driven late-bound through CreateObject. The workbook opens with UpdateLinks
        ' False and ReadOnly True, so it is only read.
        Dim excelApplication As Object = CreateObject("Excel.Application")
        Dim workBook As Object = excelApplication.Workbooks.Open(workbookPath, False, True)
        Try
            For i As Integer = 1 To workBook.Sheets.Count
                Dim sheet As Object = workBook.Sheets(i)
                ' Sheet names are compared after upper-casing both sides. Only the first matching
                ' sheet is read, and then the loop stops. If no sheet matches, the list stays
                ' empty.
                If CStr(sheet.Name).ToUpper() = sheetName.ToUpper() Then
                    Dim row As Integer = 2
                    ' Reading starts at row 2, below the header, and stops at the first row whose
                    ' sample ID in column 2 is empty. A blank ID therefore ends the list, even if
                    ' rows follow it.
                    Do While Not String.IsNullOrEmpty(CStr(sheet.Cells(row, 2).Value))
                        Dim norm As New CNorm
                        norm.PoundSign = CStr(sheet.Cells(row, 1).Value)
                        norm.SampleID = CStr(sheet.Cells(row, 2).Value)
                        norm.SampleDescription = CStr(sheet.Cells(row, 3).Value)
                        norm.SourceWellID = CStr(sheet.Cells(row, 4).Value)
                        ' Val takes the leading number of the cell value: "12.5 ul" gives 12.5,
                        ' and text with no leading number gives 0.
                        norm.PeakSize = Val(sheet.Cells(row, 5).Value)
                        norm.AvgSize = Val(sheet.Cells(row, 6).Value)
                        norm.Yield = Val(sheet.Cells(row, 7).Value)
                        norm.ConcentrationVolume = Val(sheet.Cells(row, 8).Value)
                        norm.Volume = Val(sheet.Cells(row, 9).Value)
                        norm.TotalVolume = norm.ConcentrationVolume + norm.Volume
                        m_NormalizationList.Add(norm)
                        lvSamples.Items.Add(New ListViewItem(New String() {norm.PoundSign, norm.SampleID, norm.SampleDescription, norm.SourceWellID, _
                                                                            norm.ConcentrationVolume.ToString(), norm.Volume.ToString()}))
                        row += 1
                    Loop
                    Exit For
                End If
            Next
        Finally
            ' Finally closes the workbook without saving changes and quits Excel, whether the read
            ' loop finished or threw.
            workBook.Close()
            excelApplication.Quit()
        End Try
    End Sub

    ''' <summary>
    ''' Runs before the dialog closes with OK and clears the cancel flag that IsCancel reports.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        m_IsCancel = False
    End Sub

    Public ReadOnly Property IsCancel() As Boolean
        Get
            Return m_IsCancel
        End Get
    End Property

    Public ReadOnly Property NormalizationList() As List(Of CNorm)
        Get
            Return m_NormalizationList
        End Get
    End Property

    ''' <summary>The plate columns the samples fill, 8 samples a column.</summary>
    Public ReadOnly Property NumberOfSampleColumns() As Integer
        Get
            ' Rounds up to whole columns: 1 to 8 samples give 1, 9 give (9 + 7) \ 8 = 2, 96 give
            ' 12, and no samples give 0.
            Return (m_NormalizationList.Count + 7) \ 8
        End Get
    End Property

    ''' <summary>The total volume of a well (that of the first sample; 0 with none).</summary>
    Public ReadOnly Property TotalVolume() As Double
        Get
            Return If(m_NormalizationList.Count = 0, 0, m_NormalizationList(0).TotalVolume)
        End Get
    End Property

End Class
