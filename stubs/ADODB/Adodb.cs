// Stand-in for Microsoft ActiveX Data Objects (ADODB) over Jet 4.0 .mdb files and the ODBC Excel driver:
// the members WhaleTrack calls, working on SQLite files through Mono.Data.Sqlite (JetSql.cs translates).
using System;
using System.Collections.Generic;
using Mono.Data.Sqlite;

namespace ADODB
{
    public enum CursorTypeEnum { adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }
    public enum LockTypeEnum { adLockOptimistic = 3, adLockBatchOptimistic = 4 }
    public enum CursorLocationEnum { adUseClient = 3 }
    public enum AffectEnum { adAffectCurrent = 1 }
    public enum DataTypeEnum { adVarWChar = 202 }
    public enum ParameterDirectionEnum { adParamInput = 1 }

    /// <summary>A Jet connection string opens the SQLite file named by "Data Source="; the Excel ODBC
    /// string ("DBQ=") loads the workbook's sheets into an in-memory database.</summary>
    public partial class Connection
    {
        internal SqliteConnection Db;
        internal readonly object Sync = new object();

        /// <summary>
        /// UserID and Password are ignored in this stub, while ADO hands them to the provider for
        /// logon; of the connection string, only DBQ and Data Source are read here.
        /// </summary>
        public void Open(string ConnectionString, string UserID = "", string Password = "")
        {
            if (Db != null) throw new InvalidOperationException("Operation is not allowed when the object is open.");
            string xls = JetSql.ConnValue(ConnectionString, "DBQ");
            if (xls != null)
            {
                var c = new SqliteConnection("Data Source=:memory:");
                c.Open();
                ExcelWorkbook.Load(JetSql.LocalPath(xls), c);
                Db = c;
                return;
            }
            string file = JetSql.ConnValue(ConnectionString, "Data Source");
            if (file == null) throw new ArgumentException("Data Source missing in connection string");
            var conn = new SqliteConnection("Data Source=" + JetSql.LocalPath(file) + ";FailIfMissing=True");
            conn.Open();
            Db = conn;
        }

        public void Close()
        {
            if (Db == null) return;
            lock (Sync) { Db.Close(); Db = null; }
        }

        /// <summary>
        /// Returns nothing in this stub, unlike ADO, whose Execute returns a Recordset (closed when
        /// the statement yields no rows) and can report the number of rows affected.
        /// </summary>
        public void Execute(string CommandText)
        {
            lock (Sync) JetSql.NonQuery(Live, JetSql.Translate(JetSql.JetDdl(CommandText), null), null);
        }

        internal SqliteConnection Live
        {
            get { if (Db == null) throw new InvalidOperationException("Operation is not allowed when the object is closed."); return Db; }
        }
    }

    public partial class Parameter
    {
        public string Name;
        public DataTypeEnum Type;
        public ParameterDirectionEnum Direction;
        public int Size;
        public object Value;
    }

    public partial class Parameters
    {
        internal readonly List<Parameter> List = new List<Parameter>();
        public void Append(object Object) { List.Add((Parameter)Object); }
    }

    /// <summary>SQL with positional "?" markers, bound in Append order.</summary>
    public partial class Command
    {
        public Connection ActiveConnection { get; set; }
        public string CommandText { get; set; }
        public Parameters Parameters { get; } = new Parameters();

        public Parameter CreateParameter(string Name, DataTypeEnum Type, ParameterDirectionEnum Direction, int Size, object Value)
        {
            return new Parameter { Name = Name, Type = Type, Direction = Direction, Size = Size, Value = Value };
        }
    }

    public partial class Field
    {
        readonly Recordset rs;
        readonly int index;
        internal Field(Recordset r, int i) { rs = r; index = i; }
        public string Name { get { return rs.Names[index]; } }
        public object Value
        {
            get { return rs.GetValue(index); }
            set { rs.SetValue(index, value); }
        }
    }

    public partial class Fields
    {
        readonly Recordset rs;
        internal Fields(Recordset r) { rs = r; }
        public int Count { get { return rs.Names.Length; } }

        /// <summary>By name (case-blind) or by ordinal; an unknown one raises.</summary>
        public Field this[object Index]
        {
            get
            {
                string s = Index as string;
                if (s != null)
                {
                    for (int i = 0; i < rs.Names.Length; i++)
                        if (string.Equals(rs.Names[i], s, StringComparison.OrdinalIgnoreCase)) return new Field(rs, i);
                }
                else
                {
                    int i = Convert.ToInt32(Index);
                    if (i >= 0 && i < rs.Names.Length) return new Field(rs, i);
                }
                throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
            }
        }
    }

