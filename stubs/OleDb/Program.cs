// Stand-in for the Jet OLE DB provider: makes an empty .mdb file (SQLite) from a schema file.
// Usage: OleDb.exe schema.sql file.mdb   (the build runs it, see 013's src/Banco/Banco.targets)
using System;
using System.IO;
using System.Text.RegularExpressions;

namespace OleDb
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length != 2)
            {
                Console.Error.WriteLine("usage: OleDb.exe schema.sql file.mdb");
                return 2;
            }
            string sql = Regex.Replace(File.ReadAllText(args[0]), @"--[^\n]*", "");
            File.WriteAllBytes(args[1], new byte[0]);
            using (var cn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + Path.GetFullPath(args[1])))
            {
                cn.Open();
                OleDbTransaction tran = cn.BeginTransaction();
                foreach (string statement in sql.Split(';'))
                    if (statement.Trim().Length > 0)
                        new OleDbCommand(statement, cn) { Transaction = tran }.ExecuteNonQuery();
                tran.Commit();
            }
            return 0;
        }
    }
}
