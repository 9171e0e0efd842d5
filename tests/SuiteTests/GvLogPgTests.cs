using System;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using GvLogPg;
using Xunit;

namespace SuiteTests
{
    public class GvLogPgTests
    {
        static string Rtf(string text) =>
            "{\\rtf1\\ansi\\deff0{\\fonttbl{\\f0 MS Gothic;}}\\f0 " + string.Concat(text.Select(c =>
                c == '\n' ? "\\par\n" : c == '\\' ? "\\\\" : c > 127 ? "\\u" + (short)c + "?" : c.ToString())) + "}";

        /// Runs the exe in a fresh folder on a made-up check beside it, ends it once GvErrPdf has
        /// written the PDF, and gives the PDF's text.
        static string CheckToPdf(string usePdf = "true", string rtfHead = "※検査日時※\n2026/12/01 10:00:00\n", string pdfCount = "1/0")
        {
            string dir = Run.Fresh("006_GvLogPg");
            Run.Font(dir);
            string check = Path.Combine(dir, "check");
            Directory.CreateDirectory(Path.Combine(check, "DATA"));
            var rows = new[]
            {
                "D120001,,,,,必須ファイルがありません",
                "D150004,,REPORT.PDF,,,しおりが設定されていません",
                "D150099,,OTHER.PDF,,,除外されるエラーです",
                "D170001,,,,,工期内の日付ではありません",
            }.Concat(Enumerable.Range(0, 7).Select(i => "D130001,INDEX_D.XML,INDEX_D.XML,工事名称,値" + i + ",記載内容が不正です"));
            File.WriteAllText(Path.Combine(check, "CHECKLOG.LOG"), string.Concat(rows.Select(r => "1,0," + r + "\r\n")), Run.Sjis);
            File.WriteAllText(Path.Combine(check, "CHECKLOG.RTF"), Rtf(rtfHead + "※適用要領案※\n土木設計業務等の電子納品要領,H28\n"
                + "※エラー分類※\n全ての検査結果\\XML構成チェック = 7/0\n全ての検査結果\\PDFチェック = " + pdfCount + "\n全ての検査結果\\日付チェック = 1/0\n"));
            File.WriteAllText(Path.Combine(check, "DATA", "INDEX_C.XML"), "<工事管理項目><工事番号>K0001</工事番号><工事名称>道路改良工事</工事名称></工事管理項目>");
            File.WriteAllText(Path.Combine(check, "CSResultStruct.xml"), "<CSResultStruct><RootSize>1536</RootSize></CSResultStruct>");
            string ini = Path.Combine(dir, "GvLogPgIni.xml");
            File.WriteAllText(ini, Run.Text(ini).Replace("<LogFileRoot></LogFileRoot>", "<LogFileRoot>" + check + "</LogFileRoot>")
                .Replace("<WithOutErrorNo></WithOutErrorNo>", "<WithOutErrorNo>D150099</WithOutErrorNo>").Replace("<UsePdf>true</UsePdf>", "<UsePdf>" + usePdf + "</UsePdf>"));

            string pdf = Path.Combine(check, "PDF", "PrintData.pdf");
            using (var p = Run.Start(dir, "GvLogPg.exe"))
            {
                for (int i = 0; i < 600 && !(File.Exists(pdf) && !Run.Running(Path.Combine(dir, "GvErrPdf.exe"))); i++) Thread.Sleep(100);
                p.Kill();
            }
            return string.Join("\n", Run.PdfPages(pdf));
        }

        [Fact]
        public void FillsTheReportFromTheCheckLogs()
        {
            string text = CheckToPdf();
            Assert.Contains("道路改良工事", text);
            Assert.Contains("【PDFチェック】", text);
            Assert.Contains("しおりが設定されていません", text);
            Assert.Contains("工期内の日付ではありません", text);
            Assert.DoesNotContain("除外されるエラーです", text);
            Assert.Contains("値4", text);
            Assert.DoesNotContain("値5", text);
            Assert.Matches(@"エラーを省略しました\s*同様の\s*エラーが他に\[2\]個あります", text);
        }

        [Fact]
        public void AnRtfLogWithoutCheckDateOrWarningCountStillGivesTheReport()
        {
            string text = CheckToPdf(rtfHead: "", pdfCount: "1");
            Assert.Contains("【PDFチェック】", text);
            Assert.DoesNotContain("2026/12/01", text);
        }

        [Fact]
        public void ASectionSwitchedOffLeavesItsTableOut()
        {
            // As frmProp saves a switch that is turned off.
            string text = CheckToPdf("false");
            Assert.DoesNotContain("【PDFチェック】", text);
            Assert.Contains("【XML構成チェック】", text);
        }

        [Fact]
        public void HiddenTabPagesComeBackInTheirPlace()
        {
            var tabs = new TabControl();
            foreach (var name in new[] { "a", "b", "c", "d" }) tabs.TabPages.Add(name, name);
            var manager = new TabPageManager(tabs);
            Func<string> order = () => string.Concat(tabs.TabPages.Cast<TabPage>().Select(t => t.Text));
            manager.ChangeTabPageVisible(1, false);
            manager.ChangeTabPageVisible(2, false);
            manager.ChangeTabPageVisible(2, false);
            Assert.Equal("ad", order());
            manager.ChangeTabPageVisible(2, true);
            Assert.Equal("acd", order());
            manager.ChangeTabPageVisible(1, true);
            manager.ChangeTabPageVisible(1, true);
            Assert.Equal("abcd", order());
        }
    }
}
