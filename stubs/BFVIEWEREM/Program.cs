// Stand-in for the barcode viewer BFVIEWEREM.EXE, an outside program that cannot be had here.
// Like a viewer that has finished its work, it writes ProcEnd.LOC into the Log folder beside it,
// then waits to be ended, and ends by itself after a short while so that none is left running.
using System;
using System.IO;
using System.Threading;

static class Program
{
    static void Main()
    {
        // The launcher starts it by a Windows path (BV\BFVIEWEREM.EXE), which Mono keeps as given.
        string exe = Environment.GetCommandLineArgs()[0].Replace('\\', Path.DirectorySeparatorChar);
        File.WriteAllText(Path.Combine(Path.GetDirectoryName(exe), "Log", "ProcEnd.LOC"), "");
        Thread.Sleep(5000);
    }
}
