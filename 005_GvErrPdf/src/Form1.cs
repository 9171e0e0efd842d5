/*
 * Builds a PDF report with iTextSharp from an XML file of settings and data that sits next to the
 * executable, inside a small WinForms window that only shows a progress label. CreatePdf loads the
 * XML and reads the page size, margins, output location and table styling, then copies the styling
 * into static fields of HeadderFooter. An instance of HeadderFooter is then attached as the
 * writer's page event, so those fields are set before the document is opened. It writes a front
 * page through MakeFrontPage and then one section per Table element, passing rows to
 * HeadderFooter.PageDataAdd as "###SEPT###"-joined strings or to PageDataAdd2 as raw record nodes.
 * The getXmlNodeValue helpers turn lookup failures into empty strings, so a missing numeric
 * setting shows up later as a parse exception, which the catch in CreatePdf reports in a message
 * box.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using System.Xml;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace GvErrPdf
{
    /// <summary>
    /// A fixed-size dialog that holds the PDF generation logic. The constructor only builds the
    /// controls, and nothing in this class calls CreatePdf, so the caller must invoke it after
    /// creating the form.
    /// </summary>
    public class Form1 : Form
    {
        private System.Windows.Forms.Label label1;
        /// <summary>
        /// The settings file is always looked up in the folder of the running executable. If it is
        /// absent, CreatePdf returns without any message.
        /// </summary>
        string gIniXml = System.IO.Path.Combine(Application.StartupPath, "PrintDataPdf.xml");
        /// <summary>
        /// Combined from gDocumentFolder and gDocumentName in CreatePdf. It is both the file
        /// deleted beforehand and the file the writer creates.
        /// </summary>
        private string gDocumentPath = "";
        private string gDocumentName = "";
        private string gDocumentFolder = "";
        private string gDocumentSize = "";
        private string gDocumentMargin = "";
        private string gDocumentTitle = "";
        private string gHeadDateTitle = "";
        private string gHeadDateValue = "";
        /// <summary>
        /// Default title font name. It is kept when the DocumentTitleFont node is empty or missing.
        /// </summary>
        private string gDocumentTitleFont = "ＭＳ ゴシック";
        /// <summary>
        /// Default title size in points. It is replaced only when DocumentTitleSize holds text,
        /// which must then parse as an integer.
        /// </summary>
        private int gDocumentTitleSize = 14;
        private string gHeadDateNameFont = "ＭＳ ゴシック";
        /// <summary>
        /// Default size for the header date label, overridden by HeadDateNameSize in the same way
        /// as the title size.
        /// </summary>
        private int gHeadDateNameSize = 8;
        private System.ComponentModel.IContainer components = null;

        public Form1()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Removes a PDF left by an earlier run so the new output starts from no file. If the file
        /// is open elsewhere, File.Delete throws, and in CreatePdf that exception lands in its
        /// catch before anything is written.
        /// </summary>
        private void PdfPreviewDataDelete(string vFile)
        {
            //PDFファイルが作成されているか確認し、ある場合は削除する。
            if (File.Exists(vFile))
            {
                File.Delete(vFile);
            }
        }

        /// <summary>
        /// Returns the inner text of the first node matching the XPath over the whole document. A
        /// missing node makes InnerText throw on null, and an invalid XPath throws too. Either way
        /// the user sees a message box and gets "", so callers cannot tell an empty node from a
        /// missing one.
        /// </summary>
        private string getXmlNodeValueText(XmlDocument xDoc, string xPath)
        {
            string szReVal = "";
            XmlNode xNode = null;

            try
            {
                xNode = xDoc.SelectSingleNode(xPath);
                szReVal = xNode.InnerText;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return "";
            }
            return szReVal;
        }

        private string getXmlNodeValueText(XmlNode xBaseNode, string xPath)
        {
            string szReVal = "";
            XmlNode xNode = null;

            try
            {
                xNode = xBaseNode.SelectSingleNode(xPath);
                szReVal = xNode.InnerText;
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
                return "";
            }
            return szReVal;
        }

        /// <summary>
        /// The second argument is used as an attribute name, not as an XPath. A missing attribute,
        /// or a node without an attribute collection, yields "" silently, with no message box,
        /// unlike the text helpers above.
        /// </summary>
        private string getXmlNodeValueAttrText(XmlNode xBaseNode, string xPath)
        {
            string szReVal = "";
            XmlAttribute xAttr = null;

            try
            {
                xAttr = xBaseNode.Attributes[xPath];
                if (xAttr == null)
                {
                    szReVal = "";
                }
                else
                {
                    szReVal = xAttr.InnerText;
                }
            }
            catch
            {
                szReVal = "";
            }
            return szReVal;
        }

        /// <summary>
        /// Runs the whole generation in order: load settings, check required values, prepare the
        /// folder, fill the HeadderFooter static styling, open the document, write the front page,
        /// write the table sections, then close. Errors after folder preparation are reported by
        /// one message box, and the remaining output is abandoned.
        /// </summary>
        public void CreatePdf()
        {
            //XMLファイルが指定されていない場合
            if (!File.Exists(gIniXml))
            {
                return;
            }
            XmlDocument myXmlDoc = new XmlDocument();
            // With no resolver, Load does not fetch external DTDs or entities referenced by the
            // XML.
            myXmlDoc.XmlResolver = null;
            string szTmp = "";
            try
            {
                myXmlDoc.Load(gIniXml);
            }
            catch (Exception ex)
            {
                MessageBox.Show("設定ファイル読み込み失敗:" + ex.Message);
                return;
            }
            /////////////////////////////////////////////////
            //出力先設定
            gDocumentName = getXmlNodeValueText(myXmlDoc, @"//DocumentName");
            gDocumentFolder = getXmlNodeValueText(myXmlDoc, @"//DocumentFolder");
            gDocumentSize = getXmlNodeValueText(myXmlDoc, @"//DocumentSize");
            gDocumentMargin = getXmlNodeValueText(myXmlDoc, @"//DocumentMargin");
            gDocumentTitle = getXmlNodeValueText(myXmlDoc, @"//DocumentTitle");
            gHeadDateTitle = getXmlNodeValueText(myXmlDoc, @"//HeadDateName");
            gHeadDateValue = getXmlNodeValueText(myXmlDoc, @"//HeadDateValue");
            szTmp = "";
            szTmp = getXmlNodeValueText(myXmlDoc, @"//DocumentTitleFont");
            if (szTmp != "")
            {
                gDocumentTitleFont = szTmp;
            }
            szTmp = getXmlNodeValueText(myXmlDoc, @"//DocumentTitleSize");
            if (szTmp != "")
            {
                // This parse runs before the try block. A non-numeric DocumentTitleSize therefore
                // propagates to the caller of CreatePdf instead of being shown in a message box.
                gDocumentTitleSize = int.Parse(szTmp);
            }
            szTmp = getXmlNodeValueText(myXmlDoc, @"//HeadDateNameFont");
            if (szTmp != "")
            {
                gHeadDateNameFont = szTmp;
            }
            szTmp = getXmlNodeValueText(myXmlDoc, @"//HeadDateNameSize");
            if (szTmp != "")
            {
                // Like the title size, this parse is outside the try block, so a bad
                // HeadDateNameSize escapes CreatePdf.
                gHeadDateNameSize = int.Parse(szTmp);
            }

            // Name, size and margin have no defaults. If any is empty or missing, generation stops
            // here, after the helper may already have shown its own lookup error.
            if ((gDocumentName == "") || (gDocumentSize == "") || (gDocumentMargin == ""))
            {
                MessageBox.Show("必須項目が入っていません");
                return;
            }

            if (gDocumentFolder == "")
            {
                //出力フォルダ指定無しの場合は、実行フォルダに保存する
                gDocumentFolder = Application.StartupPath;
            }
            //パス作る
            gDocumentPath = Path.Combine(gDocumentFolder, gDocumentName);
            //フォルダ存在チェック
            if (Directory.Exists(gDocumentFolder) == false)
            {
                //親フォルダが存在した場合はフォルダ作る
                //さらに下階層を作らせるつもりがない。
                if (Directory.Exists(Path.GetDirectoryName(gDocumentFolder)))
                {
                    // Only one missing level is created. For a folder like out\pdf, it is created
                    // when out exists; otherwise the user gets the folder error and nothing is
                    // written.
                    Directory.CreateDirectory(gDocumentFolder);
                }
                else
                {
                    MessageBox.Show("フォルダが存在しません[" + gDocumentFolder + "]");
                    return;
                }
            }
            /////////////////////////////////////////////////
            //処理に掛かる前に終了しようとした場合はエラーに成ったりしてPDFが開けなくなるのでtryで抑える
            try
            {
                // Deletion happens inside the try, so a locked previous PDF is reported by the
                // catch below.
                PdfPreviewDataDelete(gDocumentPath);

                // Registers the system font directories with FontFactory, so the GetFont calls
                // below can resolve the configured font names.
                FontFactory.RegisterDirectories();
                // HeadderFooter keeps its settings in static fields. The page event instance
                // created later reads them, so they must be assigned before document.Open triggers
                // page events.
                HeadderFooter.HeadDocumentTitle = gDocumentTitle;
                HeadderFooter.HeadDateTitle = gHeadDateTitle;
                HeadderFooter.HeadDateValue = gHeadDateValue;
                HeadderFooter.HeadDocumentTitleFont = gDocumentTitleFont;
                HeadderFooter.HeadDocumentTitleSize = gDocumentTitleSize;
                HeadderFooter.HeadDateNameFont = gHeadDateNameFont;
                HeadderFooter.HeadDateNameSize = gHeadDateNameSize;
                HeadderFooter.szDefaultFontName = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableFontName");
                // The DefaultSetting sizes have no fallback. A missing node gives "", and
                // int.Parse("") throws a FormatException that ends generation in the catch.
                int nFontSize = int.Parse(getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableFontSize"));
                int nHeadderFontsize = int.Parse(getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableHeadderFontSize"));
                int nHeadderTitleFontsize = int.Parse(getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableHeadderTitleFontSize"));

                // Colors are written as "R,G,B", for example "255,255,255". Each array is indexed
                // [0] to [2] below, so fewer than three parts throws IndexOutOfRangeException.
                string[] szFontColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableFontColor").Split(new string[] { "," }, StringSplitOptions.None);
                string[] szBackColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableBackColor").Split(new string[] { "," }, StringSplitOptions.None);
                string[] szHeadderFontColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableHeadderFontColor").Split(new string[] { "," }, StringSplitOptions.None);
                string[] szHeadderBackColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableHeadderBackColor").Split(new string[] { "," }, StringSplitOptions.None);
                string[] szHeadderTitleFontColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableHeadderTitleFontColor").Split(new string[] { "," }, StringSplitOptions.None);

                HeadderFooter.szWarningFontName = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableWarningFontName");
                int nWarningFontsize = int.Parse(getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableWarningFontSize"));
                string[] szWarningFontColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableWarningFontColor").Split(new string[] { "," }, StringSplitOptions.None);
                string[] szWarningBackColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableWarningBackColor").Split(new string[] { "," }, StringSplitOptions.None);

                string[] szTableBorderColor = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableBorderColor").Split(new string[] { "," }, StringSplitOptions.None);
                int nTableBorderWidth = int.Parse(getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableBorderWidth"));

                /////////////////////////////////////////////////
                //文字設定
                HeadderFooter.fntDefaultFont = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize);
                // The configured default font is combined with Identity-H encoding, which lets
                // Japanese text render. The color and size are stored separately for HeadderFooter
                // to use.
                HeadderFooter.cDefaultFontColor = new BaseColor(int.Parse(szFontColor[0]), int.Parse(szFontColor[1]), int.Parse(szFontColor[2]));
                HeadderFooter.cDefaultBackColor = new BaseColor(int.Parse(szBackColor[0]), int.Parse(szBackColor[1]), int.Parse(szBackColor[2]));
                HeadderFooter.nDefaultFontSize = nFontSize;
                HeadderFooter.fntDefaultBoldFont = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize, iTextSharp.text.Font.BOLD);
                // A bold copy of the default font is recolored to pure red (255,0,0). It is kept
                // separately from fntDefaultBoldFont, so the red does not affect that font.
                HeadderFooter.fntRedFont = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize, iTextSharp.text.Font.BOLD);
                HeadderFooter.fntRedFont.Color = new BaseColor(255, 0, 0);
                HeadderFooter.cHeadderDefaultFontColor = new BaseColor(int.Parse(szHeadderFontColor[0]), int.Parse(szHeadderFontColor[1]), int.Parse(szHeadderFontColor[2]));
                HeadderFooter.cHeadderDefaultBackColor = new BaseColor(int.Parse(szHeadderBackColor[0]), int.Parse(szHeadderBackColor[1]), int.Parse(szHeadderBackColor[2]));
                HeadderFooter.nHeadderDefaultFontSize = nHeadderFontsize;
                HeadderFooter.cHeadderTitleDefaultFontColor = new BaseColor(int.Parse(szHeadderTitleFontColor[0]), int.Parse(szHeadderTitleFontColor[1]), int.Parse(szHeadderTitleFontColor[2]));
                HeadderFooter.nHeadderTitleDefaultFontSize = nHeadderTitleFontsize;

                // fntTableFont is a shared mutable font. The front-page TEXT rows change its Size,
                // and the SPACE rows and table sections reset it to nDefaultFontSize before adding
                // spacing.
                HeadderFooter.fntTableFont = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize);

                HeadderFooter.fntWarningFont = FontFactory.GetFont(HeadderFooter.szWarningFontName, BaseFont.IDENTITY_H, false, nWarningFontsize);
                HeadderFooter.cWarningFontColor = new BaseColor(int.Parse(szWarningFontColor[0]), int.Parse(szWarningFontColor[1]), int.Parse(szWarningFontColor[2]));
                HeadderFooter.cWarningBackColor = new BaseColor(int.Parse(szWarningBackColor[0]), int.Parse(szWarningBackColor[1]), int.Parse(szWarningBackColor[2]));
                HeadderFooter.nWarningFontSize = nWarningFontsize;


                // TableCellPadding is kept both as raw strings and as integers. Every
                // comma-separated part must parse, or the Select throws.
                HeadderFooter.szTableCellPadding = getXmlNodeValueText(myXmlDoc, @"//DefaultSetting/TableCellPadding").Split(new string[] { "," }, StringSplitOptions.None);
                HeadderFooter.nTableCellPadding = HeadderFooter.szTableCellPadding.Select(s => int.Parse(s)).ToArray();

                HeadderFooter.cTableBorderColor = new BaseColor(int.Parse(szTableBorderColor[0]), int.Parse(szTableBorderColor[1]), int.Parse(szTableBorderColor[2]));
                HeadderFooter.nTableBorderWidth = nTableBorderWidth;

                /////////////////////////////////////////////////
                //ドキュメント作成

                string[] szMargin = gDocumentMargin.Split(new string[] { "," }, StringSplitOptions.None);

                // The Document constructor takes margins in the order left, right, top, bottom.
                // DocumentMargin "36,36,54,36" therefore gives 36pt sides, a 54pt top and a 36pt
                // bottom. Fewer than four parts throws.
                var document = new Document(HeadderFooter.getiTextPageSize(gDocumentSize)
                                                    , float.Parse(szMargin[0])
                                                    , float.Parse(szMargin[1])
                                                    , float.Parse(szMargin[2])
                                                    , float.Parse(szMargin[3]));
                // The file is created here, replacing any existing file. The writer writes into
                // this stream until document.Close at the end.
                var PdfWriterInstance = iTextSharp.text.pdf.PdfWriter.GetInstance(document, new System.IO.FileStream(gDocumentPath, FileMode.Create));
                // Registers HeadderFooter as the page event. It must come before document.Open so
                // the first page already receives header and footer events.
                PdfWriterInstance.PageEvent = new HeadderFooter();

                //暫定処理規定値登録
                HeadderFooter.gInfoType = "";
                // Called before the document is opened, with gInfoType cleared, mode "ModeNone"
                // and no data. Table sections later use modes of the form "Mode"+ID.
                HeadderFooter.PageDataAdd(document, "ModeNone", "Head", null);

                //PDFを開きます
                document.Open();


                //しおり良く使うので上で作りたかったのですが・・・
                HeadderFooter.nSectionCount = 0;
                // The section counter is reset before the front page's bookmark is added, just as
                // each table section resets it below.
                HeadderFooter.addBookMarkData(document, "基本情報");

                //フロントページ作る
                MakeFrontPage(myXmlDoc, document);


                // The "//" selects Table elements at any depth, and they are written in document
                // order.
                XmlNodeList mTables = myXmlDoc.SelectNodes(@"//Table");
                foreach (XmlNode mTable in mTables)
                {
                    XmlNodeList mRecs = mTable.SelectNodes("Data/Rec");
                    if (mRecs == null)
                    {
                        continue;
                    }
                    // A table with no Data/Rec rows is skipped entirely, so not even its heading
                    // or spacing is written.
                    if (mRecs.Count <= 0)
                    {
                        continue;
                    }

                    // ColsNum, ColsPer and ColsAlign must exist, as must the Title, ID and Width
                    // attributes. A missing one throws on null and stops all remaining tables
                    // through the catch.
                    HeadderFooter.nColsNum = int.Parse(mTable.SelectSingleNode("ColsNum").InnerText);
                    string[] szPers = mTable.SelectSingleNode("ColsPer").InnerText.Split(new string[] { "," }, StringSplitOptions.None);
                    // Column widths are parsed as floats with the current culture, for example
                    // "20,30,50" becomes {20, 30, 50}.
                    HeadderFooter.fColsPer = szPers.Select(s => float.Parse(s)).ToArray();

                    HeadderFooter.szColsAlign = mTable.SelectSingleNode("ColsAlign").InnerText.Split(new string[] { "," }, StringSplitOptions.None);

                    HeadderFooter.szTitle = mTable.Attributes["Title"].InnerText;
                    HeadderFooter.szSubTitle = "";
                    if (mTable.Attributes["SubTitle"] != null)
                    {
                        HeadderFooter.szSubTitle = mTable.Attributes["SubTitle"].InnerText;
                    }
                    HeadderFooter.szId = mTable.Attributes["ID"].InnerText;
                    HeadderFooter.fWidth = float.Parse(mTable.Attributes["Width"].InnerText);

                    string szBeforeNewPage = getXmlNodeValueAttrText(mTable, "BeforeNewPage");
                    HeadderFooter.bBeforeNewPage = false;
                    // BeforeNewPage is matched case-insensitively, so "true", "True" and "TRUE"
                    // all enable it. Any other value, or no attribute, disables it.
                    if (szBeforeNewPage.ToUpper() == "TRUE")
                    {
                        HeadderFooter.bBeforeNewPage = true;
                    }

                    /////////////////////////////////////////////////
                    //カラムフォント
                    System.Xml.XmlNode ColFontNameWorkNode = mTable.SelectSingleNode("ColFontName");
                    System.Xml.XmlNode ColFontSizeWorkNode = mTable.SelectSingleNode("ColFontSize");
                    if (ColFontNameWorkNode != null)
                    {
                        // Once ColFontName exists, ColFontSize must also exist and have at least
                        // as many comma parts, or indexing throws. For example, "A,,B" with
                        // "10,,8" registers A/10, the fallback font/9 and B/8 for columns 0 to 2.
                        string[] szColFontNameWork = ColFontNameWorkNode.InnerText.Split(new string[] { "," }, StringSplitOptions.None);
                        string[] szColFontSizeWork = ColFontSizeWorkNode.InnerText.Split(new string[] { "," }, StringSplitOptions.None);
                        for (int i = 0; i < szColFontNameWork.Length; i++)
                        {
                            if (szColFontNameWork[i] == "") szColFontNameWork[i] = "メイリオ";
                            if (szColFontSizeWork[i] == "") szColFontSizeWork[i] = "9";
                            // Entries are keyed by "Mode"+ID and column index, and added to a list
                            // that nothing here clears, so they accumulate across tables.
                            HeadderFooter.tfont.cifont.Add(new CiTextFont("Mode" + HeadderFooter.szId, i, szColFontNameWork[i], int.Parse(szColFontSizeWork[i])));
                        }
                    }

                    HeadderFooter.bManualNewPage=false;
                    if (mTable.Attributes["ManualNewPage"] != null) HeadderFooter.bManualNewPage = mTable.Attributes["ManualNewPage"].InnerText.ToLower() == "true"; 
                    // ManualNewPageRow is read only when ManualNewPage is true and the value
                    // parses. Otherwise nManualNewPageRow keeps whatever value an earlier table
                    // left in the static field.
                    if (HeadderFooter.bManualNewPage)if (mTable.Attributes["ManualNewPageRow"]!=null)if (int.TryParse(mTable.Attributes["ManualNewPageRow"].InnerText, out int nnpr))HeadderFooter.nManualNewPageRow=nnpr;


                    HeadderFooter.bRowSpanBorderOff = false;
                    // Reset for every table, so the flag never carries over from a previous table.
                    if (mTable.Attributes["RowSpanBorderOff"] != null) HeadderFooter.bRowSpanBorderOff = mTable.Attributes["RowSpanBorderOff"].InnerText.ToLower() == "true";


                    /////////////////////////////////////////////////
                    //見出し設定
                    szTmp = "";
                    // Head/Col texts are joined with the "###SEPT###" separator. Head cells "No"
                    // and "Name" become "No###SEPT###Name", the same encoding used for data rows
                    // below.
                    XmlNodeList mHeadCols = mTable.SelectNodes("Head/Col");
                    foreach (XmlNode mHeadCol in mHeadCols)
                    {
                        if (szTmp != "")
                        {
                            szTmp += "###SEPT###";
                        }
                        szTmp += mHeadCol.InnerText;
                    }
                    HeadderFooter.szHeadStr = szTmp;


                    // When no page break precedes the table, a blank paragraph at the default size
                    // separates it from the content above.
                    if (!HeadderFooter.bBeforeNewPage)
                    {
                        HeadderFooter.fntTableFont.Size = HeadderFooter.nDefaultFontSize;
                        iTextSharp.text.Paragraph m_oParagraph = new iTextSharp.text.Paragraph("\n");
                        document.Add(m_oParagraph);
                    }

                    // The section counter restarts at 0 for every table.
                    HeadderFooter.nSectionCount = 0;

                    if (HeadderFooter.bManualNewPage) {
                        System.Diagnostics.Debug.Print("Mode:" + HeadderFooter.szId);
                    }

                    // With BeforeNewPage, the mode is stored in gInfoType and a page break is
                    // issued instead of passing the joined heading to PageDataAdd. The heading
                    // string is passed only in the other branch.
                    if (HeadderFooter.bBeforeNewPage)
                    {
                        HeadderFooter.gInfoType = "Mode" + HeadderFooter.szId;
                        document.NewPage();
                    }
                    else
                    {
                        HeadderFooter.PageDataAdd(document, "Mode" + HeadderFooter.szId, "Head", szTmp);
                    }
                    //データ作る
                    if (HeadderFooter.bManualNewPage)
                    {
                        // In manual page-break mode, the raw Rec nodes go to PageDataAdd2 in one
                        // call, instead of one joined string per row.
                        HeadderFooter.PageDataAdd2(document, "Mode" + HeadderFooter.szId, "Data", mRecs);
                    }
                    else
                    {
                        // Each record's Col texts are joined like the heading, so a row "1","abc"
                        // is sent as "1###SEPT###abc".
                        foreach (XmlNode mRec in mRecs)
                        {
                            szTmp = "";
                            XmlNodeList mCols = mRec.SelectNodes("Col");
                            foreach (XmlNode mCol in mCols)
                            {
                                if (szTmp != "")
                                {
                                    szTmp += "###SEPT###";
                                }
                                szTmp += mCol.InnerText;
                            }
                            HeadderFooter.PageDataAdd(document, "Mode" + HeadderFooter.szId, "Data", szTmp);
                        }
                    }

                }

                //初期プレビュー表示
                PdfWriterInstance.ViewerPreferences = PdfWriter.PageModeUseOutlines;

                // Closing finishes the PDF file. Anything that throws before this point skips it
                // and goes to the catch.
                document.Close();
            }
            catch (Exception ex)
            {
                // Every failure after the folder checks ends up here as a single message, and no
                // further tables are processed.
                MessageBox.Show(ex.Message);
            }
            finally
            {
                myXmlDoc = null;
                // Drops the loaded XML and forces a collection once generation ends, whether it
                // succeeded or failed.
                GC.Collect();
            }
        }

        /// <summary>
        /// Writes each FrontPage/FPRec in order, choosing the output by its Type attribute: SPACE,
        /// NEWPAGE, TEXT, TABLE or TABLE2. A missing Type shows a lookup message and yields "",
        /// which matches no branch, so that record is skipped.
        /// </summary>
        private void MakeFrontPage(XmlDocument xDoc, Document doc)
        {
            /////////////////////////////////////////////////
            //フロントページ作成
            XmlNodeList xFPNodes = xDoc.SelectNodes(@"//FrontPage/FPRec");
            foreach (XmlNode xFPNode in xFPNodes)
            {
                // Type is read through the text helper with an attribute XPath. Its value is
                // compared case-sensitively against the upper-case names below.
                string szNSTyp = getXmlNodeValueText(xFPNode, @"./@Type");

                if (szNSTyp == "SPACE")
                {
                    //スペース
                    HeadderFooter.fntTableFont.Size = HeadderFooter.nDefaultFontSize;
                    iTextSharp.text.Paragraph m_oParagraph = new iTextSharp.text.Paragraph("\n");
                    doc.Add(m_oParagraph);
                }
                else if (szNSTyp == "NEWPAGE")
                {
                    //新しいページ？
                    doc.NewPage();
                }
                else if (szNSTyp == "TEXT")
                {
                    //テキスト出してみる
                    int nWidth = int.Parse(getXmlNodeValueText(xFPNode, @"./@Width"));
                    // Changes the size of the shared fntTableFont. The new size stays until a
                    // SPACE row or a table section resets it to the default.
                    HeadderFooter.fntTableFont.Size = int.Parse(getXmlNodeValueText(xFPNode, @"./FPFontSize"));
                    string szNSStr = getXmlNodeValueText(xFPNode, @"./FPCol");
                    iTextSharp.text.Paragraph m_oParagraph = new iTextSharp.text.Paragraph(szNSStr, HeadderFooter.fntTableFont);
                    doc.Add(m_oParagraph);
                }
                else if (szNSTyp == "TABLE")
                {
                    /////////////////////////////////////////////////
                    //取得値
                    int nWidth = int.Parse(getXmlNodeValueText(xFPNode, @"./@Width"));
                    int nColsNum = int.Parse(getXmlNodeValueText(xFPNode, @"./FPColsNum"));
                    string[] szColsPer = getXmlNodeValueText(xFPNode, @"./FPColsPer").Split(new string[] { "," }, StringSplitOptions.None);
                    string[] szColsAlign = getXmlNodeValueText(xFPNode, @"./FPColsAlign").Split(new string[] { "," }, StringSplitOptions.None);
                    string[] szMarginUD = getXmlNodeValueText(xFPNode, @"./FPMarginUD").Split(new string[] { "," }, StringSplitOptions.None);
                    int nFontSize = int.Parse(getXmlNodeValueText(xFPNode, @"./FPFontSize"));
                    string[] szCellPadding = getXmlNodeValueText(xFPNode, @"./FPCellPadding").Split(new string[] { "," }, StringSplitOptions.None);

                    iTextSharp.text.Font fontCell = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize);
                    iTextSharp.text.Font fontCellHead = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize);

                    /////////////////////////////////////////////////
                    //印刷設定
                    var mTable = new iTextSharp.text.pdf.PdfPTable(nColsNum);
                    mTable.TotalWidth = nWidth;
                    // Locking the width makes iText use TotalWidth as given, instead of a
                    // percentage of the page width.
                    mTable.LockedWidth = true;
                    mTable.HorizontalAlignment = Element.ALIGN_LEFT;
                    mTable.SpacingBefore = int.Parse(szMarginUD[0]);
                    mTable.SpacingAfter = int.Parse(szMarginUD[1]);

                    //解像度と色指定
                    float[] szPers = szColsPer.Select(s => float.Parse(s)).ToArray();
                    // The number of entries in FPColsPer must equal FPColsNum, because iText
                    // rejects a widths array of a different length.
                    mTable.SetWidths(szPers);
                    fontCell.Color = HeadderFooter.cDefaultFontColor;
                    fontCellHead.Color = HeadderFooter.cHeadderDefaultFontColor;

                    /////////////////////////////////////////////////
                    //HEADDER
                    System.Xml.XmlNodeList Headers = xFPNode.SelectNodes(@"./FPCol");
                    // Each FPCol becomes one cell, and iText fills rows left to right. With 2
                    // columns, four FPCol make two rows.
                    for (int i = 0; i < Headers.Count; i++)
                    {
                        iTextSharp.text.pdf.PdfPCell cell;
                        string szTmp = Headers[i].InnerText;

                        // Every FPCol needs a Type attribute. HEAD selects the header font color
                        // and background, and any other value gives a data cell.
                        if (Headers[i].Attributes["Type"].InnerText == "HEAD")
                        {
                            cell = new iTextSharp.text.pdf.PdfPCell(new Phrase(szTmp, fontCellHead));
                        }
                        else
                        {
                            cell = new iTextSharp.text.pdf.PdfPCell(new Phrase(szTmp, fontCell));
                        }

                        // The alignment is picked by the cell's position in the FPCol list, not by
                        // its column. FPColsAlign therefore needs an entry for every FPCol, for
                        // example four entries for four cells in two columns.
                        cell.HorizontalAlignment = HeadderFooter.getiTextAlignment(szColsAlign[i]);    //0がLeft 1がCetner 2がRight
                        cell.VerticalAlignment = 1;      //1が上詰 5が真ん中 
                        if (Headers[i].Attributes["Type"].InnerText == "HEAD")
                        {
                            cell.BackgroundColor = HeadderFooter.cHeadderDefaultBackColor;
                        }
                        else
                        {
                            cell.BackgroundColor = HeadderFooter.cDefaultBackColor;
                        }

                        // Padding parts are indexed [0] to [3] for every cell, so FPCellPadding
                        // needs four integers.
                        cell.PaddingTop = int.Parse(szCellPadding[0]);
                        cell.PaddingBottom = int.Parse(szCellPadding[1]);
                        cell.PaddingLeft = int.Parse(szCellPadding[2]);
                        cell.PaddingRight = int.Parse(szCellPadding[3]);
                        cell.BorderColor = HeadderFooter.cTableBorderColor;
                        cell.BorderWidth = HeadderFooter.nTableBorderWidth;

                        // Cells beyond a complete row wrap to the next row. An incomplete last row
                        // is not written by iText unless the table is completed.
                        mTable.AddCell(cell);

                    }
                    doc.Add(mTable);
                }
                else if (szNSTyp == "TABLE2")
                {
                    /////////////////////////////////////////////////
                    //数管システムの車輌情報用フォーマットです
                    //データ定義 横持ち
                    //FPCol[Type=RECHEAD] 項目名
                    //FPCol[Type=COLHEAD] or FPCol[Type=COLDATA] データ行とデータを行でFPColの子に持っている複数の行
                    //FPColの子はカンマで複数の値を持たせることが出来る

                    /////////////////////////////////////////////////
                    //取得値
                    int nWidth = int.Parse(getXmlNodeValueText(xFPNode, @"./@Width"));
                    int nColsNum = int.Parse(getXmlNodeValueText(xFPNode, @"./FPColsNum"));
                    string[] szColsPer = getXmlNodeValueText(xFPNode, @"./FPColsPer").Split(new string[] { "," }, StringSplitOptions.None);
                    string[] szColsAlign = getXmlNodeValueText(xFPNode, @"./FPColsAlign").Split(new string[] { "," }, StringSplitOptions.None);
                    string[] szMarginUD = getXmlNodeValueText(xFPNode, @"./FPMarginUD").Split(new string[] { "," }, StringSplitOptions.None);
                    int nFontSize = int.Parse(getXmlNodeValueText(xFPNode, @"./FPFontSize"));
                    string[] szCellPadding = getXmlNodeValueText(xFPNode, @"./FPCellPadding").Split(new string[] { "," }, StringSplitOptions.None);

                    iTextSharp.text.Font fontCell = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize);
                    iTextSharp.text.Font fontCellHead = FontFactory.GetFont(HeadderFooter.szDefaultFontName, BaseFont.IDENTITY_H, false, nFontSize);

                    /////////////////////////////////////////////////
                    //印刷設定
                    var mTable = new iTextSharp.text.pdf.PdfPTable(nColsNum);
                    mTable.TotalWidth = nWidth;
                    mTable.LockedWidth = true;
                    mTable.HorizontalAlignment = Element.ALIGN_LEFT;
                    mTable.SpacingBefore = int.Parse(szMarginUD[0]);
                    mTable.SpacingAfter = int.Parse(szMarginUD[1]);

                    //解像度と色指定
                    float[] szPers = szColsPer.Select(s => float.Parse(s)).ToArray();
                    mTable.SetWidths(szPers);
                    fontCell.Color = HeadderFooter.cDefaultFontColor;
                    fontCellHead.Color = HeadderFooter.cHeadderDefaultFontColor;

                    XmlNodeList FPCols = xFPNode.SelectNodes(@"./FPCol[@Type='COLDATA']");
                    int RC = FPCols.Count;
                    // Without any COLDATA row the record produces nothing. The continue moves to
                    // the next FPRec.
                    if (RC <= 0) continue;

                    // COLHEAD and COLDATA rows are taken together in document order. Their count
                    // becomes the row span of the record-name cell.
                    System.Xml.XmlNodeList Headers = xFPNode.SelectNodes(@"./FPCol[@Type='COLDATA' or @Type='COLHEAD']");
                    int xRowC = Headers.Count;
                    System.Xml.XmlNodeList xHeadName = xFPNode.SelectNodes(@"./FPCol[@Type='RECHEAD']");
                    // Only the first RECHEAD is used. Without a RECHEAD the indexer gives null and
                    // InnerText throws, which ends generation through the catch in CreatePdf.
                    string szTmpName = xHeadName[0].InnerText;
                    {
                        //Header部分作成
                        iTextSharp.text.pdf.PdfPCell cellHeadName;
                        cellHeadName = new iTextSharp.text.pdf.PdfPCell(new Phrase(szTmpName, fontCellHead));
                        cellHeadName.HorizontalAlignment = HeadderFooter.getiTextAlignment(szColsAlign[0]);    //0がLeft 1がCetner 2がRight
                        cellHeadName.VerticalAlignment = Element.ALIGN_MIDDLE;
                        cellHeadName.BackgroundColor = HeadderFooter.cHeadderDefaultBackColor;
                        //縦につなぐ
                        cellHeadName.Rowspan = xRowC;

                        cellHeadName.PaddingTop = int.Parse(szCellPadding[0]);
                        cellHeadName.PaddingBottom = int.Parse(szCellPadding[1]);
                        cellHeadName.PaddingLeft = int.Parse(szCellPadding[2]);
                        cellHeadName.PaddingRight = int.Parse(szCellPadding[3]);
                        cellHeadName.BorderColor = HeadderFooter.cTableBorderColor;
                        cellHeadName.BorderWidth = HeadderFooter.nTableBorderWidth;
                        mTable.AddCell(cellHeadName);
                    }

                    for (int i = 0; i < xRowC; i++)
                    {
                        iTextSharp.text.pdf.PdfPCell cell;
                        string szTmpHead = Headers[i].InnerText;
                        // Each COLHEAD or COLDATA value is split on commas into one cell per part.
                        // It therefore needs FPColsNum-1 parts to fill exactly one row next to the
                        // name cell.
                        string[] szTmpHeads = szTmpHead.Split(new string[] { "," }, StringSplitOptions.None);

                        //カテゴリを複数行対応にする
                        for (int j = 0; j < szTmpHeads.Length; j++)
                        {

                            if (Headers[i].Attributes["Type"].InnerText == "COLHEAD")
                            {
                                cell = new iTextSharp.text.pdf.PdfPCell(new Phrase(szTmpHeads[j], fontCellHead));
                                // Column headings are always centered, whatever FPColsAlign says.
                                cell.HorizontalAlignment = HeadderFooter.getiTextAlignment("CENTER");    //0がLeft 1がCetner 2がRight
                                cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                                cell.BackgroundColor = HeadderFooter.cHeadderDefaultBackColor;
                            }
                            else
                            {
                                cell = new iTextSharp.text.pdf.PdfPCell(new Phrase(szTmpHeads[j], fontCell));
                                // The data alignment is offset by one because FPColsAlign[0]
                                // belongs to the spanning name cell. Part j of a data row uses
                                // FPColsAlign[j+1].
                                cell.HorizontalAlignment = HeadderFooter.getiTextAlignment(szColsAlign[j + 1]);    //0がLeft 1がCetner 2がRight
                                cell.VerticalAlignment = Element.ALIGN_MIDDLE;
                                cell.BackgroundColor = HeadderFooter.cDefaultBackColor;
                            }

                            cell.PaddingTop = int.Parse(szCellPadding[0]);
                            cell.PaddingBottom = int.Parse(szCellPadding[1]);
                            cell.PaddingLeft = int.Parse(szCellPadding[2]);
                            cell.PaddingRight = int.Parse(szCellPadding[3]);
                            cell.BorderColor = HeadderFooter.cTableBorderColor;
                            cell.BorderWidth = HeadderFooter.nTableBorderWidth;

                            mTable.AddCell(cell);

                        }


                    }
                    // The finished table is added after all rows. The spanning cell needs every
                    // row it covers to be present for the layout to complete.
                    doc.Add(mTable);
                }
                else
                {
                    //処理なし
                }
            }
        }

        private void Form1_Load(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Standard designer disposal, which releases the components container when the form is
        /// disposed explicitly.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds a 217x63 fixed dialog with no maximize box, centered on screen, holding one label
        /// that shows a progress message while the PDF is written.
        /// </summary>
        private void InitializeComponent()
        {
            this.label1 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.AutoSize = true;
            this.label1.Location = new System.Drawing.Point(74, 28);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(73, 12);
            this.label1.TabIndex = 1;
            this.label1.Text = "PDF 出力中...";
            // 
            // Form1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(217, 63);
            this.Controls.Add(this.label1);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.MaximizeBox = false;
            this.Name = "Form1";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "PDF表示";
            this.Load += new System.EventHandler(this.Form1_Load);
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
