// Stand-in for the Excel program's automation library (Microsoft.Office.Interop.Excel), not the real one.
// Only the members the parts call. Workbooks are ClosedXML workbooks; as the program has no window here,
// a workbook is saved as a real .xlsx (in %EXCEL_STANDIN_DIR%, else <temp>/ExcelStandIn) whenever its cells
// are written or the application is made visible, where a user of Excel would see it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using ClosedXML.Excel;

namespace Microsoft.Office.Interop.Excel
{
    [ComVisible(true), ProgId("Excel.Application")]
    public class Application
    {
        private bool _visible;
        public Workbooks Workbooks { get; }

        public Application() { Workbooks = new Workbooks(this); }

        public bool Visible
        {
            get { return _visible; }
            set { _visible = value; if (value) foreach (var wb in Workbooks.All) wb.Save(); }
        }
    }

    public class Workbooks
    {
        private static int _counter;
        internal readonly List<Workbook> All = new List<Workbook>();
        private readonly Application _app;

        internal Workbooks(Application app) { _app = app; }

        public int Count => All.Count;

        public Workbook Add(object Template = null)
        {
            var book = new XLWorkbook();
            book.AddWorksheet("Sheet1");
            return Register(new Workbook(book, Path.Combine(Folder(), "Book" + (++_counter) + ".xlsx")));
        }

        /// <summary>Opens an .xlsx, or a text file of values split by ';' or ',' (Excel's CSV import).</summary>
        public Workbook Open(string Filename)
        {
            XLWorkbook book;
            if (Path.GetExtension(Filename).Equals(".xlsx", StringComparison.OrdinalIgnoreCase))
                book = new XLWorkbook(Filename);
            else
            {
                book = new XLWorkbook();
                var sheet = book.AddWorksheet(Path.GetFileNameWithoutExtension(Filename));
                var lines = File.ReadAllLines(Filename);
                for (int r = 0; r < lines.Length; r++)
                {
                    var cells = lines[r].Split(lines[r].Contains(';') ? ';' : ',');
                    for (int c = 0; c < cells.Length; c++) sheet.Cell(r + 1, c + 1).Value = cells[c];
                }
            }
            return Register(new Workbook(book, Path.Combine(Folder(), Path.GetFileNameWithoutExtension(Filename) + ".xlsx")));
        }

        private Workbook Register(Workbook wb) { All.Add(wb); if (_app.Visible) wb.Save(); return wb; }

        private static string Folder()
        {
            var dir = Environment.GetEnvironmentVariable("EXCEL_STANDIN_DIR");
            if (string.IsNullOrEmpty(dir)) dir = Path.Combine(Path.GetTempPath(), "ExcelStandIn");
            Directory.CreateDirectory(dir);
            return dir;
        }
    }

    public class Workbook
    {
        internal readonly XLWorkbook Book;
        public string FullName { get; }
        public Sheets Sheets { get; }

        internal Workbook(XLWorkbook book, string path) { Book = book; FullName = path; Sheets = new Sheets(this); }

        public void Save() { Book.SaveAs(FullName); }
    }

    public class Sheets
    {
        private readonly Workbook _wb;
        internal Sheets(Workbook wb) { _wb = wb; }

        public int Count => _wb.Book.Worksheets.Count;

        /// <summary>Like Excel: a new sheet goes before the first one and becomes the one written to.</summary>
        public Worksheet Add(object Before = null, object After = null, object Count = null, object Type = null)
        {
            int n = _wb.Book.Worksheets.Count + 1;
            while (_wb.Book.Worksheets.Contains("Sheet" + n)) n++;
            var sheet = _wb.Book.AddWorksheet("Sheet" + n, 1);
            sheet.SetTabActive();
            return new Worksheet(_wb, sheet);
        }
    }

    public class Worksheet
    {
        internal readonly Workbook Owner;
        internal readonly IXLWorksheet Sheet;
        internal Worksheet(Workbook wb, IXLWorksheet sheet) { Owner = wb; Sheet = sheet; }

