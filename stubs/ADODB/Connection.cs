// Stands in for the ADODB COM library's Connection: opens and runs SQL through System.Data.SqlClient.
using System.Data.Common;
using System.Data.SqlClient;

namespace ADODB {

    public class Connection {

        private SqlConnection m_Connection;

        public string ConnectionString { get; set; }

        /// <summary>Seconds; 0 waits indefinitely, as in ADO.</summary>
        public int ConnectionTimeout { get; set; } = 15;

        /// <summary>Seconds; 0 waits indefinitely, as in ADO.</summary>
        public int CommandTimeout { get; set; } = 30;

        public CursorLocationEnum CursorLocation { get; set; }

        /// <summary>Opens the connection; the OLE DB Provider keyword is dropped for SqlClient.</summary>
        public void Open() {
            DbConnectionStringBuilder oleDb = new DbConnectionStringBuilder { ConnectionString = ConnectionString };
            oleDb.Remove("Provider");
            SqlConnectionStringBuilder builder = new SqlConnectionStringBuilder(oleDb.ConnectionString) { ConnectTimeout = ConnectionTimeout };
            m_Connection = new SqlConnection(builder.ConnectionString);
            m_Connection.Open();
        }

        /// <summary>Runs the SQL and returns the rows of its first result set; later results are read through so their errors surface.</summary>
        public Recordset Execute(string CommandText) {
            Recordset rs = new Recordset();
            using (SqlCommand cmd = new SqlCommand(CommandText, m_Connection) { CommandTimeout = CommandTimeout })
            using (SqlDataReader reader = cmd.ExecuteReader()) {
                while (reader.Read()) {
                    object[] row = new object[reader.FieldCount];
                    reader.GetValues(row);
                    rs.Rows.Add(row);
                }
                while (reader.NextResult()) {
                }
            }
            return rs;
        }

        public void Close() {
            m_Connection.Close();
        }
    }
}
