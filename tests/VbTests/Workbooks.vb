Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

''' <summary>Writes small .xlsx workbooks for the workbook macros: sheet name → (row, column) → value (number or text).</summary>
Friend Module Workbooks
    Friend Function Write(sheets As Dictionary(Of String, Dictionary(Of (Integer, Integer), Object))) As String
        ' A fresh GUID in the name keeps parallel tests from sharing a file; the file is not
        ' deleted here and stays with the caller.
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "wb-" & Guid.NewGuid().ToString("N") & ".xlsx")
        Using document = SpreadsheetDocument.Create(path, SpreadsheetDocumentType.Workbook)
            Dim book = document.AddWorkbookPart()
            book.Workbook = New Workbook(New Sheets())
            Dim id As UInteger = 1
            For Each sheet In sheets
                Dim part = book.AddNewPart(Of WorksheetPart)()
                Dim data As New SheetData()
                ' Rows are grouped and sorted by row number, then by column within each row,
                ' because the spreadsheet format expects ascending row and cell order.
                For Each rowCells In sheet.Value.GroupBy(Function(c) c.Key.Item1).OrderBy(Function(g) g.Key)
                    Dim row As New Row With {.RowIndex = CUInt(rowCells.Key)}
                    For Each c In rowCells.OrderBy(Function(x) x.Key.Item2)
                        Dim reference As String = ColumnName(c.Key.Item2) & c.Key.Item1
                        If TypeOf c.Value Is String Then
                            ' Text is stored as an inline string, so the workbook needs no
                            ' shared-string table.
                            row.Append(New Cell With {.CellReference = reference, .DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(CStr(c.Value)))})
                        Else
                            row.Append(New Cell With {.CellReference = reference, .CellValue = New CellValue(Convert.ToDouble(c.Value).ToString(Globalization.CultureInfo.InvariantCulture))})
                        End If
                    Next
                    data.Append(row)
                Next
                part.Worksheet = New Worksheet(data)
                ' Sheet IDs run from 1 in the dictionary's enumeration order, and each sheet is
                ' linked to its part by relationship ID.
                book.Workbook.Sheets.Append(New Sheet With {.Id = book.GetIdOfPart(part), .SheetId = id, .Name = sheet.Key})
                id += 1UI
            Next
        End Using
        ' The path is returned only after the Using block has disposed the document, which saves
        ' the package.
        Return path
    End Function

    ''' <summary>
    ''' Converts a 1-based column number to its letters in bijective base 26: for 30, (29 Mod 26)
    ''' gives D, then 29 \ 26 = 1 gives A, so "AD". Zero or less gives "".
    ''' </summary>
    Private Function ColumnName(column As Integer) As String
        Dim name As String = ""
        Do While column > 0
            name = Chr(Asc("A"c) + (column - 1) Mod 26) & name
            column = (column - 1) \ 26
        Loop
        Return name
    End Function
End Module
