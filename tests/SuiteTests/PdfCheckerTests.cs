using System;
using System.IO;
using System.Linq;
using CSPDFCheckerLibrary2;
using iTextSharp.text;
using iTextSharp.text.pdf;
using Xunit;

namespace SuiteTests
{
    public class PdfCheckerTests
    {
        /// Writes a PDF of the given pages; before runs ahead of Open (encryption), body after it.
        static string Pdf(int pages = 1, Rectangle size = null, Action<PdfWriter> before = null,
                          Action<Document, PdfWriter> body = null)
        {
            string path = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + ".pdf");
            var doc = new Document(size ?? PageSize.A4);
            var w = PdfWriter.GetInstance(doc, new FileStream(path, FileMode.Create));
            before?.Invoke(w);
            doc.Open();
            for (int i = 1; i <= pages; i++)
            {
                if (i > 1) doc.NewPage();
                doc.Add(new Paragraph("page " + i));
            }
            body?.Invoke(doc, w);
            doc.Close();
            return path;
        }

        /// Rewrites the PDF after changing its objects through the reader.
        static string Stamp(string path, Action<PdfReader> change)
        {
            string outPath = path + ".stamped.pdf";
            var reader = new PdfReader(path);
            change(reader);
            new PdfStamper(reader, new FileStream(outPath, FileMode.Create)).Close();
            return outPath;
        }

        /// Opens the file, runs one check and gives "result ID:info ID:info…".
        static string Check(string path, Func<MyPDFCheckerLibrary, bool> check)
        {
            var pdf = new MyPDFCheckerLibrary();
            Assert.True(pdf.Open(path));
            bool result = check(pdf);
            return result + Codes(pdf);
        }

        static string Codes(MyPDFCheckerLibrary pdf) =>
            string.Concat(Enumerable.Range(0, pdf.ErrCount()).Select(i => " " + pdf.ErrGet(i).ErrID + ":" + pdf.ErrGet(i).ErrInfo));

        static bool AllPages(MyPDFCheckerLibrary pdf)
        {
            int n = 0;
            pdf.GetPdfPageNum(ref n);
            bool ok = true;
            for (int i = 1; i <= n; i++) ok &= pdf.PageCheack(i);
            return ok;
        }

        [Fact]
        public void OpenReportsMissingBrokenAndUserPasswordFiles()
        {
            var pdf = new MyPDFCheckerLibrary();
            string missing = Path.Combine(Path.GetTempPath(), "no-such.pdf");
            Assert.False(pdf.Open(missing));
            Assert.Equal(" D150001:" + missing, Codes(pdf));

            string broken = Path.GetTempFileName();
            File.WriteAllText(broken, "not a pdf");
            Assert.False(pdf.Open(broken));
            Assert.Equal(" D150001:" + broken, Codes(pdf));

            string locked = Pdf(before: w => w.SetEncryption(true, "user", "owner", PdfWriter.AllowPrinting));
            Assert.False(pdf.Open(locked));
            Assert.Equal(" D150011:", Codes(pdf));
        }

        [Fact]
        public void OnlyA4PortraitPagesPassTheLayout()
        {
            Assert.Equal("True", Check(Pdf(2), AllPages));
            Assert.Equal("False D150002:1", Check(Pdf(1, PageSize.A4.Rotate()), AllPages));
            string rotated = Stamp(Pdf(2), r => r.GetPageN(2).Put(PdfName.Rotate, new PdfNumber(90)));
            Assert.Equal("False D150002:2", Check(rotated, p => p.PageCheack(2)));
            Assert.Equal("True", Check(rotated, p => p.PageCheack(1)));
        }

        [Fact]
        public void OnePageWithThumbnailFailsTheThumbCheckUntilTheNextOpen()
        {
            string one = Stamp(Pdf(2), r => r.GetPageN(2).Put(PdfName.Thumb, new PdfNumber(0)));
            var pdf = new MyPDFCheckerLibrary();
            Assert.True(pdf.Open(one));
            Assert.Equal("False D150007:", (AllPages(pdf) && pdf.GetThumbCheck()) + Codes(pdf));
            Assert.True(pdf.Open(Pdf(2)));
            Assert.True(AllPages(pdf) && pdf.GetThumbCheck());
        }

        [Fact]
        public void OwnerPasswordOnlyFileOpensAndIsReportedEncrypted()
        {
            Assert.Equal("True", Check(Pdf(), p => p.EncryptCheck()));
            string owner = Pdf(before: w => w.SetEncryption(true, null, "owner", PdfWriter.AllowPrinting));
            Assert.Equal("False D150008:", Check(owner, p => p.EncryptCheck()));
        }

        [Fact]
        public void AnEmbeddedFontFailsTheFontCheck()
        {
            Assert.Equal("True", Check(Pdf(), p => p.FontCheck()));
            var font = BaseFont.CreateFont("/usr/share/fonts/truetype/wqy/wqy-zenhei.ttc,0", BaseFont.IDENTITY_H, BaseFont.EMBEDDED);
            string embedded = Pdf(body: (d, w) => d.Add(new Paragraph("日本語", new Font(font, 12))));
            Assert.Equal("False D150003:", Check(embedded, p => p.FontCheck()));
        }

        [Fact]
        public void OpenActionMustBeZoom100OnPage1()
        {
            Func<int, PdfDestination, string> open = (page, dest) =>
                Check(Pdf(2, body: (d, w) => w.SetOpenAction(PdfAction.GotoLocalPage(page, dest, w))), p => p.OpenActionCheck());
            Assert.Equal("True", open(1, new PdfDestination(PdfDestination.XYZ, 0, 800, 1)));
            Assert.Equal("False D150010:150%", open(1, new PdfDestination(PdfDestination.XYZ, 0, 800, 1.5f)));
            Assert.Equal("False D150010:｢全体表示｣", open(1, new PdfDestination(PdfDestination.FIT)));
            Assert.Equal("False D150009:2", open(2, new PdfDestination(PdfDestination.XYZ, 0, 800, 1)));
            Assert.Equal("False D150010:デフォルト", Check(Pdf(), p => p.OpenActionCheck()));
        }

        [Fact]
        public void OutlinesMustExistAndEachLink()
        {
            Action<Document, PdfWriter> outlines = (d, w) =>
            {
                var top = new PdfOutline(w.RootOutline, PdfAction.GotoLocalPage(1, new PdfDestination(PdfDestination.FIT), w), "one");
                new PdfOutline(top, PdfAction.GotoLocalPage(2, new PdfDestination(PdfDestination.FIT), w), "one.one");
                new PdfOutline(w.RootOutline, PdfAction.GotoLocalPage(2, new PdfDestination(PdfDestination.FIT), w), "two");
            };
            var pdf = new MyPDFCheckerLibrary();
            string linked = Pdf(2, body: outlines);
            pdf.Open(linked);
            Assert.True(pdf.OutlinesCheck());
            Assert.Equal(3, pdf.GetOutlinesNum());

            string unlinked = Stamp(linked, r =>
            {
                var second = r.Catalog.GetAsDict(PdfName.Outlines).GetAsDict(PdfName.Last);
                second.Remove(PdfName.A);
                second.Remove(PdfName.Dest);
            });
            Assert.Equal("False D150006:", Check(unlinked, p => p.OutlinesCheck()));
            Assert.Equal("False D150004:", Check(Pdf(), p => p.OutlinesCheck()));
        }
    }
}
