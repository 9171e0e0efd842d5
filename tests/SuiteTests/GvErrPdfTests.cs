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
        static string[] Write(System.Action<XmlDocument> fill, bool layout = false)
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
            return Run.PdfPages(Path.Combine(dir, "ErrorLog.pdf"), layout);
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
            // Four rows a page: the break cuts the second group after its first row.
            var groups = new[]
            {
                new[] { "■該当工種定義：工種1", "図面1-1 エラーメッセージ", "図面1-2 エラーメッセージ" },
                new[] { "■該当工種定義：工種2", "図面2-1 エラーメッセージ", "図面2-2 エラーメッセージ" },
                new[] { "■該当工種定義：工種3", "図面3-1 エラーメッセージ" },
            };
            var pages = Write(doc =>
            {
                ((XmlElement)doc.SelectSingleNode("//Table[@ID='Cad']")).SetAttribute("ManualNewPageRow", "5");
                var data = doc.SelectSingleNode("//Table[@ID='Cad']/Data");
                for (int g = 0; g < groups.Length; g++)
                    for (int r = 0; r < groups[g].Length; r++)
                    {
                        var rec = data.AppendChild(doc.CreateElement("Rec"));
                        var no = (XmlElement)rec.AppendChild(doc.CreateElement("Col"));
                        no.InnerText = (g + 1).ToString();
                        no.SetAttribute(r == 0 ? "RowSpan" : "ChildRowSpan", "true");
                        rec.AppendChild(doc.CreateElement("Col")).InnerText = groups[g][r];
                    }
            }, layout: true);
            string all = string.Join("\n", pages);
            foreach (var row in groups.SelectMany(g => g)) Assert.Contains(row, all);
            // On the next page each group number stands in the first column, left of the messages.
            var lines = pages.Single(p => p.Contains("図面2-1")).Split('\n');
            int message = lines.Where(l => l.Contains("図面") || l.Contains("■")).Min(l => l.IndexOfAny("図■".ToCharArray()));
            foreach (var no in new[] { "2", "3" })
                Assert.Contains(lines, l => Regex.IsMatch(l, "^ *" + no + "( |$)") && l.IndexOf(no) < message);
        }
    }
}
