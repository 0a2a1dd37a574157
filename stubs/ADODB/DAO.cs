// Stand-in for the DAO COM library: CompactDatabase writes a compacted copy of the database file.
using System.IO;
using OleDb;

namespace DAO
{
    public class DBEngine
    {
        /// <summary>Writes a compacted copy of SrcName to DstName, which must not exist yet.</summary>
        public void CompactDatabase(string SrcName, string DstName)
        {
            string destination = OleDbConnection.FileOf("Data Source=" + DstName);
            if (File.Exists(destination)) throw new IOException("Database already exists.");
            using (var cn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + SrcName))
            {
                cn.Open();
                using (var cmd = new OleDbCommand("VACUUM INTO ?", cn))
                {
                    cmd.Parameters.AddWithValue("?", destination);
                    cmd.ExecuteNonQuery();
                }
            }
        }
    }
}
