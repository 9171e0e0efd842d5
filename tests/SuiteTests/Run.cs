using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;

namespace SuiteTests
{
    /// Runs a part's built program in a fresh folder, as a user runs it.
    public static class Run
    {
        public static readonly string Root = FindRoot();
        public static readonly Encoding Sjis = Encoding.GetEncoding("Shift_JIS");

        static string FindRoot()
        {
            var d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!File.Exists(Path.Combine(d.FullName, "Directory.Build.props"))) d = d.Parent;
            return d.FullName;
        }

        /// A new temp folder holding a copy of the part's build output (bin/Debug/net48).
        public static string Fresh(string part)
        {
            string dir = Path.Combine(Path.GetTempPath(), "suite-" + Guid.NewGuid().ToString("N"));
            CopyDir(Path.Combine(Root, part, "src", "bin", "Debug", "net48"), dir);
            return dir;
        }

        public static void CopyDir(string from, string to)
        {
            Directory.CreateDirectory(to);
            foreach (var f in Directory.GetFiles(from)) File.Copy(f, Path.Combine(to, Path.GetFileName(f)), true);
            foreach (var d in Directory.GetDirectories(from)) CopyDir(d, Path.Combine(to, Path.GetFileName(d)));
        }

        /// Starts "mono exe args" in dir with MONO_IOMAP=all; returns the process.
        public static Process Start(string dir, string exe, string args = "")
        {
            var psi = new ProcessStartInfo("mono", "\"" + Path.Combine(dir, exe) + "\" " + args)
            {
                WorkingDirectory = dir,
                UseShellExecute = false,
            };
            psi.EnvironmentVariables["MONO_IOMAP"] = "all";
            return Process.Start(psi);
        }

        /// Runs the program to its end; fails when it is still running after the timeout.
        public static int Exe(string dir, string exe, string args = "", int seconds = 60)
        {
            using (var p = Start(dir, exe, args))
            {
                if (!p.WaitForExit(seconds * 1000))
                {
                    p.Kill();
                    throw new TimeoutException(exe + " did not end by itself");
                }
                return p.ExitCode;
            }
        }

        /// Whether a process whose command line holds text is running.
        public static bool Running(string text) =>
            Directory.GetDirectories("/proc").Any(p =>
            {
                try { return File.ReadAllText(p + "/cmdline").Contains(text); }
                catch (IOException) { return false; }
                catch (UnauthorizedAccessException) { return false; }
            });

        /// Lays the stand-in for the host's font c:\windows\fonts\msgothic.ttc in dir, as the
        /// README's start command does: under MONO_IOMAP the code reaches it both by its literal
        /// name and as c:/windows/fonts/msgothic.ttc.
        public static void Font(string dir)
        {
            Directory.CreateDirectory(Path.Combine(dir, "c:", "windows", "fonts"));
            foreach (var name in new[] { "c:/windows/fonts/msgothic.ttc", "c:\\windows\\fonts\\msgothic.ttc" })
                Process.Start("ln", "-sf /usr/share/fonts/truetype/wqy/wqy-zenhei.ttc '" + Path.Combine(dir, name) + "'").WaitForExit();
        }

        /// The text of each page of a PDF, by pdftotext (-layout keeps the columns apart).
        public static string[] PdfPages(string pdf, bool layout = false)
        {
            var psi = new ProcessStartInfo("pdftotext", (layout ? "-layout \"" : "\"") + pdf + "\" -") { UseShellExecute = false, RedirectStandardOutput = true };
            using (var p = Process.Start(psi))
            {
                string text = p.StandardOutput.ReadToEnd();
                p.WaitForExit();
                return text.TrimEnd('\f').Split('\f');
            }
        }

        public static string Text(string path) => File.ReadAllText(path, Encoding.UTF8);
    }
}
