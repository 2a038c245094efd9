// STAND-IN: the part of Excel's automation object model that 009's workbook macros reach through
// CreateObject("Excel.Application") (late bound): Workbooks.Open, Activate, Sheets (Count, by index,
// Name), Cells(row, column).Value, UsedRange.Rows.Count, Close and Quit. There is no Excel here; the
// workbook (.xlsx) is read with DocumentFormat.OpenXml. Values come back as Excel gives them: numbers
// as Double, text as String, booleans as Boolean, an empty cell as Nothing.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using DocumentFormat.OpenXml.Packaging;
using DocumentFormat.OpenXml.Spreadsheet;

namespace ExcelStandIn
{
    [ProgId("Excel.Application")]
    [ComVisible(true)]
    public class Application
    {
        public Workbooks Workbooks { get; } = new Workbooks();

        public void Quit() { }
    }

    public class Workbooks
    {
        public Workbook Open(string fileName, object updateLinks = null, object readOnly = null)
        {
            return new Workbook(fileName);
        }
    }

    public class Workbook
    {
        public Workbook(string fileName)
        {
            using (SpreadsheetDocument document = SpreadsheetDocument.Open(fileName, false))
            {
                WorkbookPart part = document.WorkbookPart;
                string[] shared = part.SharedStringTablePart == null ? new string[0]
                    : part.SharedStringTablePart.SharedStringTable.Elements<SharedStringItem>().Select(s => s.InnerText).ToArray();
                Sheets = new Sheets(part.Workbook.Descendants<Sheet>().Select(s =>
                    new Worksheet(s.Name, ((WorksheetPart)part.GetPartById(s.Id)).Worksheet, shared)).ToList());
            }
        }

        public Sheets Sheets { get; private set; }

        public void Activate() { }

        public void Close() { }
    }

    public class Sheets
    {
        private readonly List<Worksheet> sheets;
        internal Sheets(List<Worksheet> sheets) { this.sheets = sheets; }

        public int Count { get { return sheets.Count; } }

        /// <summary>Sheets are numbered from 1.</summary>
        public Worksheet this[int index] { get { return sheets[index - 1]; } }
    }

    public class Worksheet
    {
        private readonly Dictionary<System.Tuple<int, int>, object> cells = new Dictionary<System.Tuple<int, int>, object>();

        internal Worksheet(string name, DocumentFormat.OpenXml.Spreadsheet.Worksheet sheet, string[] shared)
        {
            Name = name;
            foreach (Cell cell in sheet.Descendants<Cell>())
            {
                object value = ValueOf(cell, shared);
                if (value != null) cells[Position(cell.CellReference)] = value;
            }
            int rows = cells.Count == 0 ? 0 : cells.Keys.Max(k => k.Item1);
            UsedRange = new Range(null) { Rows = new RowsOfRange(rows) };
        }

        public string Name { get; private set; }

        public Range UsedRange { get; private set; }

        public Range Cells(int row, int column)
        {
            object value;
            return new Range(cells.TryGetValue(System.Tuple.Create(row, column), out value) ? value : null);
        }

        private static object ValueOf(Cell cell, string[] shared)
        {
            string text = cell.CellValue != null ? cell.CellValue.Text : cell.InlineString != null ? cell.InlineString.InnerText : null;
            if (text == null) return null;
            CellValues type = cell.DataType == null ? CellValues.Number : cell.DataType.Value;
            if (type == CellValues.SharedString) return shared[int.Parse(text, CultureInfo.InvariantCulture)];
            if (type == CellValues.Boolean) return text == "1";
            if (type == CellValues.Number)
            {
                double number;
                if (double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out number)) return number;
            }
            return text;
        }

        /// <summary>"B12" as (row 12, column 2).</summary>
        private static System.Tuple<int, int> Position(string reference)
        {
            int column = 0, i = 0;
            for (; i < reference.Length && char.IsLetter(reference[i]); i++) column = column * 26 + (char.ToUpperInvariant(reference[i]) - 'A' + 1);
            return System.Tuple.Create(int.Parse(reference.Substring(i), CultureInfo.InvariantCulture), column);
        }
    }

    public class Range
    {
        internal Range(object value) { Value = value; }

        public object Value { get; set; }

        public RowsOfRange Rows { get; internal set; }
    }

    public class RowsOfRange
    {
        private readonly int count;
        internal RowsOfRange(int count) { this.count = count; }

        public int Count() { return count; }
    }
}
