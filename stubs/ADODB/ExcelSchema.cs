// Part of the ADODB stand-in: Connection.OpenSchema, the list of a connection's tables (for an Excel
// workbook opened through the ODBC string, its sheets as "Sheet$").
namespace ADODB
{
    public enum SchemaEnum { adSchemaTables = 20 }

    public partial class Connection
    {
        /// <summary>adSchemaTables: one row per table, column TABLE_NAME, in the order the tables were made
        /// (for a workbook, the sheet order; each sheet name ends in "$").</summary>
        public Recordset OpenSchema(SchemaEnum Schema)
        {
            string suffix = JetSql.ConnValue(Live.ConnectionString, "Data Source") == ":memory:" ? "$" : "";
            var rs = new Recordset();
            rs.Open("SELECT name || '" + suffix + "' AS TABLE_NAME FROM sqlite_master WHERE type = 'table' ORDER BY rowid", this,
                    CursorTypeEnum.adOpenStatic, LockTypeEnum.adLockOptimistic);
            return rs;
        }
    }
}