        public string Name => Sheet.Name;

        /// <summary>All cells, anchored at A1; index it with (row, column) for one cell.</summary>
        public Range Cells => new Range(this, 1, 1, 1, 1);
    }

    public class Range
    {
        private readonly Worksheet _ws;
        private readonly int _row, _col, _rows, _cols;

        internal Range(Worksheet ws, int row, int col, int rows, int cols)
        { _ws = ws; _row = row; _col = col; _rows = rows; _cols = cols; }

        private IXLRange XL => _ws.Sheet.Range(_row, _col, _row + _rows - 1, _col + _cols - 1);

        /// <summary>The cell at (row, column) counted from this range's top-left cell.</summary>
        public Range this[object RowIndex, object ColumnIndex = null]
            => new Range(_ws, _row + Convert.ToInt32(RowIndex) - 1, _col + Convert.ToInt32(ColumnIndex ?? 1) - 1, 1, 1);

        public Range Resize(object RowSize = null, object ColumnSize = null)
            => new Range(_ws, _row, _col, RowSize == null ? _rows : Convert.ToInt32(RowSize), ColumnSize == null ? _cols : Convert.ToInt32(ColumnSize));

        public Font Font => new Font(this);

        internal void SetBold(bool bold) { XL.Style.Font.Bold = bold; }

        /// <summary>Across = True merges each row of the range on its own, else the whole block.</summary>
        public void Merge(object Across = null)
        {
            if (Across != null && Convert.ToBoolean(Across))
                for (int r = 0; r < _rows; r++) _ws.Sheet.Range(_row + r, _col, _row + r, _col + _cols - 1).Merge();
            else XL.Merge();
        }

        public object AutoFit() { _ws.Sheet.Columns(_col, _col + _cols - 1).AdjustToContents(); return true; }

        /// <summary>A single value, or a 2-D array laid from the top-left cell; values outside the range are dropped.</summary>
        public object Value2
        {
            get
            {
                if (_rows == 1 && _cols == 1) return CellValue(_ws.Sheet.Cell(_row, _col));
                var values = new object[_rows, _cols];
                for (int r = 0; r < _rows; r++)
                    for (int c = 0; c < _cols; c++) values[r, c] = CellValue(_ws.Sheet.Cell(_row + r, _col + c));
                return values;
            }
            set
            {
                if (value is Array arr && arr.Rank == 2)
                {
                    int rows = Math.Min(_rows, arr.GetLength(0)), cols = Math.Min(_cols, arr.GetLength(1));
                    for (int r = 0; r < rows; r++)
                        for (int c = 0; c < cols; c++)
                            SetCell(_ws.Sheet.Cell(_row + r, _col + c), arr.GetValue(r + arr.GetLowerBound(0), c + arr.GetLowerBound(1)));
                }
                else
                    for (int r = 0; r < _rows; r++)
                        for (int c = 0; c < _cols; c++) SetCell(_ws.Sheet.Cell(_row + r, _col + c), value);
                _ws.Owner.Save();
            }
        }

        private static object CellValue(IXLCell cell)
        {
            if (cell.Value.IsBlank) return null;
            if (cell.Value.IsNumber) return cell.Value.GetNumber();
            if (cell.Value.IsBoolean) return cell.Value.GetBoolean();
            return cell.Value.ToString();
        }

        private static void SetCell(IXLCell cell, object value)
        {
            if (value == null) cell.Value = Blank.Value;
            else if (value is double || value is float || value is int || value is decimal || value is short || value is long)
                cell.Value = Convert.ToDouble(value);
            else if (value is bool b) cell.Value = b;
            else cell.Value = value.ToString();
        }
    }

    public class Font
    {
        private readonly Range _range;
        internal Font(Range range) { _range = range; }
        public object Bold { set { _range.SetBold(Convert.ToBoolean(value)); } }
    }
}
