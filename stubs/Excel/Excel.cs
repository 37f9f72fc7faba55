// Stand-in for Excel.Application (a COM server of Windows), which VB's CreateObject finds by its
// ProgId: workbooks, worksheets and cells as 002 calls them, on real .xls / .xlsx files through
// NPOI.
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace Excel
{
    [ComVisible(true), ProgId("Excel.Application")]
    public class Application
    {
        public Workbooks Workbooks { get; } = new Workbooks();

        public void Quit() { }
    }

    public class Workbooks
    {
        /// <summary>A new workbook, saved as .xls.</summary>
        public Workbook Add() => new Workbook(new HSSFWorkbook());

        public Workbook Open(string fileName)
        {
            using (var f = File.OpenRead(fileName.Replace('\\', '/')))
                return new Workbook(WorkbookFactory.Create(f));
        }
    }

    public class Workbook
    {
        internal readonly IWorkbook book;

        internal Workbook(IWorkbook book) { this.book = book; Worksheets = new Sheets(this); }

        public Sheets Worksheets { get; }

        public void Close(bool saveChanges = false, string fileName = null)
        {
            if (saveChanges)
                using (var f = File.Create(fileName.Replace('\\', '/')))
                    book.Write(f);
            book.Close();
        }
    }

    public class Sheets
    {
        private readonly Workbook workbook;

        internal Sheets(Workbook workbook) { this.workbook = workbook; }

        public Worksheet Add() => new Worksheet(workbook.book.CreateSheet("Hoja" + (workbook.book.NumberOfSheets + 1)));

        /// <summary>A sheet by its name or 1-based number.</summary>
        public Worksheet this[object index] =>
            new Worksheet(index is string name ? workbook.book.GetSheet(name) : workbook.book.GetSheetAt(System.Convert.ToInt32(index) - 1));
    }

    public class Worksheet
    {
        internal readonly ISheet sheet;
        internal bool text;    // NumberFormat "@": values are kept as text

        internal Worksheet(ISheet sheet) { this.sheet = sheet ?? throw new KeyNotFoundException("No such worksheet"); }

        /// <summary>All the cells of the sheet; Cells(row, column) is one cell, both 1-based.</summary>
        public Range Cells => new Range(this, 0, 0);
    }

    public class Range
    {
        private readonly Worksheet sheet;
        private readonly int row, column;

        internal Range(Worksheet sheet, int row, int column) { this.sheet = sheet; this.row = row; this.column = column; }

        public Range this[int row, int column] => new Range(sheet, row, column);

        public string NumberFormat
        {
            set { sheet.text = value == "@"; }
        }

        /// <summary>The cell's text or number; Nothing for an empty cell.</summary>
        public object Value
        {
            get
            {
                ICell c = sheet.sheet.GetRow(row - 1)?.GetCell(column - 1);
                switch (c?.CellType)
                {
                    case CellType.Numeric: return c.NumericCellValue;
                    case CellType.String: return c.StringCellValue;
                    case CellType.Boolean: return c.BooleanCellValue;
                    case CellType.Formula: return c.CachedFormulaResultType == CellType.Numeric ? (object)c.NumericCellValue : c.StringCellValue;
                }
                return null;
            }
            set
            {
                IRow r = sheet.sheet.GetRow(row - 1) ?? sheet.sheet.CreateRow(row - 1);
                ICell c = r.GetCell(column - 1) ?? r.CreateCell(column - 1);
                if (value == null)
                    c.SetBlank();
                else if (!sheet.text && double.TryParse(value.ToString(), out double d))
                    c.SetCellValue(d);
                else
                    c.SetCellValue(value.ToString());
            }
        }
    }
}
