/*
 * Runs StartAuApi.exe with -M:BV in a prepared test folder and checks the results: with BV
 * present, its CheckList and Log must end empty, nothing may still run from BV, and the Shift_JIS
 * log must record elapsed seconds; with BV deleted first, no BV folder may be recreated.
 */
using System.IO;
using System.Text;
using Xunit;

namespace SuiteTests
{
    public class StartAuApiTests
    {
        [Fact]
        public void BarcodeModeRunsTheViewerAndLeavesItsFoldersEmpty()
        {
            string dir = Run.Fresh("002_StartAuApi");
            File.WriteAllText(Path.Combine(dir, "StartAuApi.dbg"), "");
            Directory.CreateDirectory(Path.Combine(dir, "BV", "CheckList"));
            // A leftover file makes the test prove the run clears CheckList, not merely finds it
            // empty.
            File.WriteAllText(Path.Combine(dir, "BV", "CheckList", "old.txt"), "left from an earlier run");

            Run.Exe(dir, "StartAuApi.exe", "-M:BV");

            Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(dir, "BV", "CheckList")));
            Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(dir, "BV", "Log")));
            // No viewer is left running from this folder.
            Assert.False(Run.Running(Path.Combine(dir, "BV")));
            // The seconds pattern accepts digits, dots, E and minus, so exponent forms like
            // 1.5E-05 still match.
            Assert.Matches(@"MODE:BV 処理に\[[0-9.E-]+\]秒かかりました",
                File.ReadAllText(Path.Combine(dir, "StartAuApi.txt"), Encoding.GetEncoding("Shift_JIS")));
        }

        [Fact]
        public void WithoutTheViewerNoFolderIsMade()
        {
            string dir = Run.Fresh("002_StartAuApi");
            Directory.Delete(Path.Combine(dir, "BV"), true);
            Run.Exe(dir, "StartAuApi.exe", "-M:BV");
            Assert.False(Directory.Exists(Path.Combine(dir, "BV")));
        }
    }
}
