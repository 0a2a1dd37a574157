// Stand-in for pcx.exe, the outside LP solver that ClasseCalculo (014) starts as
// `pcx.exe "<DirBase>temp.mps"` in DirBase. It solves nothing itself: it hands the MPS file on to
// GLPK's glpsol (Debian's glpk-utils) and turns glpsol's solution into temp.out beside the MPS
// file, one line per column: its name and its value, as ClasseCalculo.ResolveLeResultados reads
// it. glpsol's messages go to temp.log there. The exit code is 0 only when glpsol finds an
// optimal solution; an infeasible or unbounded model, or a glpsol that fails or is missing, gives 1.
// The model is read as free MPS: EscreveMPS writes fixed columns, but a value longer than the
// 12-character field runs past it, and only the free reader takes such a line.
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;

namespace Pcx
{
    static class Program
    {
        static int Main(string[] args)
        {
            if (args.Length != 1)
            {
                Console.Error.WriteLine("usage: pcx.exe temp.mps");
                return 2;
            }
            string mps = Path.GetFullPath(args[0]);
            string dir = Path.GetDirectoryName(mps);
            string solution = Path.GetTempFileName();
            string problem = Path.GetTempFileName();
            try
            {
                // -w writes the solution with the columns by number; --wglp writes the problem,
                // whose "n j <number> <name>" lines give the name of each column.
                var glpsol = new ProcessStartInfo("glpsol",
                    "--freemps " + Quote(mps) + " -w " + Quote(solution) + " --wglp " + Quote(problem) +
                    " --log " + Quote(Path.Combine(dir, "temp.log")))
                { UseShellExecute = false, WorkingDirectory = dir };
                using (Process p = Process.Start(glpsol))
                {
                    p.WaitForExit();
                    if (p.ExitCode != 0)
                    {
                        Console.Error.WriteLine("pcx: glpsol failed (exit code " + p.ExitCode + "), see temp.log");
                        return 1;
                    }
                }

                var names = new Dictionary<string, string>();
                foreach (string line in File.ReadAllLines(problem))
                {
                    string[] f = Fields(line);
                    if (f.Length == 4 && f[0] == "n" && f[1] == "j") names[f[2]] = f[3];
                }

                // "s bas <rows> <columns> <primal status> <dual status> <objective>": the basic
                // solution is optimal when both are feasible (f).
                string[] lines = File.ReadAllLines(solution);
                string[] status = Array.Find(Array.ConvertAll(lines, Fields), f => f.Length >= 6 && f[0] == "s");
                if (status == null || status[1] != "bas" || status[4] != "f" || status[5] != "f")
                {
                    Console.Error.WriteLine("pcx: no optimal solution (the model is infeasible or unbounded), see temp.log");
                    return 1;
                }

                // "j <number> <status> <value> <reduced cost>": the value is copied as glpsol wrote it.
                using (var output = new StreamWriter(Path.Combine(dir, "temp.out")))
                    foreach (string line in lines)
                    {
                        string[] f = Fields(line);
                        if (f.Length >= 4 && f[0] == "j") output.WriteLine(names[f[1]] + " " + f[3]);
                    }
                return 0;
            }
            catch (Exception e)
            {
                Console.Error.WriteLine("pcx: " + e.Message);
                return 1;
            }
            finally
            {
                File.Delete(solution);
                File.Delete(problem);
            }
        }

        static string[] Fields(string line)
        {
            return line.Split(new[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);
        }

        static string Quote(string argument)
        {
            return "\"" + argument + "\"";
        }
    }
}
