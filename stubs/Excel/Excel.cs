// Stand-in for Microsoft Excel's automation object model (CreateObject("Excel.Application")),
// with the members WhaleTrack's export code (DataDBB.10-14) calls. The workbook is an NPOI
// HSSFWorkbook, and SaveAs writes it as a real .xls file.
using System;
using System.Collections.Generic;
using System.IO;
using System.Runtime.InteropServices;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlFileFormat { xlExcel7 = 39 }

    public enum XlRangeAutoFormat { xlRangeAutoFormatClassic1 = 1, xlRangeAutoFormatList3 = 12 }

    /// <summary>The program object; holds the open workbooks.</summary>
    [ComVisible(true), ProgId("Excel.Application")]
    public class Application
    {
        public Application() { Workbooks = new Workbooks(); }

        /// <summary>No window is ever shown; the value is only kept.</summary>
        public bool Visible { get; set; }

        public Workbooks Workbooks { get; private set; }

        public void Quit()
        {
            foreach (var wb in Workbooks.open.ToArray()) wb.Close();
        }
    }

    public class Workbooks
    {
        internal readonly List<Workbook> open = new List<Workbook>();

        /// <summary>A new workbook with three empty sheets, Sheet1 to Sheet3.</summary>
        public Workbook Add()
        {
            var wb = new Workbook(this);
            open.Add(wb);
            return wb;
        }
    }

    public class Workbook
    {
        readonly Workbooks owner;
        internal HSSFWorkbook book = new HSSFWorkbook();
        internal int sheetCount;
        readonly Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();

        internal Workbook(Workbooks owner)
        {
            this.owner = owner;
            Sheets = new Sheets(this);
            for (int i = 0; i < 3; i++) Sheets.Add();
        }

        public Sheets Sheets { get; private set; }

        /// <summary>Writes the workbook to Filename as a BIFF8 .xls file (every FileFormat asked for).</summary>
        public void SaveAs(object Filename, object FileFormat = null)
        {
            string path = Convert.ToString(Filename).Replace('\\', Path.DirectorySeparatorChar);
            using (var fs = new FileStream(path, FileMode.Create, FileAccess.Write))
                book.Write(fs);
        }

        public void Close()
        {
            owner.open.Remove(this);
            book = null;
        }

        /// <summary>A shared cell style: a number format, or a fill on top of a given style.</summary>
        internal ICellStyle Style(string format, ICellStyle basis = null, short fill = 0)
        {
            string key = format + "|" + (basis == null ? -1 : basis.Index) + "|" + fill;
            ICellStyle st;
            if (!styles.TryGetValue(key, out st))
            {
                st = book.CreateCellStyle();
                if (basis != null) st.CloneStyleFrom(basis);
                if (format != null) st.DataFormat = book.CreateDataFormat().GetFormat(format);
                if (fill != 0)
                {
                    st.FillForegroundColor = fill;
                    st.FillPattern = FillPattern.SolidForeground;
                }
                styles[key] = st;
            }
            return st;
        }
    }

    public class Sheets
    {
        readonly Workbook wb;

        internal Sheets(Workbook wb) { this.wb = wb; }

        /// <summary>Adds an empty sheet named SheetN, N one more than the sheets made so far.</summary>
        public Worksheet Add()
        {
            wb.sheetCount++;
            return new Worksheet(wb, wb.book.CreateSheet("Sheet" + wb.sheetCount));
        }

        /// <summary>A sheet by name (case-blind) or by 1-based position.</summary>
        public Worksheet this[object Index]
        {
            get
            {
                int i = Index is string ? wb.book.GetSheetIndex((string)Index) : Convert.ToInt32(Index) - 1;
                if (i < 0 || i >= wb.book.NumberOfSheets)
                    throw new COMException("Invalid index.", unchecked((int)0x8002000B));
                return new Worksheet(wb, wb.book.GetSheetAt(i));
            }
        }
    }

    public class Worksheet
    {
        internal readonly Workbook wb;
        internal readonly ISheet sheet;

        internal Worksheet(Workbook wb, ISheet sheet) { this.wb = wb; this.sheet = sheet; }

        /// <summary>Renaming to a name another sheet has raises an error.</summary>
        public string Name
        {
            set { wb.book.SetSheetName(wb.book.GetSheetIndex(sheet), value); }
        }

        /// <summary>The cell at a 1-based row and column.</summary>
        public Range Cells(object RowIndex, object ColumnIndex)
        {
            int r = Convert.ToInt32(RowIndex) - 1, c = Convert.ToInt32(ColumnIndex) - 1;
            return new Range(this, r, c, r, c);
        }

        /// <summary>The block between two A1-style corners, such as Range("A1", "E1").</summary>
        public Range Range(object Cell1, object Cell2)
        {
            var a = new CellReference(Convert.ToString(Cell1));
            var b = new CellReference(Convert.ToString(Cell2));
            return new Range(this, Math.Min(a.Row, b.Row), Math.Min(a.Col, b.Col),
                             Math.Max(a.Row, b.Row), Math.Max(a.Col, b.Col));
        }
    }

    public class Range
    {
        readonly Worksheet ws;
        readonly int r1, c1, r2, c2;   // 0-based, inclusive

        internal Range(Worksheet ws, int r1, int c1, int r2, int c2)
        {
            this.ws = ws; this.r1 = r1; this.c1 = c1; this.r2 = r2; this.c2 = c2;
            Interior = new Interior(this);
        }

        internal Workbook Book { get { return ws.wb; } }

        ICell Cell(int r, int c, bool make)
        {
            IRow row = ws.sheet.GetRow(r) ?? (make ? ws.sheet.CreateRow(r) : null);
            if (row == null) return null;
            return row.GetCell(c) ?? (make ? row.CreateCell(c) : null);
        }

        /// <summary>Cells of the range in rows that exist (or, with make, in every row of it).</summary>
        internal IEnumerable<ICell> Each(bool make)
        {
            int last = make ? r2 : Math.Min(r2, ws.sheet.LastRowNum);
            for (int r = r1; r <= last; r++)
                for (int c = c1; c <= c2; c++)
                {
                    var cell = Cell(r, c, make);
                    if (cell != null) yield return cell;
                }
        }

        /// <summary>
        /// Stores the value in every cell of the range: Date as a date serial with a date, time (day
        /// 1899-12-30 or 0001-01-01) or date-and-time format; numbers as numbers; Boolean; text;
        /// Null, DBNull or "" empties the cell.
        /// </summary>
        public object Value
        {
            set
            {
                foreach (var cell in Each(true))
                {
                    if (value == null || value is DBNull || "".Equals(value))
                        cell.SetBlank();
                    else if (value is DateTime)
                    {
                        var d = (DateTime)value;
                        bool timeOnly = d.Date == new DateTime(1899, 12, 30) || d.Date == DateTime.MinValue;
                        string fmt = timeOnly ? "h:mm:ss"
                                   : d.TimeOfDay == TimeSpan.Zero ? "m/d/yyyy" : "m/d/yyyy h:mm:ss";
                        cell.SetCellValue(d.ToOADate());
                        cell.CellStyle = ws.wb.Style(fmt);
                    }
                    else if (value is bool)
                        cell.SetCellValue((bool)value);
                    else if (value is string || value is char)
                        cell.SetCellValue(value.ToString());
                    else if (value is IConvertible)
                        cell.SetCellValue(Convert.ToDouble(value));
                    else
                        cell.SetCellValue(value.ToString());
                }
            }
        }

        /// <summary>Whole columns of the range.</summary>
        public Range EntireColumn
        {
            get { return new Range(ws, 0, c1, 65535, c2); }
        }

        public Interior Interior { get; private set; }

        /// <summary>
        /// Excel's preset table looks have no part a file must keep here: the call changes nothing
        /// (the callers set the header fill and widths themselves).
        /// </summary>
        public void AutoFormat(object Format = null) { }

        /// <summary>Sets each column's width to its longest shown text (in characters).</summary>
        public void AutoFit()
        {
            var fmt = new DataFormatter();
            for (int c = c1; c <= c2; c++)
            {
                int width = 0;
                for (int r = r1; r <= Math.Min(r2, ws.sheet.LastRowNum); r++)
                {
                    var cell = Cell(r, c, false);
                    if (cell != null) width = Math.Max(width, fmt.FormatCellValue(cell).Length);
                }
                if (width > 0) ws.sheet.SetColumnWidth(c, Math.Min(width + 2, 255) * 256);
            }
        }
    }

    public class Interior
    {
        readonly Range range;

        internal Interior(Range range) { this.range = range; }

        /// <summary>Solid fill from the 56-colour palette (ColorIndex n is palette entry n + 7).</summary>
        public object ColorIndex
        {
            set
            {
                short fill = (short)(Convert.ToInt32(value) + 7);
                foreach (var cell in range.Each(false))
                    cell.CellStyle = range.Book.Style(null, cell.CellStyle, fill);
            }
        }
    }
}