    /// <summary>All rows are read at Open (so RecordCount is exact). Rows of a plain one-table SELECT
    /// carry their rowid: Update writes and Delete removes the current row only.</summary>
    public partial class Recordset
    {
        class Row { public object[] Vals; public long RowId; public bool Deleted; }

        public CursorLocationEnum CursorLocation { get; set; }
        public CursorTypeEnum CursorType { get; set; }
        public LockTypeEnum LockType { get; set; }

        internal string[] Names = new string[0];
        JetType[] types;
        List<Row> rows;
        int pos;
        string table;               // target of edits; null when the query is not a plain one-table SELECT
        Connection conn;
        bool ownConn;
        Fields fields;
        bool adding, editing;
        bool[] dirty;
        object[] saved;

        /// <summary>
        /// CursorType, LockType and Options are ignored here, as are the CursorLocation, CursorType
        /// and LockType properties, so every recordset acts as a fully read static set that can be
        /// updated whenever the query allows it. In ADO these choose the cursor: a forward-only
        /// cursor can make RecordCount -1, and a read-only lock forbids Update.
        /// </summary>
        public void Open(object Source, object ActiveConnection = null, CursorTypeEnum CursorType = (CursorTypeEnum)(-1),
                         LockTypeEnum LockType = (LockTypeEnum)(-1), int Options = -1)
        {
            if (rows != null) throw new InvalidOperationException("Operation is not allowed when the object is open.");
            List<object> pars = null;
            string sql = Convert.ToString(Source);
            Connection c = null;
            bool own = false;
            var cmd = Source as Command;
            if (cmd != null)
            {
                sql = cmd.CommandText;
                c = cmd.ActiveConnection;
                // Only each parameter's Value is used, bound in Append order; its Name, Type, Size
                // and Direction are ignored, whereas ADO converts the value to the declared Type
                // and Size.
                pars = cmd.Parameters.List.ConvertAll(p => p.Value);
            }
            if (ActiveConnection is string)
            {
                c = new Connection();
                c.Open((string)ActiveConnection);
                own = true;
            }
            else if (ActiveConnection != null) c = (Connection)ActiveConnection;
            if (c == null) throw new InvalidOperationException("The connection cannot be used to perform this operation.");
            string tab = null;
            try
            {
                string tsql = JetSql.Translate(sql, pars);
                string q = JetSql.WithRowId(tsql, out tab);
                lock (c.Sync)
                {
                    using (var dc = c.Live.CreateCommand())
                    {
                        dc.CommandText = q;
                        JetSql.Bind(dc, pars);
                        using (var r = dc.ExecuteReader())
                        {
                            int skip = tab != null ? 1 : 0;
                            int n = r.FieldCount - skip;
                            var names = new string[n];
                            var tps = new JetType[n];
                            for (int i = 0; i < n; i++)
                            {
                                names[i] = r.GetName(i + skip);
                                tps[i] = JetSql.TypeOf(r.GetDataTypeName(i + skip));
                            }
                            var list = new List<Row>();
                            while (r.Read())
                            {
                                var row = new Row { Vals = new object[n] };
                                if (tab != null) row.RowId = Convert.ToInt64(r.GetValue(0));
                                for (int i = 0; i < n; i++) row.Vals[i] = r.GetValue(i + skip);
                                list.Add(row);
                            }
                            Names = names; types = tps; rows = list;
                        }
                    }
                }
            }
            catch
            {
                if (own) c.Close();
                throw;
            }
            table = tab;
            conn = c; ownConn = own; pos = 0; adding = editing = false;
            fields = new Fields(this);
        }

        /// <summary>
        /// A pending AddNew or edit is dropped here without being written, while ADO raises an
        /// error when Close is called during an edit and asks for Update or CancelUpdate first.
        /// </summary>
        public void Close()
        {
            Check();
            rows = null; adding = editing = false;
            if (ownConn) conn.Close();
            conn = null;
        }

        public Fields Fields { get { Check(); return fields; } }

        public int RecordCount { get { Check(); return rows.FindAll(r => !r.Deleted).Count; } }
        public bool EOF { get { Check(); return pos >= rows.Count || RecordCount == 0; } }
        public bool BOF { get { Check(); return pos < 0 || RecordCount == 0; } }

        public void MoveFirst() { Check(); Commit(); pos = Live(0, 1); if (pos >= rows.Count) NoRow(); }
        public void MoveLast() { Check(); Commit(); pos = Live(rows.Count - 1, -1); if (pos < 0) NoRow(); }
        public void MoveNext() { Check(); if (EOF) NoRow(); Commit(); pos = Live(pos + 1, 1); }
        public void MovePrevious() { Check(); if (BOF) NoRow(); Commit(); pos = Live(pos - 1, -1); }

