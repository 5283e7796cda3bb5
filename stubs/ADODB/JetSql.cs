// Part of the ADODB/ADOX stand-in (Jet 4.0): Jet SQL to SQLite, and Jet column types to and from SQLite values.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Text;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace ADODB
{
    internal enum JetType { Other, Text, Memo, Integer, Single, Double, Date, Boolean }

    internal static class JetSql
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;

        /// <summary>Value of "key=" in a connection string, or null.</summary>
        internal static string ConnValue(string cs, string key)
        {
            foreach (string part in (cs ?? "").Split(';'))
            {
                int eq = part.IndexOf('=');
                if (eq > 0 && string.Equals(part.Substring(0, eq).Trim(), key, StringComparison.OrdinalIgnoreCase))
                    return part.Substring(eq + 1).Trim();
            }
            return null;
        }

        /// <summary>The program joins paths with "\": read it as a folder separator.</summary>
        internal static string LocalPath(string p) { return p.Replace('\\', '/'); }

        internal static string Quote(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }

        /// <summary>Jet SQL to SQLite: #date# literals become OLE Automation date numbers (how dates are
        /// stored), True/False become 1/0, [Sheet$] names the sheet's table, and with a Command the
        /// positional "?" markers become @p1, @p2, ...</summary>
        internal static string Translate(string sql, List<object> pars)
        {
            var sb = new StringBuilder();
            int n = 0;
            for (int i = 0; i < sql.Length; i++)
            {
                char ch = sql[i];
                if (ch == '\'')
                {
                    int j = i + 1;
                    while (j < sql.Length)
                    {
                        if (sql[j] == '\'' && !(j + 1 < sql.Length && sql[j + 1] == '\'')) break;
                        j += sql[j] == '\'' ? 2 : 1;
                    }
                    sb.Append(sql, i, Math.Min(j + 1, sql.Length) - i);
                    i = j;
                }
                else if (ch == '#')
                {
                    int j = sql.IndexOf('#', i + 1);
                    if (j < 0) throw new FormatException("Syntax error in date in query expression.");
                    sb.Append(ParseDate(sql.Substring(i + 1, j - i - 1), true).ToString("R", Inv));
                    i = j;
                }
                else if (ch == '[')
                {
                    int j = sql.IndexOf(']', i + 1);
                    if (j < 0) j = sql.Length;
                    string name = sql.Substring(i + 1, j - i - 1);
                    sb.Append(Quote(name.EndsWith("$") ? name.Substring(0, name.Length - 1) : name));
                    i = j;
                }
                else if (ch == '?' && pars != null) sb.Append("@p" + (++n));
                else if (char.IsLetter(ch) || ch == '_')
                {
                    int j = i;
                    while (j < sql.Length && (char.IsLetterOrDigit(sql[j]) || sql[j] == '_')) j++;
                    string word = sql.Substring(i, j - i);
                    if (word.Equals("True", StringComparison.OrdinalIgnoreCase)) sb.Append('1');
                    else if (word.Equals("False", StringComparison.OrdinalIgnoreCase)) sb.Append('0');
                    else sb.Append(word);
                    i = j - 1;
                }
                else sb.Append(ch);
            }
            return sb.ToString();
        }

        static readonly Regex AddColumn = new Regex(@"^(\s*ALTER\s+TABLE\s+\S+\s+ADD\s+(?:COLUMN\s+)?\S+\s+)(\w+)(?:\s*\(\s*\d+\s*\))?\s*$",
            RegexOptions.IgnoreCase);

        /// <summary>ALTER TABLE ... ADD COLUMN with a Jet type name: the column gets the matching stored type
        /// (nullable; a Yes/No column is False on existing rows).</summary>
        internal static string JetDdl(string sql)
        {
            var m = AddColumn.Match(sql);
            if (!m.Success) return sql;
            string t;
            switch (m.Groups[2].Value.ToUpperInvariant())
            {
                case "TEXT": case "CHAR": case "VARCHAR": t = "JTEXT COLLATE NOCASE"; break;
                case "MEMO": case "LONGTEXT": t = "JMEMO_TEXT COLLATE NOCASE"; break;
                case "YESNO": case "BIT": case "LOGICAL": t = "JBOOLEAN_INT NOT NULL DEFAULT 0"; break;
                case "LONG": case "INTEGER": case "INT": t = "JINTEGER"; break;
                case "SINGLE": case "REAL": t = "JSINGLE_REAL"; break;
                case "DOUBLE": case "FLOAT": t = "JDOUBLE"; break;
                case "DATETIME": case "DATE": t = "JDATE_REAL"; break;
                default: return sql;
            }
            return m.Groups[1].Value + t;
        }

        static readonly Regex PlainSelect = new Regex(
            @"^\s*SELECT\s+(?:ALL\s+)?(?!\s*DISTINCT\b)(?<cols>.*?)\s+FROM\s+(?<tab>""[^""]+""|[A-Za-z_]\w*)(?<rest>(?:\s+(?:WHERE|ORDER)\b.*)?)\s*$",
            RegexOptions.IgnoreCase | RegexOptions.Singleline);

        /// <summary>A plain one-table SELECT gets the rowid as its first column, so its rows can be edited.</summary>
        internal static string WithRowId(string sql, out string table)
        {
            var m = PlainSelect.Match(sql);
            table = null;
            if (!m.Success) return sql;
            table = m.Groups["tab"].Value.Trim('"');
            return "SELECT rowid AS \"__rowid\", " + m.Groups["cols"].Value + " FROM " + m.Groups["tab"].Value + m.Groups["rest"].Value;
        }

        internal static void Bind(SqliteCommand cmd, List<object> pars)
        {
            if (pars == null) return;
            for (int i = 0; i < pars.Count; i++)
                cmd.Parameters.Add(new SqliteParameter("@p" + (i + 1), pars[i] ?? DBNull.Value));
        }

        internal static void NonQuery(SqliteConnection c, string sql, List<object> pars)
        {
            using (var cmd = c.CreateCommand())
            {
                cmd.CommandText = sql;
                Bind(cmd, pars);
                cmd.ExecuteNonQuery();
            }
        }

        internal static object Scalar(SqliteConnection c, string sql)
        {
            using (var cmd = c.CreateCommand()) { cmd.CommandText = sql; return cmd.ExecuteScalar(); }
        }

        /// <summary>SQLite declared types of the Jet column types (ADOX); each affinity stores the value as below.</summary>
        internal static string Declared(int adoxType)
        {
            switch (adoxType)
            {
                case 3: return "JINTEGER";
                case 4: return "JSINGLE_REAL";
                case 5: return "JDOUBLE";
                case 7: return "JDATE_REAL";
                case 11: return "JBOOLEAN_INT";
                case 202: return "JTEXT";
                case 203: return "JMEMO_TEXT";
            }
            throw new ArgumentException("Type not supported: " + adoxType);
        }

        internal static JetType TypeOf(string declared)
        {
            switch ((declared ?? "").ToUpperInvariant())
            {
                case "JINTEGER": return JetType.Integer;
                case "JSINGLE_REAL": return JetType.Single;
                case "JDOUBLE": return JetType.Double;
                case "JDATE_REAL": return JetType.Date;
                case "JBOOLEAN_INT": return JetType.Boolean;
                case "JTEXT": case "TEXT": return JetType.Text;
                case "JMEMO_TEXT": return JetType.Memo;
            }
            return JetType.Other;
        }

        /// <summary>Text to an OLE Automation date; a time alone lands on 1899-12-30 as in Jet. Text written
        /// to a field comes from VB's Date to String (current culture), so that culture is tried first,
        /// then month first. A #literal# is read as Jet reads it whatever the locale: month first
        /// (m/d/yyyy), and only where that is impossible by the current culture.</summary>
        internal static double ParseDate(string s, bool literal = false)
        {
            const DateTimeStyles st = DateTimeStyles.AllowWhiteSpaces | DateTimeStyles.NoCurrentDateDefault;
            CultureInfo first = literal ? Inv : CultureInfo.CurrentCulture, then = literal ? CultureInfo.CurrentCulture : Inv;
            DateTime d;
            if (DateTime.TryParse(s, first, st, out d) || DateTime.TryParse(s, then, st, out d))
                return d.ToOADate();
            throw new InvalidCastException("Data type mismatch: '" + s + "' is not a date.");
        }

        /// <summary>A value written to Field.Value, converted as Jet converts it for the column.
        /// Nothing (a VB Empty) becomes the type's empty value; DBNull stays Null.</summary>
        internal static object ToStore(object v, JetType t)
        {
            if (v is DBNull) return v;
            var cur = CultureInfo.CurrentCulture;
            switch (t)
            {
                case JetType.Text:
                case JetType.Memo:
                    if (v == null) return "";
                    if (v is bool) return (bool)v ? "True" : "False";
                    return Convert.ToString(v, cur);
                case JetType.Integer:
                    if (v == null) return 0L;
                    if (v is bool) return (bool)v ? -1L : 0L;
                    return (long)Convert.ToInt32(v, cur);
                case JetType.Single:
                    if (v == null) return 0.0;
                    if (v is bool) return (bool)v ? -1.0 : 0.0;
                    // kept as the double of the Single's shortest text, so a literal such as 1.1 matches
                    return double.Parse(Convert.ToSingle(v, cur).ToString("R", Inv), Inv);
                case JetType.Double:
                    if (v == null) return 0.0;
                    if (v is bool) return (bool)v ? -1.0 : 0.0;
                    return Convert.ToDouble(v, cur);
                case JetType.Date:
                    if (v == null) return 0.0;
                    if (v is DateTime) return ((DateTime)v).ToOADate();
                    if (v is string) return ParseDate((string)v);
                    return Convert.ToDouble(v, cur);
                case JetType.Boolean:
                    if (v == null) return 0L;
                    if (v is bool) return (bool)v ? 1L : 0L;
                    bool b;
                    if (v is string && bool.TryParse((string)v, out b)) return b ? 1L : 0L;
                    return Convert.ToDouble(v, cur) != 0 ? 1L : 0L;
            }
            return v ?? DBNull.Value;
        }

        /// <summary>A stored value as Jet gives it: DateTime, Boolean, Single, Double, Integer, String or DBNull.</summary>
        internal static object FromStore(object raw, JetType t)
        {
            if (raw == null || raw is DBNull) return DBNull.Value;
            switch (t)
            {
                case JetType.Text:
                case JetType.Memo: return raw as string ?? Convert.ToString(raw, Inv);
                case JetType.Integer: return Convert.ToInt32(raw, Inv);
                case JetType.Single: return (float)Convert.ToDouble(raw, Inv);
                case JetType.Double: return Convert.ToDouble(raw, Inv);
                case JetType.Date: return DateTime.FromOADate(raw is string ? ParseDate((string)raw) : Convert.ToDouble(raw, Inv));
                case JetType.Boolean: return Convert.ToDouble(raw, Inv) != 0;
            }
            return raw;
        }
    }
}
