// Stand-in for ADODB (Microsoft ActiveX Data Objects): the Connection the code opens with a Jet
// string "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=<file>" and hands to ADOX. The work goes
// through the "Microsoft Access Driver (*.mdb)" ODBC driver (stubs/odbc).
using System.Data.Odbc;
using System.IO;

namespace ADODB
{
    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }

    public enum ConnectOptionEnum { adConnectUnspecified = -1 }

    public class Connection
    {
        internal OdbcConnection Odbc;

        public int State => Odbc != null && Odbc.State == System.Data.ConnectionState.Open ? 1 : 0;

        public void Open(string connectionString, string userId = "", string password = "", ConnectOptionEnum options = ConnectOptionEnum.adConnectUnspecified)
        {
            Odbc = new OdbcConnection("Driver={Microsoft Access Driver (*.mdb)};DBQ=" + FilePath(connectionString));
            Odbc.Open();
        }

        public void Close() => Odbc.Close();

        // The file of a Jet string, as given if it exists, else with '\' turned into '/' (as the
        // ODBC driver does).
        internal static string FilePath(string jet)
        {
            string p = jet.Substring(jet.IndexOf("Data Source=", System.StringComparison.OrdinalIgnoreCase) + 12).Split(';')[0];
            return File.Exists(p) ? p : p.Replace('\\', '/');
        }

        internal void Execute(string sql)
        {
            using (var c = new OdbcCommand(sql, Odbc)) c.ExecuteNonQuery();
        }
    }
}
