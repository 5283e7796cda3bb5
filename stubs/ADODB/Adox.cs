// Stand-in for ADOX (Microsoft ADO Ext. for DDL): Catalog.Create makes a new database file, Tables.Append
// creates the table in it (SQLite through Mono.Data.Sqlite; column types as in JetSql.cs).
using System;
using System.Collections.Generic;
using System.IO;
using Mono.Data.Sqlite;

namespace ADOX
{
    public enum DataTypeEnum { adInteger = 3, adSingle = 4, adDouble = 5, adDate = 7, adBoolean = 11, adVarWChar = 202, adLongVarWChar = 203 }
    public enum ColumnAttributesEnum { adColNullable = 2 }

    public partial class Catalog
    {
        internal string File;
        public Tables Tables { get; }
        public Catalog() { Tables = new Tables(this); }

        /// <summary>Makes the new, empty file named by "Data Source="; an existing file raises, as in Jet.</summary>
        public void Create(string ConnectString)
        {
            string f = ADODB.JetSql.ConnValue(ConnectString, "Data Source");
            if (f == null) throw new ArgumentException("Data Source missing in connection string");
            f = ADODB.JetSql.LocalPath(f);
            if (System.IO.File.Exists(f)) throw new IOException("Database already exists: " + f);
            SqliteConnection.CreateFile(f);
            File = f;
        }
    }

    public partial class Tables
    {
        readonly Catalog cat;
        internal Tables(Catalog c) { cat = c; }

        /// <summary>Creates the table: columns without adColNullable are NOT NULL; Yes/No columns default to False;
        /// text compares case-blind, as in Jet.</summary>
        public void Append(object Item)
        {
            var t = (Table)Item;
            if (cat.File == null) throw new InvalidOperationException("Catalog has no database.");
            var defs = new List<string>();
            foreach (var c in t.Columns.List)
            {
                string d = ADODB.JetSql.Quote(c.Name) + " " + ADODB.JetSql.Declared((int)c.Type);
                if (c.Type == DataTypeEnum.adBoolean) d += " NOT NULL DEFAULT 0";
                else if ((c.Attributes & ColumnAttributesEnum.adColNullable) == 0) d += " NOT NULL";
                if (c.Type == DataTypeEnum.adVarWChar || c.Type == DataTypeEnum.adLongVarWChar) d += " COLLATE NOCASE";
                defs.Add(d);
            }
            using (var conn = new SqliteConnection("Data Source=" + cat.File + ";FailIfMissing=True"))
            {
                conn.Open();
                ADODB.JetSql.NonQuery(conn, "CREATE TABLE " + ADODB.JetSql.Quote(t.Name) + " (" + string.Join(", ", defs) + ")", null);
            }
        }
    }

    public partial class Table
    {
        public string Name { get; set; }
        public Columns Columns { get; } = new Columns();
    }

    public partial class Columns
    {
        internal readonly List<Column> List = new List<Column>();

        /// <summary>
        /// DefinedSize is ignored in this stub, whereas in ADOX it sets a text column's maximum
        /// length. Attributes start at zero, so the column becomes NOT NULL unless adColNullable is
        /// set before Tables.Append.
        /// </summary>
        public void Append(object Item, DataTypeEnum Type = DataTypeEnum.adVarWChar, int DefinedSize = 0)
        {
            List.Add(new Column { Name = (string)Item, Type = Type });
        }

        public Column this[object Item]
        {
            get
            {
                foreach (var c in List) if (string.Equals(c.Name, (string)Item, StringComparison.OrdinalIgnoreCase)) return c;
                throw new IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.");
            }
        }
    }

    public partial class Column
    {
        public string Name { get; set; }
        public DataTypeEnum Type { get; set; }
        public ColumnAttributesEnum Attributes { get; set; }
    }
}
