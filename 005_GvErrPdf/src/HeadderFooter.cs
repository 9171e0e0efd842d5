/*
 * Lays out a tabular report as PDF pages with iTextSharp. As a page event handler it adds a header
 * on every page start: a right-aligned date line, a bold centred title and a table of column
 * headings. On every page end it draws a footer title and an "n / total" page number, and the
 * total is written into one shared template when the document closes. The static fields hold all
 * layout settings (fonts, colours, padding, column widths and alignment, titles), and callers must
 * set them before any page is written. PageDataAdd turns one "###SEPT###"-separated string into a
 * table row; PageDataAdd2 turns a list of XML records into rows with row and column spans and
 * forces a page break after a fixed number of rows. bManualNewPage chooses which of the two header
 * builders OnStartPage uses.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using System.Diagnostics;
using System.Xml;
using iTextSharp;
using iTextSharp.text;
using iTextSharp.text.pdf;
namespace GvErrPdf
{
    public class HeadderFooter : PdfPageEventHelper
    {
        /// <summary>
        /// Header texts read by OnStartPage and OnEndPage on every page; the date line is printed
        /// as HeadDateTitle + ":" + HeadDateValue.
        /// </summary>
        public static string HeadDocumentTitle = "";
        public static string HeadDateTitle = "";
        public static string HeadDateValue = "";
        public static string HeadDocumentTitleFont = "ＭＳ ゴシック";
        public static int HeadDocumentTitleSize = 14;
        public static string HeadDateNameFont = "ＭＳ ゴシック";
        public static int HeadDateNameSize = 8;
        /// <summary>
        /// The InfoType of the latest PageDataAdd, PageDataAdd2 or PageDataAdd2Head call, passed
        /// back into the header builder that OnStartPage runs on each new page.
        /// </summary>
        public static string gInfoType = "";

        public static string szDefaultFontName = "";
        public static iTextSharp.text.Font fntDefaultFont = null;
        public static iTextSharp.text.BaseColor cDefaultFontColor = null;
        public static iTextSharp.text.BaseColor cDefaultBackColor = null;
        public static  int nDefaultFontSize = 10;
        public static iTextSharp.text.BaseColor cHeadderDefaultFontColor = null;
        public static iTextSharp.text.BaseColor cHeadderDefaultBackColor = null;
        public static int nHeadderDefaultFontSize = 10;
        public static iTextSharp.text.BaseColor cHeadderTitleDefaultFontColor = null;
        public static int nHeadderTitleDefaultFontSize = 12;
        public static iTextSharp.text.BaseColor cTableBorderColor = null;
        public static int nTableBorderWidth = 1;
        public static iTextSharp.text.Font fntRedFont = null;
        public static iTextSharp.text.Font fntDefaultBoldFont = null;
        public static string szWarningFontName = "";
        public static iTextSharp.text.Font fntWarningFont = null;
        public static iTextSharp.text.BaseColor cWarningFontColor = null;
        public static iTextSharp.text.BaseColor cWarningBackColor = null;
        public static int nWarningFontSize = 9;
        public static string[] szTableCellPadding = {"0","0","0","0" };
        /// <summary>
        /// Cell padding in the order top, bottom, left, right, as every cell builder here reads it.
        /// </summary>
        public static int[] nTableCellPadding = new int[4];
        public static iTextSharp.text.Font fntTableFont = null;
        public static iTextSharp.text.Font fntTableFontBold = null;

        /// <summary>
        /// Column count used by PageDataAdd2 to size its table and its per-column span arrays.
        /// </summary>
        public static int nColsNum;
        /// <summary>
        /// Relative column widths passed to SetWidths; it needs one entry per column of the table
        /// being built.
        /// </summary>
        public static float[] fColsPer;
        /// <summary>
        /// Alignment names per column index ("LEFT", "RIGHT", "CENTER"), read through
        /// getiTextAlignment; every data column index needs an entry.
        /// </summary>
        public static string[] szColsAlign;
        public static string szTitle;
        public static string szSubTitle;
        public static string szId;
        public static float fWidth;

        /// <summary>
        /// When true, OnStartPage draws headings with PageDataAdd2Head instead of PageDataAdd.
        /// </summary>
        public static bool bManualNewPage = false;
        /// <summary>
        /// outputRow starts at 1 and a page break happens when it reaches this value, so each page
        /// holds this many rows minus one (default 10 gives 9 data rows).
        /// </summary>
        public static int nManualNewPageRow = 10;
        /// <summary>
        /// When true, cells that are not part of a row span lose inner borders, so consecutive
        /// plain rows form one framed block.
        /// </summary>
        public static bool bRowSpanBorderOff = false;
        public static bool bBeforeNewPage;
        /// <summary>
        /// Column heading string that OnStartPage prints again on every page.
        /// </summary>
        public static string szHeadStr;
        /// <summary>
        /// Counts header sections; the bookmark is added only while it is still zero, so a document
        /// gets one outline entry.
        /// </summary>
        public static int nSectionCount = 0;


        /// <summary>
        /// Direct content of the writer, cached at open so the footer can draw on each page.
        /// </summary>
        private PdfContentByte cb;
        /// <summary>
        /// One 50x50 placeholder placed after "n / " on every page; its text (the total page count)
        /// is written only at close, so every page shows the same total.
        /// </summary>
        private PdfTemplate template;

        /// <summary>
        /// Per-column font overrides looked up by InfoType and column index; a null result means
        /// the shared fntTableFont is used.
        /// </summary>
        public static CiTextFontList tfont = new CiTextFontList();

        public static int PageOutputHeight = 0;

        public HeadderFooter()
            : base()
        {
        }
        /// <summary>
        /// Runs once before any page, so cb and template exist before OnEndPage first uses them.
        /// </summary>
        public override void OnOpenDocument(PdfWriter writer, Document document)
        {
            cb = writer.DirectContent;
            template = cb.CreateTemplate(50f, 50f);
            // Registers the usual font directories so FontFactory.GetFont can resolve the font
            // names used by the header and tables.
            FontFactory.RegisterDirectories();
        }
        /// <summary>
        /// Builds new header fonts for each page, then adds the date line, the title and the
        /// heading table. They go through document.Add, so they sit at the top of the page body
        /// before any data.
        /// </summary>
        public override void OnStartPage(PdfWriter writer, Document document)
        {

            Font fntTitleFont = FontFactory.GetFont(HeadDocumentTitleFont, BaseFont.IDENTITY_H, false , HeadDocumentTitleSize);
            Font fntNameFont = FontFactory.GetFont(HeadDateNameFont, BaseFont.IDENTITY_H, false , HeadDateNameSize);

            fntNameFont.SetStyle(iTextSharp.text.Font.UNDERLINE);
            Paragraph para2 = new Paragraph(HeadDateTitle + ":" + HeadDateValue, fntNameFont);
            para2.Alignment = Element.ALIGN_RIGHT;
            document.Add(para2);

            fntTitleFont.SetStyle(iTextSharp.text.Font.BOLD);
            Paragraph para = new Paragraph(HeadDocumentTitle, fntTitleFont);
            para.Alignment = Element.ALIGN_CENTER;
            document.Add(para);

            // The heading string szHeadStr is repeated on every page; PageDataAdd2Head always sets
            // widths, while PageDataAdd sets them only for a non-empty InfoType other than
            // "ModeNone".
            if (bManualNewPage)
                PageDataAdd2Head(document, gInfoType, "Head", szHeadStr);
            else
                PageDataAdd(document, gInfoType, "Head", szHeadStr);

        }


        /// <summary>
        /// Draws at absolute positions on the direct content, so the footer does not take space
        /// from the page body.
        /// </summary>
        public override void OnEndPage(PdfWriter writer, Document document)
        {
            Font fntFootFont = new Font(BaseFont.CreateFont("c:\\windows\\fonts\\msgothic.ttc,0", BaseFont.IDENTITY_H, true), 8);
            fntFootFont.Color = new BaseColor(150, 150, 150);
            Paragraph FootTitle = new Paragraph(HeadDocumentTitle, fntFootFont);
            FootTitle.Alignment = Element.ALIGN_RIGHT;
            iTextSharp.text.pdf.PdfPTable FootTable = new PdfPTable(1);
            FootTable.TotalWidth = 500;
            FootTable.HorizontalAlignment = Element.ALIGN_RIGHT;
            PdfPCell cellFootTitle = new PdfPCell(FootTitle);
            cellFootTitle.Border = Rectangle.NO_BORDER;
            cellFootTitle.PaddingLeft = 10;
            FootTable.AddCell(cellFootTitle);
            // Writes all rows of the one-cell table with its top-left corner at x=440, y=30.
            FootTable.WriteSelectedRows(0, -1, 440, 30, writer.DirectContent);
            iTextSharp.text.Font ft = FontFactory.GetFont("Times", 10, iTextSharp.text.Font.NORMAL);
            // Only "n / " is drawn here; the total follows from the template. Its width is
            // measured so the text can be centred.
            string text = writer.PageNumber + " / ";
            float len = ft.BaseFont.GetWidthPoint(text, ft.Size);

            cb.SetRgbColorFill(100, 100, 100);
            cb.BeginText();
            cb.SetFontAndSize(ft.BaseFont, ft.Size);
            // Centres the text horizontally; for example, a 595-point page and a 20-point text
            // give x = 297.5 - 10 = 287.5.
            float widthT = document.PageSize.Width / 2 - len / 2;
            // Places the baseline 20 points below the bottom margin line.
            float heightT = writer.PageSize.GetBottom(document.BottomMargin) - 20;
            cb.SetTextMatrix(widthT, heightT);
            cb.ShowText(text);
            cb.EndText();
            // The template starts where the measured text ends, so the total follows the slash
            // directly.
            cb.AddTemplate(template, widthT + len , heightT);

        }
        /// <summary>
        /// The base handler is called first, then the shared template gets its text, which updates
        /// every page that placed it.
        /// </summary>
        public override void OnCloseDocument(PdfWriter writer, Document document)
        {
            base.OnCloseDocument(writer, document);

              iTextSharp.text.Font ft = FontFactory.GetFont("Times", 10, iTextSharp.text.Font.NORMAL);
            template.BeginText();
            template.SetFontAndSize(ft.BaseFont, ft.Size);
            template.SetTextMatrix(0, 0);
            // Takes the writer's page number less one as the total page count.
            template.ShowText("" + (writer.PageNumber - 1));
            template.EndText();
        }

        /// <summary>
        /// Adds an empty chapter only to create an outline bookmark: NumberDepth 0 hides a chapter
        /// number, and TriggerNewPage false keeps it from starting a page. It also changes the
        /// shared fntTableFont colour and size as a side effect.
        /// </summary>
        public static void addBookMarkData(Document doc, string bkmktitle)
        {
            try
            {
                HeadderFooter.fntTableFont.Color = cHeadderTitleDefaultFontColor;
                HeadderFooter.fntTableFont.Size = nHeadderTitleDefaultFontSize;
                Chapter chapter = new Chapter(new Paragraph("", HeadderFooter.fntTableFont), 0);
                chapter.NumberDepth = 0;
                chapter.BookmarkTitle = bkmktitle;
                chapter.BookmarkOpen = true;
                chapter.TriggerNewPage = false;
                doc.Add(chapter);
            }
            catch (Exception e)
            {
                // Errors are shown in a message box and not rethrown, so the document goes on
                // without the bookmark.
                MessageBox.Show(e.Message);
            }
        }

        /// <summary>
        /// Case-insensitive match of a paper name; for example, "b5" gives B5.
        /// </summary>
        public static Rectangle getiTextPageSize(string szStr)
        {
            if (szStr.ToUpper() == "A3")
            {
                return PageSize.A3;
            }
            if (szStr.ToUpper() == "A4")
            {
                return PageSize.A4;
            }
            if (szStr.ToUpper() == "A5")
            {
                return PageSize.A5;
            }
            if (szStr.ToUpper() == "B3")
            {
                return PageSize.B3;
            }
            if (szStr.ToUpper() == "B4")
            {
                return PageSize.B4;
            }
            if (szStr.ToUpper() == "B5")
            {
                return PageSize.B5;
            }
            // Any other name, for example "Letter", falls back to A4.
            return PageSize.A4;

        }
        /// <summary>
        /// Case-insensitive; any unknown name gives left alignment.
        /// </summary>
        public static int getiTextAlignment(string szStr)
        {
            if (szStr.ToUpper() == "LEFT")
            {
                return Element.ALIGN_LEFT;
            }
            if (szStr.ToUpper() == "RIGHT")
            {
                return Element.ALIGN_RIGHT;
            }
            if (szStr.ToUpper() == "CENTER")
            {
                return Element.ALIGN_CENTER;
            }
            return Element.ALIGN_LEFT;
        }

        /// <summary>
        /// Adds one two-cell row: the label in white on a coloured background, right-aligned, and
        /// the value left-aligned, with the given spacing before and after.
        /// </summary>
        public static void TitleValueSet(iTextSharp.text.Document document, string vTitle, string vValue, float befmg, float aftmg, int fntsize)
        {
            Font fontTitle = new Font(BaseFont.CreateFont(@"c:\windows\fonts\msgothic.ttc,0", BaseFont.IDENTITY_H, true), fntsize);
            Font fontValue = new Font(BaseFont.CreateFont(@"c:\windows\fonts\msgothic.ttc,0", BaseFont.IDENTITY_H, true), fntsize);
            iTextSharp.text.pdf.PdfPTable table = new PdfPTable(2);
            table.TotalWidth = 500f;
            table.LockedWidth = true;
            table.HorizontalAlignment = Element.ALIGN_LEFT;
            table.SpacingBefore = befmg;
            table.SpacingAfter = aftmg;
            // Splits the fixed 500-point width 1:3, giving 125 points for the label and 375 for
            // the value.
            float[] widths = new float[] { 1.0f, 3.0f };
            table.SetWidths(widths);
            fontTitle.Color = new BaseColor(255, 255, 255);
            PdfPCell errmode = new PdfPCell(new Phrase(vTitle, fontTitle));
            errmode.HorizontalAlignment = Element.ALIGN_RIGHT;
            errmode.VerticalAlignment = Element.ALIGN_MIDDLE;
            errmode.BackgroundColor = new BaseColor(100, 150, 150);
            errmode.BorderColor = new BaseColor(0, 50, 0);
            table.AddCell(errmode);
            PdfPCell errmodeval = new PdfPCell(new Phrase(vValue, fontValue));
            errmodeval.HorizontalAlignment = Element.ALIGN_LEFT;
            errmodeval.VerticalAlignment = Element.ALIGN_MIDDLE;
            table.AddCell(errmodeval);
            document.Add(table);
        }

        /// <summary>
        /// Turns one delimited string into a single table row and adds it to the document. In
        /// "Head" mode every column becomes a heading cell. Otherwise each column is checked, in
        /// order, for an image, a coordinate list, per-character red marking (ModeXml column 4),
        /// the ModeCad column 1 style, or plain text.
        /// </summary>
        public static void PageDataAdd(Document document, string InfoType, string RecordMode, string cellsdata)
        {
            // An empty or null string adds nothing, not even the section title.
            if (cellsdata == "")
            {
                return;
            }
            if (cellsdata == null)
            {
                return;
            }
            // The column count equals the number of separators plus one.
            string[] cols = cellsdata.Split(new string[] { "###SEPT###" }, StringSplitOptions.None);

            gInfoType = InfoType;

            // One table column per part; for example, "a###SEPT###b###SEPT###c" gives a
            // three-column row.
            PdfPTable table = new PdfPTable(cols.Length);
            table.TotalWidth = fWidth;

            table.LockedWidth = true;
            table.HorizontalAlignment = Element.ALIGN_LEFT;
            table.SpacingBefore = 0f;
            if (RecordMode == "Head")
                table.SpacingBefore = 5f;
            table.SpacingAfter = 0f;
            string rileon = "";
            int[] rileocols={};
            bool bWarning = false ;
            // A heading row is preceded by the bookmark (first section only), the bracketed title
            // and the optional subtitle.
            if(RecordMode == "Head"){
                if(nSectionCount == 0)
                    addBookMarkData(document, szTitle);
                nSectionCount++;
                fntTableFont.Color = cHeadderTitleDefaultFontColor;
                fntTableFont.Size = nHeadderTitleDefaultFontSize;
                iTextSharp.text.Paragraph msg = new Paragraph("【" + szTitle + "】", fntTableFont);
                document.Add(msg);
                if (szSubTitle != "")
                {
                    Paragraph sSubTitle = new Paragraph(szSubTitle, fntTableFont);
                    document.Add(sSubTitle);
                }
            }
            // With "ModeNone" or an empty InfoType the columns stay equal width; otherwise
            // fColsPer must match the column count.
            if (InfoType != "ModeNone" && InfoType != "")
            {
                table.SetWidths(fColsPer);
            }

            // The marker and the position list after it are searched in the whole row string, not
            // in one column.
            if (cellsdata.IndexOf("（※赤字位置：", 0) >= 0)
            {
                // Keeps the text after the marker with closing brackets removed; for example,
                // "…（※赤字位置：3、7）" gives "3、7", split into positions 3 and 7.
                rileon = cellsdata.Substring(cellsdata.IndexOf("（※赤字位置：") + "（※赤字位置：".Length);
                rileon = rileon.Replace("）", "");
                string[] rileochs = rileon.Split(new string[] { "、" }, StringSplitOptions.RemoveEmptyEntries);
                System.Array.Resize<int>(ref rileocols, rileochs.Length);
                for (int co = 0; co < rileocols.Length; co++)
                {
                    // Each part must be an integer, or int.Parse throws and the row is not added.
                    rileocols[co] = int.Parse(rileochs[co]);
                }

            }
            // A last column that starts with the marker "【注意】" switches every non-heading cell of
            // this row to warning colours.
            if (cols[cols.Length -1].Length >= "【注意】".Length)
            {
                if (cols[cols.Length - 1].Substring(0, "【注意】".Length) == "【注意】")
                {
                    bWarning = true;
                }
            }
            for (int i = 0; i < cols.Length; i++)
            {
                // Heading cells use the heading colour and size and are always centred.
                if (RecordMode == "Head")
                {
                    fntTableFont.Color = cHeadderDefaultFontColor;
                    fntTableFont.Size = nHeadderDefaultFontSize;
                    PdfPCell hcell = new PdfPCell(new Phrase(cols[i], fntTableFont));
                    hcell.HorizontalAlignment = Element.ALIGN_CENTER;
                    hcell.VerticalAlignment = Element.ALIGN_MIDDLE;
                    hcell.BackgroundColor = cHeadderDefaultBackColor;
                    hcell.BorderColor = cTableBorderColor;
                    hcell.BorderWidth = nTableBorderWidth;
                    hcell.PaddingTop = nTableCellPadding[0];
                    hcell.PaddingBottom = nTableCellPadding[1];
                    hcell.PaddingLeft = nTableCellPadding[2];
                    hcell.PaddingRight = nTableCellPadding[3];
                    table.AddCell(hcell);
                }
                else if (cols[i].IndexOf("PICT:::", 0) >= 0)
                {
                    // The "PICT:::" prefix is stripped and "###APPPATH###" is replaced by the
                    // startup folder; the result is loaded as a URI, so it has to form an absolute
                    // path.
                    string imgfile = cols[i].Replace("PICT:::", "");
                    imgfile = imgfile.Replace("###APPPATH###", System.Windows.Forms.Application.StartupPath);
                    iTextSharp.text.Image img = iTextSharp.text.Image.GetInstance(new System.Uri(imgfile));
                    // ScalePercent takes a percentage, so the image is drawn at 80% of the page
                    // width; for example, a 595-point page and a 1190-unit-wide image give 40%, or
                    // 476 points.
                    img.ScalePercent((document.PageSize.Width/img.Width)*80f);
                    PdfPCell cell = new PdfPCell(img);
                    cell.HorizontalAlignment = Element.ALIGN_CENTER;
                    cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                    cell.PaddingTop = nTableCellPadding[0];
                    cell.PaddingBottom = nTableCellPadding[1];
                    cell.PaddingLeft = nTableCellPadding[2];
                    cell.PaddingRight = nTableCellPadding[3];
                    cell.BorderColor = cTableBorderColor;
                    cell.BorderWidth = nTableBorderWidth;
                    table.AddCell(cell);
                }
                else if (cols[i].IndexOf("LALO:::", 0) >= 0)
                {
                    // After "LALO:::" the text is a comma-separated list of label "：" value items,
                    // optionally followed by a third part; each item becomes a label/value row in
                    // a nested 100+200-point table.
                    string headstr = cols[i].Replace("LALO:::", "");
                    string[] lalos = headstr.Split(new string[] { "," }, StringSplitOptions.None);
                    Font fntLaloFont = FontFactory.GetFont(HeadDocumentTitleFont, BaseFont.IDENTITY_H, false, 10);
                    Font fntErrRedFont = FontFactory.GetFont(HeadDocumentTitleFont, BaseFont.IDENTITY_H, false, 10, iTextSharp.text.Font.BOLD, BaseColor.Red);
                    iTextSharp.text.pdf.PdfPTable innerTable;
                    innerTable = new PdfPTable(2);
                    innerTable.LockedWidth = true;
                    innerTable.TotalWidth = 300f;
                    innerTable.SetTotalWidth(new float[] { 100f, 200f });
                    innerTable.HorizontalAlignment = Element.ALIGN_LEFT;
                    PdfPCell ihcell = new PdfPCell(new Phrase(new Paragraph("緯度経度情報", fntLaloFont)));
                    ihcell.HorizontalAlignment = Element.ALIGN_CENTER;
                    ihcell.BorderColor = cTableBorderColor;
                    ihcell.Colspan = 2;
                    ihcell = LaloCellBaseSet(ihcell);
                    ihcell.BackgroundColor = cHeadderDefaultBackColor;
                    innerTable.AddCell(ihcell);
                    for (int l = 0; l < lalos.Length; l++)
                    {
                        string[] lalomsgs = lalos[l].Split(new string[] { "：" }, StringSplitOptions.None);
                        // Each item needs at least a label and a value; an item without "：" makes
                        // lalomsgs[1] throw.
                        ihcell = new PdfPCell(new Phrase(new Paragraph(lalomsgs[0], fntLaloFont)));
                        ihcell.HorizontalAlignment = Element.ALIGN_CENTER;
                        ihcell.BackgroundColor = cHeadderDefaultBackColor;
                        ihcell = LaloCellBaseSet(ihcell);
                        innerTable.AddCell(ihcell);
                        // A third part that contains "ERRMODE" shows the value in bold red.
                        if (chkLaloErrorFlag(lalomsgs))
                        {
                            ihcell = new PdfPCell(new Phrase(new Paragraph(lalomsgs[1], fntErrRedFont)));
                        }
                        else
                        {
                            ihcell = new PdfPCell(new Phrase(new Paragraph(lalomsgs[1], fntLaloFont)));
                        }
                        ihcell.HorizontalAlignment = Element.ALIGN_LEFT;
                        ihcell = LaloCellBaseSet(ihcell);
                        innerTable.AddCell(ihcell);
                    }
                    PdfPCell cell = new PdfPCell(innerTable);
                    cell.HorizontalAlignment = Element.ALIGN_LEFT;
                    cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                    cell = LaloCellBaseSet(cell);
                    table.AddCell(cell);
                }
                else if (rileon != "" && InfoType == "ModeXml" && (i == 4))
                {
                    // Builds the cell one character at a time so that single characters can be
                    // coloured.
                    fntTableFont.Color = cDefaultFontColor;
                    fntTableFont.Size = nDefaultFontSize;
                    PdfPCell cell;
                    iTextSharp.text.Phrase myphrase = new iTextSharp.text.Phrase();
                    for (int chgpos = 0; chgpos < cols[i].Length; chgpos++)
                    {
                        iTextSharp.text.Chunk mycnk;
                        Boolean chgColorFlg = false;
                        for (int chkpos = 0; chkpos < rileocols.Length; chkpos++)
                        {
                            // Positions are zero-based character indexes into this column; for
                            // example, "ABCDE" with positions 1 and 3 draws B and D in fntRedFont.
                            if (rileocols[chkpos] == chgpos)
                            {
                                chgColorFlg = true;
                                break;
                            }
                        }
                        if (chgColorFlg)
                        {
                            mycnk = new Chunk(cols[i].Substring(chgpos, 1), fntRedFont);
                            myphrase.Add(mycnk);
                        }
                        else
                        {
                            // The remaining characters take the warning font, else the column's
                            // override font, else fntTableFont.
                            if (bWarning)
                            {
                                mycnk = new Chunk(cols[i].Substring(chgpos, 1), fntWarningFont);
                            }
                            else
                            {
                                if (tfont.getItextFont(InfoType, i) == null)
                                {
                                    mycnk = new Chunk(cols[i].Substring(chgpos, 1), fntTableFont);
                                }
                                else
                                {
                                    mycnk = new Chunk(cols[i].Substring(chgpos, 1), tfont.getItextFont(InfoType, i));
                                }
                            }
                            myphrase.Add(mycnk);
                        }
                    }
                    cell = new PdfPCell(myphrase);
                    if (bWarning)
                    {
                        cell.BackgroundColor = cWarningBackColor;
                    }
                    else
                    {
                        cell.BackgroundColor = cDefaultBackColor;
                    }
                    // szColsAlign needs an entry for this column index.
                    cell.HorizontalAlignment = getiTextAlignment(szColsAlign[i]);
                    cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                    cell.PaddingTop = nTableCellPadding[0];
                    cell.PaddingBottom = nTableCellPadding[1];
                    cell.PaddingLeft = nTableCellPadding[2];
                    cell.PaddingRight = nTableCellPadding[3];
                    cell.BorderColor = cTableBorderColor;
                    cell.BorderWidth = nTableBorderWidth;
                    table.AddCell(cell);
                }
                else if (InfoType == "ModeCad" && i == 1)
                {
                    // ModeCad column 1 uses the normal colours and the column font, with neither
                    // warning styling nor marker removal.
                    fntTableFont.Color = cDefaultFontColor;
                    fntTableFont.Size = nDefaultFontSize;
                    PdfPCell cell;
                    if (tfont.getItextFont(InfoType, i) == null)
                    {
                        cell = new PdfPCell(new Phrase(cols[i], fntTableFont));
                    }
                    else
                    {
                        cell = new PdfPCell(new Phrase(cols[i], tfont.getItextFont(InfoType, i)));
                    }
                    cell.BackgroundColor = cDefaultBackColor;
                    cell.HorizontalAlignment = getiTextAlignment(szColsAlign[i]);
                    cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                    cell.PaddingTop = nTableCellPadding[0];
                    cell.PaddingBottom = nTableCellPadding[1];
                    cell.PaddingLeft = nTableCellPadding[2];
                    cell.PaddingRight = nTableCellPadding[3];
                    cell.BorderColor = cTableBorderColor;
                    cell.BorderWidth = nTableBorderWidth;
                    table.AddCell(cell);
                }
                else 
                {
                    // The marker text is removed before display, and warning rows take the warning
                    // font and background.
                    string remcmt = RedCommentTrim(cols[i]);
                    PdfPCell cell;
                    if (bWarning)
                    {
                        fntTableFont.Color = cWarningFontColor;
                        fntTableFont.Size = nWarningFontSize ;
                        cell = new PdfPCell(new Phrase(remcmt, fntWarningFont));
                        cell.BackgroundColor = cWarningBackColor;
                    }
                    else
                    {
                        fntTableFont.Color = cDefaultFontColor;
                        fntTableFont.Size = nDefaultFontSize;
                        if (tfont.getItextFont(InfoType, i) == null)
                        {
                            cell = new PdfPCell(new Phrase(remcmt, fntTableFont));
                        }
                        else
                        {
                            cell = new PdfPCell(new Phrase(remcmt, tfont.getItextFont(InfoType, i)));
                        }
                        cell.BackgroundColor = cDefaultBackColor;
                    }
                    cell.HorizontalAlignment = getiTextAlignment(szColsAlign[i]);
                    cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                    cell.PaddingTop = nTableCellPadding[0];
                    cell.PaddingBottom = nTableCellPadding[1];
                    cell.PaddingLeft = nTableCellPadding[2];
                    cell.PaddingRight = nTableCellPadding[3];
                    cell.BorderColor = cTableBorderColor;
                    cell.BorderWidth = nTableBorderWidth;
                    table.AddCell(cell);
                }
            }
            document.Add(table);

        }
        /// <summary>
        /// Returns the text with the marker part removed: from the marker up to, but not including,
        /// the next closing bracket, or to the end if there is none. Text without the marker comes
        /// back unchanged.
        /// </summary>
        static string RedCommentTrim(string org)
        {
            int idx1 = org.IndexOf("（※赤字位置：");
            if (idx1 == -1) return org;
            int idx2 = org.IndexOf("）", idx1);
            string result;
            if (idx2 == -1)
                result = org.Substring(idx1);
            else
                result = org.Substring(idx1, idx2 - idx1);
            // Replace removes every occurrence of that part, not only the first one.
            return org.Replace(result, "");
        }
        /// <summary>
        /// Applies the shared padding and border settings and returns the same cell, so calls can
        /// be chained.
        /// </summary>
        static PdfPCell LaloCellBaseSet(PdfPCell tmpcell)
        {
            tmpcell.PaddingTop = nTableCellPadding[0];
            tmpcell.PaddingBottom = nTableCellPadding[1];
            tmpcell.PaddingLeft = nTableCellPadding[2];
            tmpcell.PaddingRight = nTableCellPadding[3];
            tmpcell.BorderColor = cTableBorderColor;
            tmpcell.BorderWidth = nTableBorderWidth;
            return tmpcell;
        }

        /// <summary>
        /// True only when a third part exists and contains "ERRMODE" (case-sensitive).
        /// </summary>
        static bool chkLaloErrorFlag(string[] lalostr)
        {
            if (lalostr.Length <= 2) return false;
            if (lalostr[2].IndexOf("ERRMODE") < 0) return false;
            return true;
        }
        /// <summary>
        /// Writes XML records (each with "Col" children) as table rows. RowSpan/ChildRowSpan
        /// attributes merge cells down a column, ColSpan merges across, and after each
        /// nManualNewPageRow - 1 rows the table is flushed and a new page begins.
        /// </summary>
        public static void PageDataAdd2(Document document, string InfoType, string RecordMode, XmlNodeList xDataRecs)
        {
            gInfoType = InfoType;

            PdfPTable table = new PdfPTable(nColsNum);
            table.TotalWidth = fWidth;
            table.LockedWidth = true;
            table.HorizontalAlignment = Element.ALIGN_LEFT;
            table.SpacingBefore = 0f;
            table.SpacingAfter = 0f;
            table.SetWidths(fColsPer);
            bool bHeadderPrint = true;
            bool[] bHasRowSpan = null;
            bool[] bHasChildRowSpan = null;
            bool[] bBothBorders = null;
            int[] RowSpanRecords = null;
            int[] RowSpanRemains = null;
            string[] RowSpanNo = null;
            // Per-column state carried across records: which columns open or continue a span, the
            // record that opened it, how many rows it covers and the text to repeat.
            bHasRowSpan = Enumerable.Repeat(false, nColsNum).ToArray();
            bHasChildRowSpan = Enumerable.Repeat(false, nColsNum).ToArray();
            bBothBorders = Enumerable.Repeat(false, nColsNum).ToArray();
            RowSpanRecords = Enumerable.Repeat(-1, nColsNum).ToArray();
            RowSpanRemains = Enumerable.Repeat(1, nColsNum).ToArray();
            RowSpanNo = Enumerable.Repeat("", nColsNum).ToArray();

            // Fonts are made once per call; changing their colour and size below affects every
            // cell of this call.
            Font fntTable = FontFactory.GetFont(szDefaultFontName, BaseFont.IDENTITY_H, false, nDefaultFontSize);
            Font fntTableBold = FontFactory.GetFont(szDefaultFontName, BaseFont.IDENTITY_H, false, nDefaultFontSize,Font.BOLD );


            // chkHeight only feeds the debug trace; it restarts at 128 on each page.
            int chkHeight = 128;
            // Row number on the current page, starting at 1.
            int outputRow = 1;
            for (int reccnt = 0; reccnt < xDataRecs.Count; reccnt++)
            {
                try
                {
                    XmlNode xRec = xDataRecs[reccnt];
                    string szBefHeadder = getXmlNodeAttr(xRec, "BeforeHedderPrint");
                    XmlNodeList cols = xRec.SelectNodes("Col");
                    int[] ColSpans = Enumerable.Repeat(-1, nColsNum).ToArray();
                    // Tells whether the next record opens a new span; the border logic closes the
                    // current row's bottom edge if so.
                    bool bChkNextRowSpanRecord = chkNextRowSpanData(xDataRecs, reccnt + 1, "Col[@RowSpan='true']");
                    for (int coscnt = 0; coscnt < cols.Count; coscnt++)
                    {
                        string szRowSpan = getXmlNodeAttr(cols[coscnt], "RowSpan");
                        string szChildRowSpan = getXmlNodeAttr(cols[coscnt], "ChildRowSpan");
                        bHasRowSpan[coscnt] = szRowSpan.ToLower() == "true";
                        bHasChildRowSpan[coscnt] = szChildRowSpan.ToLower() == "true";
                        if (bHasRowSpan[coscnt])
                        {
                            // A span's length is this record plus the following records whose same
                            // column has ChildRowSpan "true"; for example, RowSpan at record 2
                            // with children at 3 and 4 gives 3.
                            RowSpanNo[coscnt] = cols[coscnt].InnerText;
                            RowSpanRecords[coscnt] = reccnt;
                            RowSpanRemains[coscnt] = 1;
                            for (int rowsrc = reccnt + 1; rowsrc < xDataRecs.Count; rowsrc++)
                            {
                                XmlNode xnext = xDataRecs[rowsrc];
                                XmlNodeList nextcols = xnext.SelectNodes("Col");
                                // A following record with fewer Col nodes gives an empty attribute
                                // here and so ends the span.
                                String szNextChildrowspan = getXmlNodeAttr(nextcols[coscnt], "ChildRowSpan");
                                if (szNextChildrowspan.ToLower() != "true")
                                {
                                    break;
                                }
                                RowSpanRemains[coscnt] += 1;
                            }
                        }
                        // Cells inside a span keep their full border.
                        bBothBorders[coscnt] = bHasRowSpan[coscnt] || bHasChildRowSpan[coscnt];

                        string szColSpan = getXmlNodeAttr(cols[coscnt], "ColSpan");
                        if (szColSpan != "")
                        {
                            // ColSpan must be an integer; a bad value throws and the record is
                            // dropped through the catch below.
                            ColSpans[coscnt] = int.Parse(szColSpan);
                        }

                    }

                    // Counts the Col nodes still covered by an earlier ColSpan in this row.
                    int chkColSpan = 0;
                    for (int i = 0; i < cols.Count; i++)
                    {
                        string cellinfo = cols[i].InnerText;
                        bool bUseRowSpan = bHasRowSpan[i];
                        int iUseRowSpan = RowSpanRemains[i];
                        string szBackColor = getXmlNodeAttr(cols[i], "BackColor");
                        int[] BackColor = { 255, 255, 255 };

                        // Normally a child cell is skipped because the parent's Rowspan covers it.
                        // On the first row after a forced page break (bHeadderPrint is false only
                        // after one), the child opens the span again with the parent's text.
                        if (bHasChildRowSpan[i] && outputRow == 1 && (!bHeadderPrint))
                        {
                            bUseRowSpan = true;
                            // Rows still left in the span; for example, a parent at record 2
                            // covering 3 rows with record 4 opening the page gives 3 - (4 - 2) =
                            // 1.
                            iUseRowSpan = RowSpanRemains[i] - (reccnt - RowSpanRecords[i]);
                            cellinfo = RowSpanNo[i];
                        }
                        else if (bHasChildRowSpan[i])
                        {
                            continue;
                        }
                        // Skips the Col nodes merged into the previous cell's ColSpan.
                        if (chkColSpan > 0)
                        {
                            chkColSpan--;
                            continue;
                        }
                        if (szBackColor != "")
                        {
                            string[] colors = szBackColor.Split(new string[] { "," }, StringSplitOptions.None);
                            BackColor = colors.Select(s => int.Parse(s)).ToArray();
                        }

                        string szFontStyle = getXmlNodeAttr(cols[i], "FontStyle");
                        // A FontStyle that contains "bold" in any case selects the bold font.
                        Phrase phrase = new Phrase(cellinfo, fntTable);
                        if (szFontStyle != "")
                        {
                            if (szFontStyle.ToLower().Contains("bold"))
                            {
                                phrase = new Phrase(cellinfo, fntTableBold);
                            }

                        }
                        phrase.Font.Color = cDefaultFontColor;
                        phrase.Font.Size = nDefaultFontSize;
                        PdfPCell cell = new PdfPCell(phrase);
                        cell.HorizontalAlignment = getiTextAlignment(szColsAlign[i]);
                        cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                        cell.PaddingTop = nTableCellPadding[0];
                        cell.PaddingBottom = nTableCellPadding[1];
                        cell.PaddingLeft = nTableCellPadding[2];
                        cell.PaddingRight = nTableCellPadding[3];
                        cell.BorderColor = cTableBorderColor;
                        cell.BorderWidth = nTableBorderWidth;

                        // Plain cells: no top border, a left border only in the first column and a
                        // right border only in the first and last columns.
                        if (bRowSpanBorderOff)
                        {
                            if (!bBothBorders[i])
                            {
                                if (i == 0)
                                {
                                    cell.BorderWidthLeft = 1;
                                    cell.BorderWidthRight = 1;
                                }
                                else if (i == cols.Count - 1)
                                {
                                    cell.BorderWidthLeft = 0;
                                    cell.BorderWidthRight = 1;
                                }
                                else
                                {
                                    cell.BorderWidthLeft = 0;
                                    cell.BorderWidthRight = 0;
                                }

                                cell.BorderWidthTop = 0;
                                // The bottom edge is drawn only on the last row of a page, before
                                // a record that opens a span, or on the last record.
                                if (outputRow == nManualNewPageRow - 1)
                                    cell.BorderWidthBottom = 1;
                                else if (bChkNextRowSpanRecord)
                                    cell.BorderWidthBottom = 1;
                                else if (!(reccnt + 1 < xDataRecs.Count))
                                    cell.BorderWidthBottom = 1;
                                else
                                    cell.BorderWidthBottom = 0;
                            }
                        }

                        // A span never reaches past the rows left before the page break; the
                        // child row that opens the next page re-opens it for the rest.
                        if (bUseRowSpan)
                            cell.Rowspan = Math.Min(iUseRowSpan, nManualNewPageRow - outputRow);
                        if (ColSpans[i] != -1)
                        {
                            cell.Colspan = ColSpans[i];
                            // For example, ColSpan 3 makes the next two Col nodes be skipped.
                            chkColSpan = ColSpans[i] - 1;
                        }

                        table.AddCell(cell);
                    }
                    // Reads the height of the row just completed, for the debug trace only.
                    chkHeight += (int)table.GetRowHeight(table.Rows.Count - 1);
                    outputRow++;
                    if (outputRow >= nManualNewPageRow)
                    {
                        document.Add(table);
                        // NewPage fires OnEndPage and OnStartPage, so the footer and the heading
                        // row are drawn again before the next rows.
                        document.NewPage();
                        // The same table object, with its widths, is reused for the next page
                        // after its rows are cleared.
                        table.Rows.Clear();
                        outputRow = 1;
                        // From here on, child cells at the top of a page open their spans again.
                        bHeadderPrint = false;
                        chkHeight = 128;
                    }
                    Debug.Print("reccnt[" + reccnt + "] PageSize[" + document.PageSize.Height + "] Rows[" + table.Rows.Count + "] size[" + chkHeight + "] now[" + table.TotalHeight + "]");
                }
                catch (Exception e)
                {
                    Debug.Print("error on PageDataAdd2: InfoType:" + InfoType + " Record:" + reccnt + " Message:" + e.Message );
                    // Cells already added for the failed record are taken out again, so the next
                    // record starts a row of its own.
                    int nRows = table.Rows.Count;
                    // CompleteRow fills a partly filled row with default cells; if that made a new
                    // row, it is deleted. A failure before any cell was added leaves the table
                    // unchanged, and outputRow is not advanced.
                    table.CompleteRow();
                    if (table.Rows.Count > nRows) table.DeleteLastRow();
                }
            }
            // Adds the rows collected since the last page break.
            document.Add(table);

        }
        /// <summary>
        /// True only when the record at chkrecno exists and has at least one node matching xpath;
        /// an index past the end gives false.
        /// </summary>
        public static bool chkNextRowSpanData(XmlNodeList xDataRecs, int chkrecno, string xpath)
        {
            if (!(chkrecno < xDataRecs.Count)) return false;
            XmlNode xnext = xDataRecs[chkrecno];
            XmlNodeList nextcols = xnext.SelectNodes(xpath);
            if (nextcols == null) return false;
            if (nextcols.Count == 0) return false;
            return true;
        }
        /// <summary>
        /// Header-only version of PageDataAdd: every part becomes a heading cell whatever
        /// RecordMode is. Widths are always set, so fColsPer must match the column count.
        /// </summary>
        public static void PageDataAdd2Head(Document document, string InfoType, string RecordMode, string cellsdata)
        {
            if (cellsdata == "")
            {
                return;
            }
            if (cellsdata == null)
            {
                return;
            }
            string[] cols = cellsdata.Split(new string[] { "###SEPT###" }, StringSplitOptions.None);

            gInfoType = InfoType;

            PdfPTable table = new PdfPTable(cols.Length);
            table.TotalWidth = fWidth;
            table.LockedWidth = true;
            table.HorizontalAlignment = Element.ALIGN_LEFT;
            table.SpacingBefore = 0f;
            if (RecordMode == "Head")
                table.SpacingBefore = 5f;
            table.SpacingAfter = 0f;
            if (RecordMode == "Head")
            {
                if (nSectionCount == 0)
                    addBookMarkData(document, szTitle);
                nSectionCount++;
                fntTableFont.Color = cHeadderTitleDefaultFontColor;
                fntTableFont.Size = nHeadderTitleDefaultFontSize;
                iTextSharp.text.Paragraph msg = new Paragraph("【" + szTitle + "】", fntTableFont);
                document.Add(msg);
                if (szSubTitle != "")
                {
                    Paragraph sSubTitle = new Paragraph(szSubTitle, fntTableFont);
                    document.Add(sSubTitle);
                }
            }

            table.SetWidths(fColsPer);


            for (int i = 0; i < cols.Length; i++)
            {
                fntTableFont.Color = cHeadderDefaultFontColor;
                fntTableFont.Size = nHeadderDefaultFontSize;
                PdfPCell hcell = new PdfPCell(new Phrase(cols[i], fntTableFont));
                hcell.HorizontalAlignment = Element.ALIGN_CENTER;
                hcell.VerticalAlignment = Element.ALIGN_MIDDLE;
                hcell.BackgroundColor = cHeadderDefaultBackColor;
                hcell.PaddingTop = nTableCellPadding[0];
                hcell.PaddingBottom = nTableCellPadding[1];
                hcell.PaddingLeft = nTableCellPadding[2];
                hcell.PaddingRight = nTableCellPadding[3];
                hcell.BorderColor = cTableBorderColor;
                hcell.BorderWidth = nTableBorderWidth;
                table.AddCell(hcell);
            }
            document.Add(table);


        }
        /// <summary>
        /// Returns the attribute's text, or an empty string when the attribute is missing or the
        /// lookup throws (for example, on a null node), so callers compare with "" and call ToLower
        /// without null checks.
        /// </summary>
        private static string getXmlNodeAttr(XmlNode xnode, string attrname)
        {
            try
            {
                XmlAttribute xattr = xnode.Attributes[attrname];
                if (xattr == null) return "";
                return xattr.InnerText;
            }
            catch
            {
                return "";
            }
        }

    }
}