        public void AddNew()
        {
            Check(); Commit(); Editable();
            rows.Add(new Row { Vals = new object[Names.Length], RowId = -1 });
            for (int i = 0; i < Names.Length; i++) rows[rows.Count - 1].Vals[i] = DBNull.Value;
            pos = rows.Count - 1;
            adding = true;
            dirty = new bool[Names.Length];
        }

        /// <summary>Writes the pending new row or the edited fields of the current row; nothing pending does nothing.</summary>
        public void Update() { Check(); Commit(); }

        /// <summary>
        /// AffectRecords is ignored in this stub, where only the current row is removed; ADO also
        /// accepts adAffectGroup, which deletes every record that the current Filter shows.
        /// </summary>
        public void Delete(AffectEnum AffectRecords = AffectEnum.adAffectCurrent)
        {
            Check();
            if (adding) { rows.RemoveAt(pos); adding = false; pos = Live(pos - 1, -1); return; }
            Current();
            Editable();
            Discard();
            lock (conn.Sync)
                JetSql.NonQuery(conn.Live, "DELETE FROM " + JetSql.Quote(table) + " WHERE rowid = @p1", new List<object> { rows[pos].RowId });
            rows[pos].Deleted = true;
        }

        internal object GetValue(int i)
        {
            Check(); Current();
            return JetSql.FromStore(rows[pos].Vals[i], types[i]);
        }

        internal void SetValue(int i, object v)
        {
            Check(); Current(); Editable();
            if (!adding && !editing) { editing = true; dirty = new bool[Names.Length]; saved = (object[])rows[pos].Vals.Clone(); }
            rows[pos].Vals[i] = JetSql.ToStore(v, types[i]);
            dirty[i] = true;
        }

        void Commit()
        {
            if (!adding && !editing) return;
            var row = rows[pos];
            var cols = new List<string>();
            var vals = new List<object>();
            for (int i = 0; i < Names.Length; i++)
                if (dirty[i]) { cols.Add(JetSql.Quote(Names[i])); vals.Add(row.Vals[i]); }
            try
            {
                lock (conn.Sync)
                {
                    if (adding)
                    {
                        string sql = cols.Count == 0 ? "INSERT INTO " + JetSql.Quote(table) + " DEFAULT VALUES"
                            : "INSERT INTO " + JetSql.Quote(table) + " (" + string.Join(", ", cols) + ") VALUES (" + string.Join(", ", cols.ConvertAll(x => "@p" + (cols.IndexOf(x) + 1))) + ")";
                        JetSql.NonQuery(conn.Live, sql, vals);
                        row.RowId = Convert.ToInt64(JetSql.Scalar(conn.Live, "SELECT last_insert_rowid()"));
                        // read the stored row back, so unset columns show their defaults (False, Null)
                        var names = Array.ConvertAll(Names, JetSql.Quote);
                        using (var dc = conn.Live.CreateCommand())
                        {
                            dc.CommandText = "SELECT " + string.Join(", ", names) + " FROM " + JetSql.Quote(table) + " WHERE rowid = @p1";
                            JetSql.Bind(dc, new List<object> { row.RowId });
                            using (var r = dc.ExecuteReader())
                                if (r.Read()) for (int i = 0; i < Names.Length; i++) row.Vals[i] = r.GetValue(i);
                        }
                    }
                    else if (cols.Count > 0)
                    {
                        var set = new List<string>();
                        for (int i = 0; i < cols.Count; i++) set.Add(cols[i] + " = @p" + (i + 1));
                        vals.Add(row.RowId);
                        JetSql.NonQuery(conn.Live, "UPDATE " + JetSql.Quote(table) + " SET " + string.Join(", ", set) + " WHERE rowid = @p" + vals.Count, vals);
                    }
                }
            }
            catch
            {
                Discard();
                throw;
            }
            adding = editing = false;
        }

        void Discard()
        {
            if (adding) { rows.RemoveAt(pos); pos = Live(pos - 1, -1); if (pos < 0) pos = Live(0, 1); }
            else if (editing) rows[pos].Vals = saved;
            adding = editing = false;
        }

        int Live(int from, int step)
        {
            int i = from;
            while (i >= 0 && i < rows.Count && rows[i].Deleted) i += step;
            return i < 0 ? -1 : i;
        }

        void Check() { if (rows == null) throw new InvalidOperationException("Operation is not allowed when the object is closed."); }
        void Current() { if (pos < 0 || pos >= rows.Count || (RecordCount == 0 && !adding)) NoRow(); }
        void Editable() { if (table == null) throw new InvalidOperationException("Current Recordset does not support updating."); }
        static void NoRow() { throw new InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted. Requested operation requires a current record."); }
    }

    public partial class RecordsetClass : Recordset { }
}
