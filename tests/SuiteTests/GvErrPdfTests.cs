using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Xml;
using Xunit;

namespace SuiteTests
{
    public class GvErrPdfTests
    {
        /// Fills the shipped PrintDataPdf.xml, runs the exe in a fresh folder and gives the
        /// written PDF's pages.
        static string[] Write(System.Action<XmlDocument> fill)
        {
            string dir = Run.Fresh("005_GvErrPdf");
            Run.Font(dir);
            string data = Path.Combine(dir, "PrintDataPdf.xml");
            var doc = new XmlDocument();
            doc.Load(data);
            doc.SelectSingleNode("//HeadDateValue").InnerText = "2026/12/01 10:00";
            fill(doc);
            doc.Save(data);
            Run.Exe(dir, "GvErrPdf.exe");
            return Run.PdfPages(Path.Combine(dir, "ErrorLog.pdf"));
        }

        static void Rows(XmlDocument doc, string table, params string[][] rows)
        {
            var data = doc.SelectSingleNode("//Table[@ID='" + table + "']/Data");
            foreach (var row in rows)
            {
                var rec = data.AppendChild(doc.CreateElement("Rec"));
                foreach (var col in row) rec.AppendChild(doc.CreateElement("Col")).InnerText = col;
            }
        }

        [Fact]
        public void WritesHeaderTablesAndFooter()
        {
            var pages = Write(doc =>
            {
                doc.SelectSingleNode("//FPRec[@ID='HeadSeikaName']/FPCol[@Type='DATA']").InnerText = "道路改良工事";
                Rows(doc, "Index", new[] { "工事名称", "道路改良工事", "○" });
                Rows(doc, "Pdf", new[] { "1", "REPORT.PDF", "D150004 しおりがありません" });
            });
            string all = string.Join("\n", pages);
            Assert.Contains("電子成果品チェック結果", pages[0]);
            Assert.Contains("検査日時:2026/12/01 10:00", pages[0]);
            Assert.Contains("道路改良工事", pages[0]);
            Assert.Matches(@"1\s*/\s*" + pages.Length, pages[0]);
            Assert.Contains("【管理情報】", all);
            Assert.Contains("記載内容", all);
            Assert.Contains("【PDFチェック】", all);
            Assert.Contains("D150004 しおりがありません", all);
        }

        [Fact]
        public void ManualPagingCarriesARowSpanGroupOntoTheNextPage()
        {
            var pages = Write(doc =>
            {
                ((XmlElement)doc.SelectSingleNode("//Table[@ID='Sum']")).SetAttribute("ManualNewPageRow", "4");
                Rows(doc, "Sum", new[] { "メディア1", "フォルダA", "1" }, new[] { "メディア1", "フォルダB", "2" },
                     new[] { "メディア1", "フォルダC", "3" }, new[] { "メディア1", "フォルダD", "4" });
                var recs = doc.SelectNodes("//Table[@ID='Sum']/Data/Rec/Col[1]").Cast<XmlElement>().ToList();
                recs[0].SetAttribute("RowSpan", "true");
                foreach (var col in recs.Skip(1)) col.SetAttribute("ChildRowSpan", "true");
            });
            string first = pages.Single(p => p.Contains("フォルダA"));
            string next = pages.Single(p => p.Contains("フォルダD"));
            Assert.NotEqual(first, next);
            Assert.Contains("フォルダC", first);
            Assert.Contains("メディア1", first);
            Assert.Contains("メディア1", next);
            Assert.Contains("【ファイル集計】", next);
        }
    }
}
