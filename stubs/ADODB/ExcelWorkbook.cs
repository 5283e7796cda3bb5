// Part of the ADODB stand-in: what the Microsoft Excel ODBC driver ("DRIVER=Microsoft Excel Driver (*.xls);
// DBQ=<file>") shows of an .xls workbook. Each sheet is read through NPOI into a table of the same name
// (queried as [Sheet$]); its first row names the columns.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using Mono.Data.Sqlite;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;

namespace ADODB
{
    public static partial class ExcelWorkbook
    {
        /// <summary>
        /// Copies every sheet of the workbook into target. A column whose filled cells are all dates
        /// reads as Date (a time alone on 1899-12-30), all numbers as Double, all TRUE/FALSE as Boolean,
        /// anything else as text (numbers and dates as they show); an empty cell reads as Null. A blank
        /// header is named F1, F2, ... by its column; an empty sheet is a table with one column F1.
        /// </summary>
        public static void Load(string xlsPath, SqliteConnection target)
        {
            HSSFWorkbook book;
            using (var fs = new FileStream(xlsPath, FileMode.Open, FileAccess.Read))
                book = new HSSFWorkbook(fs);
            for (int s = 0; s < book.NumberOfSheets; s++)
            {
                ISheet sheet = book.GetSheetAt(s);
                IRow head = sheet.GetRow(sheet.FirstRowNum);
                int ncol = 0;   // the used width: the widest row
                for (int r = sheet.FirstRowNum; head != null && r <= sheet.LastRowNum; r++)
                    if (sheet.GetRow(r) != null) ncol = Math.Max(ncol, (int)sheet.GetRow(r).LastCellNum);
                var names = new List<string>();
                for (int c = 0; c < Math.Max(ncol, 1); c++)
                {
                    string n = head == null ? "" : Text(head.GetCell(c));
                    if (n == "" || names.Exists(x => string.Equals(x, n, StringComparison.OrdinalIgnoreCase)))
                        n = "F" + (c + 1);
                    names.Add(n);
                }
                var rows = new List<object[]>();
                for (int r = sheet.FirstRowNum + 1; head != null && r <= sheet.LastRowNum; r++)
                {
                    IRow row = sheet.GetRow(r);
                    var vals = new object[names.Count];
                    for (int c = 0; c < names.Count; c++) vals[c] = row == null ? null : Value(row.GetCell(c));
                    rows.Add(vals);
                }
                // a column's type: the one kind its filled cells share, or text when they differ
                var types = new JetType[names.Count];
                for (int c = 0; c < names.Count; c++)
                {
                    JetType t = JetType.Other;
                    foreach (var v in rows)
                    {
                        if (v[c] == null) continue;
                        JetType k = v[c] is DateTime ? JetType.Date : v[c] is double ? JetType.Double
                                  : v[c] is bool ? JetType.Boolean : JetType.Text;
                        t = t == JetType.Other || t == k ? k : JetType.Text;
                    }
                    types[c] = t == JetType.Other ? JetType.Text : t;
                }
                var cols = new List<string>();
                for (int c = 0; c < names.Count; c++)
                    cols.Add(JetSql.Quote(names[c]) + " " + JetSql.Declared(
                        types[c] == JetType.Date ? 7 : types[c] == JetType.Double ? 5 : types[c] == JetType.Boolean ? 11 : 202));
                JetSql.NonQuery(target, "CREATE TABLE " + JetSql.Quote(sheet.SheetName) + " (" + string.Join(", ", cols) + ")", null);
                var marks = new List<string>();
                for (int c = 0; c < names.Count; c++) marks.Add("@p" + (c + 1));
                string insert = "INSERT INTO " + JetSql.Quote(sheet.SheetName) + " VALUES (" + string.Join(", ", marks) + ")";
                using (var tx = target.BeginTransaction())
                {
                    foreach (var v in rows)
                    {
                        var pars = new List<object>();
                        for (int c = 0; c < names.Count; c++)
                            pars.Add(v[c] == null ? (object)DBNull.Value
                                   : types[c] == JetType.Text ? Shown(v[c]) : JetSql.ToStore(v[c], types[c]));
                        JetSql.NonQuery(target, insert, pars);
                    }
                    tx.Commit();
                }
            }
        }

        /// <summary>A cell's value: DateTime for a date-formatted number, double, bool, string; null when empty.</summary>
        static object Value(ICell cell)
        {
            if (cell == null) return null;
            CellType t = cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType;
            switch (t)
            {
                case CellType.Numeric:
                    return DateUtil.IsCellDateFormatted(cell) ? (object)DateTime.FromOADate(cell.NumericCellValue) : cell.NumericCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                case CellType.String:
                    string s = cell.StringCellValue;
                    return s == "" ? null : s;
            }
            return null;
        }

        static string Text(ICell cell)
        {
            object v = Value(cell);
            return v == null ? "" : Shown(v).Trim();
        }

        /// <summary>A value as text: a date, a time (on 1899-12-30) or both, in the current culture.</summary>
        static string Shown(object v)
        {
            if (v is DateTime)
            {
                var d = (DateTime)v;
                if (d.Date == new DateTime(1899, 12, 30)) return d.ToString("T");
                return d.ToString(d.TimeOfDay == TimeSpan.Zero ? "d" : "G");
            }
            return Convert.ToString(v, CultureInfo.CurrentCulture);
        }
    }
}
