// Stand-in for JRO (Microsoft Jet and Replication Objects): JetEngine.CompactDatabase writes a
// compacted copy of the source file to the (new) destination file with SQLite's VACUUM INTO.
namespace JRO
{
    public class JetEngine
    {
        public void CompactDatabase(string sourceConnection, string destConnection)
        {
            var c = new ADODB.Connection();
            c.Open(sourceConnection);
            try { c.Execute("VACUUM INTO '" + ADODB.Connection.FilePath(destConnection).Replace("'", "''") + "'"); }
            finally { c.Close(); }
        }
    }
}
