/*
 * Builds the result window for an electronic-deliverable check and turns its log into PDF input.
 * The constructor loads GvLogPgIni.xml from the program folder and reads the checker's .LOG file
 * (comma-separated) and .RTF file. setLogToGridView sorts each log record by its error number into
 * per-category grids and into the CErrCsv lists held by GcsvErr. The basic-info tab is filled from
 * the RTF text, the DATA\INDEX*.XML file, CSResultStruct.xml and the MapImage folder.
 * CreateErrorLogPdfData then copies every grid into PrintDataPdf.xml section by section and runs
 * GvErrPdf.exe. ErrChk, GcsvErr and the g-prefixed fields are shared by these steps, so the call
 * order in the constructor matters.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;
using System.Windows.Forms;
using System.Xml;

using System.Diagnostics;
using Microsoft.VisualBasic.FileIO;

namespace GvLogPg
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Filled only by setLogToGridView, with one ErrCheckFlag built from the message of each
        /// D172001 record. ErrOutputMode, ErrRealOutputMode and ErrOutputModeMsg read its mode,
        /// envcheck, setcheck and msg members. While it is empty, all three treat every category as
        /// selected.
        /// </summary>
        public List<ErrCheckFlag> ErrChk = new List<ErrCheckFlag>();

        private CCom Gobj = new CCom();
        /// <summary>
        /// Holds the File, Xml, Date, Datep and Icon lists of CErrCsv records that setLogToGridView
        /// collects before it turns them into grid rows. Its getSumErrCount and XmlErrListSort
        /// helpers feed the collapsing of repeated errors.
        /// </summary>
        private CCsvErr GcsvErr = new CCsvErr();
        /// <summary>
        /// Stays null until the constructor wraps tabControl1. toolMenuViewDetail_Click uses it by
        /// page index, so it depends on the constructor having got that far.
        /// </summary>
        private TabPageManager _tabPageManager = null;

        /// <summary>
        /// Parallel to szPrintTag by index: entry i says whether the section tagged szPrintTag[i]
        /// is written to the PDF data. initLoad overwrites the defaults from Settings/UseXxx.
        /// chkPrintMode("Xml") finds "UseXml" at index 1 and returns bPrintSection[1].
        /// </summary>
        public bool[] bPrintSection = { true, true, true, true, true, true, true };
        public string[] szPrintTag = { "UseFile", "UseXml", "UsePdf", "UseCad", "UseDate", "UseDateP", "UseSum" };

        /// <summary>
        /// Resolved against Application.StartupPath, so the settings file is found beside the
        /// executable whatever the working directory is.
        /// </summary>
        public string gIniFile = Path.Combine(Application.StartupPath, "GvLogPgIni.xml");

        /// <summary>
        /// Root folder of the checked output. The code builds several paths from it:
        /// &lt;root&gt;\&lt;base&gt;.LOG and .RTF, the DATA folder, CSResultStruct.xml and the
        /// MapImage folder. initLoad fails when it is empty.
        /// </summary>
        public string gLogFileRoot = "";
        /// <summary>
        /// Joined to gLogFileRoot to give the folder where the generated PDF is placed; used for
        /// both DocumentFolder and the PDF viewer path.
        /// </summary>
        public string gLogFileRootSub = "";
        /// <summary>
        /// Base name of the log files. The text before its first underscore is shown as the number
        /// row of the title grid; for example "ABC_123" gives "ABC", and a name with no underscore
        /// is shown whole.
        /// </summary>
        public string gLogFileBase = "";
        public string gLogFileSeikaTitle = "";
        public string gAppTitle = "";
        public string gAppVer = "";
        /// <summary>
        /// Set by setRtfDataGridView to the first non-empty line of the ※検査日時※ block, and written
        /// into PrintDataPdf.xml as HeadDateValue. It stays empty when the RTF could not be read.
        /// </summary>
        public string gCheckDateTime = "";
        /// <summary>
        /// Output PDF file name; initLoad falls back to PrintData.pdf when the setting is absent or
        /// empty.
        /// </summary>
        public string gLogFilePdfName = "";

        /// <summary>
        /// One entry per parsed .LOG row, with its fields joined by "####SEPT####". datasplit can
        /// then split the row back into the same fields even when a quoted field held commas.
        /// </summary>
        public List<string> gOrgErrorLogList = new List<string>();
        /// <summary>
        /// Seven slots, but only index 4 is written (the message of a D170010 record) and read (as
        /// the SubTitle attribute of the Date table). The other slots stay "".
        /// </summary>
        public string[] gLogTableSubTitle = { "", "", "", "", "", "", "" };
        /// <summary>
        /// Error numbers excluded from every grid. It stays null when the setting is missing, and
        /// chkWithoutErrorNo then excludes nothing.
        /// </summary>
        public string[] szWithOutErrorNo = null;
        /// <summary>
        /// Number of similar errors listed before the rest are folded into one summary row by
        /// SameErrorMsg. initLoad resets it to 5 when the setting is missing or not an integer.
        /// </summary>
        public int Threshold = 5;

        /// <summary>
        /// All loading is done here rather than in Form1_Load. Each failing step calls
        /// Application.Exit and returns, so the remaining grids are left empty.
        /// </summary>
        public Form1()
        {
            // Must run first, because every later step writes into the designer-created grids and
            // text boxes.
            InitializeComponent();

            //メインフォームを、常に手前に表示する
            this.TopMost = true;

            // initLoad supplies gLogFileRoot and gLogFileBase, and every file path used below is
            // built from them.
            if (initLoad() == false)
            {
                //初期化に失敗で終了
                Application.Exit();
                return;
            }

            // Column alignment is set once here, before any rows exist, so new rows pick it up
            // from the column default style.
            initGridForm();

            // エラーログテキスト読み込み
            if (readErrorLogText(Path.Combine(gLogFileRoot, gLogFileBase + ".LOG")) == false)
            {
                // なし
                Application.Exit();
                return;
            }

            // Reads the same .LOG file a second time as raw Shift-JIS text, only to show it
            // unparsed in txtErrorCsv.
            string szErrorCsvData = readErrorLogCsv(Path.Combine(gLogFileRoot, gLogFileBase + ".LOG"));
            // Returns "" on any read or conversion failure; setRtfDataGridView then returns at
            // once, leaving the date, standards and counter grids empty.
            string szErrorRtfData = readErrorLogRtf(Path.Combine(gLogFileRoot, gLogFileBase + ".RTF"));

            // Pages 7 and 8 are hidden from the start. toolMenuViewDetail_Click skips those
            // indexes, so they remain hidden.
            _tabPageManager = new TabPageManager(this.tabControl1);
            _tabPageManager.ChangeTabPageVisible(7, false);
            _tabPageManager.ChangeTabPageVisible(8, false);

            // setLogToGridView must run before setRtfDataGridView, which filters counter rows
            // through ErrOutputMode and so needs ErrChk filled. setSubDataFromIndexDataGrid must
            // run after setIndexDataGridView, because it reads dgIndexInfo.
            setSeikaTitleGridView();
            setSeikaSizeGridView();
            setLogToGridView();
            setRtfDataGridView(szErrorRtfData);
            setIndexDataGridView();
            setMapPosViewGridView();
            setSubDataFromIndexDataGrid();

            // Writes the header values and the PDF path first. CreateErrorLogPdfData then fills
            // the tables and launches GvErrPdf.exe, and the constructor blocks until that process
            // exits.
            CreateErrorLogPdfDataInformation();

            CreateErrorLogPdfData();

            //メインフォームを、常に手前に表示するのを制御を再開する
            this.TopMost = false;
        }

        // GvLogPgIni.xml 読み込み
        private bool initLoad()
        {

            // A missing settings file fails silently: no message is shown, and the constructor
            // simply exits.
            if (File.Exists(gIniFile) == false)
            {
                return false;
            }

            XmlDocument xDoc = new XmlDocument();

            try
            {
                xDoc.Load(gIniFile);

                // ノードの値
                gLogFileRoot = getXmlInnerData(xDoc, "//LogFileRoot");
                gLogFileRootSub = getXmlInnerData(xDoc, "//LogFileRootSub");
                gLogFileBase = getXmlInnerData(xDoc, "//LogFileBase");
                gLogFileSeikaTitle = getXmlInnerData(xDoc, "//LogFileSeikaTitle");
                gAppTitle = getXmlInnerData(xDoc, "//AppTitle");
                gAppVer = getXmlInnerData(xDoc, "//AppVer");

                // Only the root folder and the base name are required. Every other setting has a
                // default or may stay empty.
                if ((gLogFileRoot == "") || (gLogFileBase == ""))
                {
                    return false;
                }

                for (int i = 0; i < szPrintTag.Length; i++)
                {
                    // getXmlValueBool keeps the current default when the element is missing and
                    // gives false only for the text "false" in any case. For example,
                    // <UseCad>no</UseCad> still enables the CAD section.
                    bPrintSection[i] = getXmlValueBool(xDoc, "//Settings/" + szPrintTag[i], bPrintSection[i]);
                }

                // When this element is empty or missing, szWithOutErrorNo is left as it was. A
                // reload through toolMenuProp_Click therefore keeps any previously loaded list.
                string szErrorNoList = getXmlInnerData(xDoc, "//WithOutErrorNo");

                if (szErrorNoList != "")
                {
                    // Tabs and CRLF pairs are removed so that a list written over several indented
                    // lines splits cleanly. For example, "D1,\r\n\tD2" becomes "D1,D2" and then
                    // ["D1","D2"]. Spaces and bare LF characters are kept.
                    szErrorNoList = szErrorNoList.Replace("\t", "");
                    szErrorNoList = szErrorNoList.Replace("\r\n", "");

                    // RemoveEmptyEntries drops the empty item that a trailing or doubled comma
                    // would produce.
                    szWithOutErrorNo = szErrorNoList.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
                }

                gLogFilePdfName = getXmlInnerData(xDoc, "//LogFilePdfName");

                if (gLogFilePdfName == "")
                {
                    gLogFilePdfName = "PrintData.pdf";
                }

                string sThr = getXmlInnerData(xDoc, "//Threshold");
                if (sThr == "")
                {
                    Threshold = 5;
                }
                else
                {
                    int iThr = 5;
                    // Any integer is accepted as is, including 0 or negative values. Only text
                    // that fails to parse falls back to 5.
                    if (int.TryParse(sThr, out iThr) == true)
                    {
                        Threshold = iThr;
                    }
                    else
                    {
                        Threshold = 5;
                    }
                }
            }
            catch (Exception ex)
            {
                // Any load or XPath failure is reported with the exception text, and initLoad
                // returns false, so the form closes.
                MessageBox.Show(ex.Message);
                return false;
            }

            return true;
        }

        // ノード１レベルのみです
        private string getXmlInnerData(XmlDocument xDoc, string szPath)
        {
            // Returns the InnerText of the first match, or "" when nothing matches. Because of
            // that, callers cannot tell a missing element from an empty one.
            XmlNode xNode = null;

            try
            {
                xNode = xDoc.SelectSingleNode(szPath);
                if (xNode == null)
                {
                    return "";
                }

                return xNode.InnerText;
            }
            catch (Exception ex)
            {
                // An invalid XPath expression is reported in a message box and then also treated
                // as "".
                System.Windows.Forms.MessageBox.Show(null, "Error on getXmlInnerData:" + ex.Message,
                 "Error",
                 MessageBoxButtons.OK,
                 MessageBoxIcon.Asterisk);
                return "";
            }
        }

        /// <summary>
        /// For most grids, columns 0 and 1 are No and the hidden media column. In dgSum, column 1
        /// is the hidden error number.
        /// </summary>
        private void initGridForm()
        {
            this.dgAll.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgAll.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            this.dgFile.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgFile.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            this.dgXml.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgXml.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            this.dgPdf.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgPdf.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            this.dgCad.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgCad.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            this.dgSum.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgSum.Columns[1].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            this.dgDate.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            this.dgDateP.Columns[0].DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;

            // dgIcon is not placed on any tab page and serves only as a row store for the Icon PDF
            // section. The designer leaves its new-row placeholder on, and that placeholder would
            // count in Rows.Count and be exported with null cells.
            this.dgIcon.AllowUserToAddRows = false;
        }

        private void setIndexDataGridView()
        {
            // GvIndexTagList.txt lists one element name per line. Each name is looked up in the
            // first INDEX*.XML under <root>\DATA, and a row holding name, values and "□" is added
            // for each name found.
            dgIndexInfo.Rows.Clear();

            // GvIndexTagList.txtファイル読み込み
            string szIndexTagFile = Path.Combine(Application.StartupPath, "GvIndexTagList.txt");

            // A missing tag list, DATA folder or index file leaves the grid empty without a
            // message. setSubDataFromIndexDataGrid then finds nothing either.
            if (File.Exists(szIndexTagFile) == false)
            {
                return;
            }

            // The reader is closed by hand right after ReadToEnd. An exception inside ReadToEnd
            // would skip that Close.
            StreamReader sr = new StreamReader(szIndexTagFile, Encoding.GetEncoding("Shift-JIS"));

            // テキストファイル全体読み込み
            string szAllData = sr.ReadToEnd();
            sr.Close();

            // 行単位で分割
            string[] szLines = szAllData.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

            // 工事対象ディレクトリ
            string szSeikaDir = Path.Combine(gLogFileRoot, "DATA");

            if (Directory.Exists(szSeikaDir) == false)
            {
                return;
            }

            // インデックスファイル名を取得
            string[] szIndexFileName = Directory.GetFiles(szSeikaDir, "INDEX*.XML", System.IO.SearchOption.TopDirectoryOnly);

            if (szIndexFileName.Length == 0)
            {
                return;
            }

            XmlDocument xdoc = new XmlDocument();

            try
            {
                xdoc.Load(szIndexFileName[0]);

                if (xdoc.HasChildNodes == false)
                {
                    return;
                }

                for (int i = 0; i < szLines.Length; i++)
                {
                    // Prefixing "//" searches the whole document, so a line "Foo" selects every
                    // Foo element at any depth, and all their values are joined with commas.
                    string xmlValue = getIndexTagsListValue(xdoc, "//" + szLines[i]);

                    // getIndexTagsListValue returns null when no match has text, so names that are
                    // absent or empty in the index produce no row.
                    if (xmlValue != null)
                    {
                        int rn = dgIndexInfo.Rows.Add();
                        dgIndexInfo.Rows[rn].Cells[0].Value = szLines[i];
                        dgIndexInfo.Rows[rn].Cells[1].Value = xmlValue;
                        dgIndexInfo.Rows[rn].Cells[2].Value = "□";
                    }
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                xdoc = null;
                // The document is released and a full collection is forced after each index load.
                GC.Collect();
            }
        }

        private void setSeikaSizeGridView()
        {
            // A single "0Byte" row is added before anything is read, so every early return below
            // leaves that default shown and exported.
            dgSeikaSize.Rows.Clear();

            int rn = dgSeikaSize.Rows.Add();
            dgSeikaSize.Rows[rn].Cells[0].Value = "0Byte";

            // CSResultStruct.xmlファイル読み込み
            string szIndexTagFile = Path.Combine(gLogFileRoot, "CSResultStruct.xml");

            if (File.Exists(szIndexTagFile) == false)
            {
                return;
            }

            XmlDocument xdoc = new XmlDocument();

            try
            {
                xdoc.Load(szIndexTagFile);

                // CSResultStruct.xml must hold a RootSize element with a whole byte count;
                // anything else keeps the "0Byte" default.
                XmlNode xNode = xdoc.SelectSingleNode("//RootSize");
                if (xNode == null)
                {
                    return;
                }

                string sLength = xNode.InnerText;

                if (sLength == "")
                {
                    return;
                }

                long nbyte = 0;
                if( long.TryParse(sLength, out nbyte) == false)
                {
                    return;
                }

                dgSeikaSize.Rows[rn].Cells[0].Value = ByteConversion(nbyte);
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message);
            }
            finally
            {
                xdoc = null;
                GC.Collect();
            }
        }
        /// <summary>
        /// Picks the largest unit below 1024 and truncates with integer division. For example, 1536
        /// gives "1KByte", and 5000000 gives 5000000/1024 = 4882, then 4882/1024 = 4, so "4MByte".
        /// Negative input fails every test except the second and is shown as "&lt;n&gt;Byte".
        /// </summary>
        private string ByteConversion(Int64 nbyte)
        {
            if (nbyte == 0)
                return "0Byte";
            else if (nbyte < 1024)
                return nbyte + "Byte";
            else if (nbyte < 1024 * 1024)
                return (int)(nbyte / 1024) + "KByte";
            else if (nbyte < (Int64)(1024 * 1024 * 1024))
                return (int)(nbyte / 1024 / 1024) + "MByte";
            else
                return (int)(nbyte / 1024 / 1024 / 1024) + "GByte";
        }

        private void setMapPosViewGridView()
        {
            // Only when LaLoMapImage.jpg exists are any rows added: first that image, then
            // example1, example2 and example_addrcode if present, each as "PICT:::" plus its full
            // path, and last the coordinate row from LaLoLogReadSet.
            if (File.Exists(Path.Combine(gLogFileRoot, "MapImage\\LaLoMapImage.jpg")) == true)
            {
                int rowno = dgMapPosView.Rows.Add();
                dgMapPosView.Rows[rowno].Cells[0].Value = "PICT:::" + Path.Combine(gLogFileRoot, "MapImage\\LaLoMapImage.jpg");

                string sPath1 = Path.Combine(gLogFileRoot, "MapImage\\example1.jpg");
                string sPath2 = Path.Combine(gLogFileRoot, "MapImage\\example2.jpg");

                if (File.Exists(sPath1) == true)
                {
                    rowno = dgMapPosView.Rows.Add();
                    dgMapPosView.Rows[rowno].Cells[0].Value = "PICT:::" + sPath1;
                }
                if (File.Exists(sPath2) == true)
                {
                    rowno = dgMapPosView.Rows.Add();
                    dgMapPosView.Rows[rowno].Cells[0].Value = "PICT:::" + sPath2;
                }

                string example_addrcode = Path.Combine(gLogFileRoot, "MapImage\\example_addrcode.jpg");
                if (File.Exists(example_addrcode) == true)
                {
                    rowno = dgMapPosView.Rows.Add();
                    dgMapPosView.Rows[rowno].Cells[0].Value = "PICT:::" + example_addrcode;
                }
                LaLoLogReadSet();
            }
        }

        private void LaLoLogReadSet()
        {
            // MapViewPosLog.txt is parsed as XML despite its extension; if it is missing, only the
            // PICT rows appear.
            string szMapLogFileName = Path.Combine(gLogFileRoot, "MapImage\\MapViewPosLog.txt");

            if (File.Exists(szMapLogFileName) == false)
                return;


            XmlDocument xdoc = new XmlDocument();

            try
            {
                xdoc.Load(szMapLogFileName);

                // Without a FlagEizen element nothing is added. When its text is exactly "false",
                // the IndexLaLo boundary branch runs; any other text runs the FacilityRecord
                // branch.
                XmlNode xNode = xdoc.SelectSingleNode("//FlagEizen");

                if (xNode == null)
                {
                    return;
                }

                if (xNode.InnerText == "false")
                {
                    xNode = xdoc.SelectSingleNode("//IndexLaLo");
                    if ((xNode != null) && (xNode.InnerText != ""))
                    {
                        // IndexLaLo holds four comma-separated values, labelled in order as west
                        // longitude, east longitude, north latitude and south latitude. If there
                        // are fewer than four, or a value is not a whole number, the exception is
                        // swallowed below and no LALO row is added.
                        string[] szMapLaLoDetail = xNode.InnerText.Split(new string[] { "," }, StringSplitOptions.None);
                        string szMapLaLoDetailColor1 = "";
                        string szMapLaLoDetailColor2 = "";

                        // West greater than east marks both longitude entries with ERRMODE. North
                        // less than south marks both latitude entries. For example,
                        // "1393000,1394000,354000,353000" marks nothing.
                        if (long.Parse(szMapLaLoDetail[0]) > long.Parse(szMapLaLoDetail[1]))
                        {
                            szMapLaLoDetailColor1 = "ERRMODE";
                        }

                        if (long.Parse(szMapLaLoDetail[2]) < long.Parse(szMapLaLoDetail[3]))
                        {
                            szMapLaLoDetailColor2 = "ERRMODE";
                        }

                        // Builds one cell such as "LALO:::西側境界座標経度：1393000（139度30分00秒）,東側…", with
                        // "：ERRMODE" added after each flagged value. The degree form is added only
                        // when LaLoDegSeparate returns text.
                        string sTempMapLaLoDetail = "LALO:::";
                        sTempMapLaLoDetail = sTempMapLaLoDetail + "西側境界座標経度：" + szMapLaLoDetail[0];
                        if (LaLoDegSeparate(szMapLaLoDetail[0]) != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "（" + LaLoDegSeparate(szMapLaLoDetail[0]) + "）";
                        }
                        if (szMapLaLoDetailColor1 != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "：" + szMapLaLoDetailColor1;
                        }
                        sTempMapLaLoDetail = sTempMapLaLoDetail + "," + "東側境界座標経度：" + szMapLaLoDetail[1];
                        if (LaLoDegSeparate(szMapLaLoDetail[1]) != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "（" + LaLoDegSeparate(szMapLaLoDetail[1]) + "）";
                        }
                        if (szMapLaLoDetailColor1 != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "：" + szMapLaLoDetailColor1;
                        }
                        sTempMapLaLoDetail = sTempMapLaLoDetail + "," + "北側境界座標緯度：" + szMapLaLoDetail[2];
                        if (LaLoDegSeparate(szMapLaLoDetail[2]) != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "（" + LaLoDegSeparate(szMapLaLoDetail[2]) + "）";
                        }
                        if (szMapLaLoDetailColor2 != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "：" + szMapLaLoDetailColor2;
                        }
                        sTempMapLaLoDetail = sTempMapLaLoDetail + "," + "南側境界座標緯度：" + szMapLaLoDetail[3];
                        if (LaLoDegSeparate(szMapLaLoDetail[3]) != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "（" + LaLoDegSeparate(szMapLaLoDetail[3]) + "）";
                        }
                        if (szMapLaLoDetailColor2 != "")
                        {
                            sTempMapLaLoDetail = sTempMapLaLoDetail + "：" + szMapLaLoDetailColor2;
                        }

                        int rowno = dgMapPosView.Rows.Add();
                        dgMapPosView.Rows[rowno].Cells[0].Value = sTempMapLaLoDetail;

                    }
                }
                else
                {
                    // Every FacilityRecord goes into one LALO row. Each contributes a name, a
                    // longitude (first comma field) and a latitude (second field), and all are
                    // separated by commas.
                    XmlNodeList xNodeList = xdoc.SelectNodes("//FacilityRecord");
                    if (xNodeList.Count > 0)
                    {
                        string sTempMapLaLoDetail = "";
                        foreach (XmlNode xNode2 in xNodeList)
                        {
                            XmlNode xN1 = xNode2.SelectSingleNode("FacilityName");
                            XmlNode xN2 = xNode2.SelectSingleNode("FacilityLaLo");

                            // A record without FacilityName or FacilityLaLo, or with fewer than
                            // two coordinate fields, throws. The empty catch then drops the whole
                            // facility row.
                            string szFName = xN1.InnerText;
                            string[] szflalo = xN2.InnerText.Split(new string[] { "," }, StringSplitOptions.None);

                            // The "LALO:::" prefix is written only once, before the first
                            // facility; later facilities are joined with a comma.
                            if (sTempMapLaLoDetail == "")
                                sTempMapLaLoDetail = "LALO:::";
                            else
                                sTempMapLaLoDetail += ",";

                            sTempMapLaLoDetail = sTempMapLaLoDetail + "施設名称：" + szFName + ","
                                + "施設基準点経度：" + szflalo[0] + ","
                                + "施設基準点緯度：" + szflalo[1];
                        }
                        int rowno = dgMapPosView.Rows.Add();
                        dgMapPosView.Rows[rowno].Cells[0].Value = sTempMapLaLoDetail;


                    }
                }
            }
            catch
            {
            }
            finally
            {
                xdoc = null;
            }
        }

        // 経度or緯度の表記を変換
        private string LaLoDegSeparate(string orgstr)
        {
            // Splits a packed coordinate by its length. Six characters give two-digit degrees
            // ("354000" becomes "35度40分00秒"). Seven give three-digit degrees ("1393000" becomes
            // "139度30分00秒"). Longer text keeps the rest as seconds ("1393012.5" becomes
            // "139度30分12.5秒"). Shorter text gives "", which tells the caller to omit the bracket.
            if (orgstr.Length < 6)
            {
                return "";
            }
            else if (orgstr.Length == 6)
            {
                return orgstr.Substring(0, 2) + "度"
                    + orgstr.Substring(2, 2) + "分"
                    + orgstr.Substring(4, 2) + "秒";
            }
            else if (orgstr.Length == 7)
            {
                return orgstr.Substring(0, 3) + "度"
                    + orgstr.Substring(3, 2) + "分"
                    + orgstr.Substring(5, 2) + "秒";
            }

            return orgstr.Substring(0, 3) + "度"
                + orgstr.Substring(3, 2) + "分"
                + orgstr.Substring(5) + "秒";
        }

        /// <summary>
        /// Returns the InnerText of the first node matching the XPath. It returns null both when
        /// nothing matches and when the expression is invalid.
        /// </summary>
        private string getIndexTagValue(XmlDocument xdoc, string xpath)
        {
            // シングル
            XmlNode xNode = null;

            try
            {
                // IndexのXPathで変数を取得
                xNode = xdoc.SelectSingleNode(xpath);
                return (xNode?.InnerText);
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Joins the non-empty InnerText of every match with commas. For matches "A", "" and "B"
        /// the result is "A,B". It returns null when nothing has text or the XPath throws, which
        /// callers use as "skip this tag".
        /// </summary>
        private string getIndexTagsListValue(XmlDocument xdoc, string xpath)
        {
            try
            {
                // リストを取得
                XmlNodeList xNodeList = xdoc.SelectNodes(xpath);
                if (xNodeList == null)
                {
                    return null;
                }

                string szData = "";

                // リストの内容をカンマ区切りで格納
                foreach (XmlNode xNode in xNodeList)
                {
                    if ((xNode != null) && (xNode.InnerText != ""))
                    {
                        if (szData != "")
                        {
                            szData = szData + ",";
                        }

                        szData = szData + xNode.InnerText;
                    }
                }

                if (szData == "")
                {
                    return null;
                }

                return szData;
            }
            catch
            {
                return null;
            }
        }

        /// <summary>
        /// Walks a node, its following siblings and all their descendants depth first. Element
        /// nodes with children are descended into, and comments are skipped. A text node adds a row
        /// with its parent's name and its text; a childless element adds a row with its own name
        /// and empty text. It always returns true.
        /// </summary>
        private bool setViewAllNodeLoop(System.Xml.XmlNode xNode)
        {
            for (XmlNode xN = xNode; xN != null; xN = xN.NextSibling)
            {
                if (xN.HasChildNodes == true)
                {
                    setViewAllNodeLoop(xN.FirstChild);
                }
                else
                {
                    if (xN.Name == "#comment")
                    {
                        // Do nothing
                    }
                    else if (xN.Name == "#text")
                    {
                        int rn = dgIndexInfo.Rows.Add();
                        dgIndexInfo.Rows[rn].Cells[0].Value = xN.ParentNode.Name;
                        dgIndexInfo.Rows[rn].Cells[1].Value = xN.InnerText;
                    }
                    else if (xN.ChildNodes.Count == 0)
                    {
                        int rn = dgIndexInfo.Rows.Add();
                        dgIndexInfo.Rows[rn].Cells[0].Value = xN.Name;
                        dgIndexInfo.Rows[rn].Cells[1].Value = xN.InnerText;
                    }
                }
            }

            return true;
        }

        private void setSubDataFromIndexDataGrid()
        {
            // Copies the value of the first dgIndexInfo row named "メディア総枚数" into dgMediaNum. When
            // the tag list lacks that name or the index has no value, dgMediaNum stays empty, and
            // the HeadMediaNum section gets no DATA column.
            dgMediaNum.Rows.Clear();

            for (int i = 0; i < dgIndexInfo.Rows.Count; i++)
            {
                if (dgIndexInfo.Rows[i].Cells[0].Value.ToString() == "メディア総枚数")
                {
                    int rn = dgMediaNum.Rows.Add();
                    dgMediaNum.Rows[rn].Cells[0].Value = dgIndexInfo.Rows[i].Cells[1].Value.ToString();

                    return;
                }
            }
        }

        /// <summary>
        /// The four rows are filled by position. CreateErrorLogPdfData reads cell 1 of rows 0 to 3
        /// for HeadSeikaName, HeadSeikaNumber, HeadAppName and HeadAppVersion, so the row order
        /// must not change.
        /// </summary>
        private void setSeikaTitleGridView()
        {
            dgSeikaTitle.Rows.Clear();

            int rn = 0;

            //程タイトル設定
            string szSeikaKoujiNo = "";
            // Split always yields at least one element, so a base name with no underscore is used
            // whole.
            szSeikaKoujiNo = gLogFileBase.Split(new string[] { "_" }, StringSplitOptions.None)[0];

            rn = dgSeikaTitle.Rows.Add();
            rn = dgSeikaTitle.Rows.Add();
            rn = dgSeikaTitle.Rows.Add();
            rn = dgSeikaTitle.Rows.Add();

            dgSeikaTitle.Rows[0].Cells["colSeikaTitleName"].Value = "工事/業務名称";
            dgSeikaTitle.Rows[0].Cells["colSeikaTitleValue"].Value = gLogFileSeikaTitle;

            dgSeikaTitle.Rows[1].Cells["colSeikaTitleName"].Value = "工事/業務番号";
            dgSeikaTitle.Rows[1].Cells["colSeikaTitleValue"].Value = szSeikaKoujiNo;

            dgSeikaTitle.Rows[2].Cells["colSeikaTitleName"].Value = "ソフトウェア名";
            dgSeikaTitle.Rows[2].Cells["colSeikaTitleValue"].Value = gAppTitle;

            dgSeikaTitle.Rows[3].Cells["colSeikaTitleName"].Value = "バージョン";
            dgSeikaTitle.Rows[3].Cells["colSeikaTitleValue"].Value = gAppVer;

        }

        private void setRtfDataGridView(string szRtfData)
        {
            // An unreadable or empty RTF leaves the check date, the standards grid and the counter
            // grid empty. The PDF export then finds no counter rows for the empty-category
            // messages.
            if (szRtfData == "")
                return;

            //-------------------------------------------------------
            // 検査日時
            string szDateTimeBlock = "";

            // getErrorLogBlock returns "" when the marker is missing, which results in no lines
            // and leaves gCheckDateTime unchanged.
            szDateTimeBlock = getErrorLogBlock(szRtfData, "※検査日時※");

            string[] szDtSpl = szDateTimeBlock.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

            if (szDtSpl.Length > 0)
                this.gCheckDateTime = szDtSpl[0];

            //-------------------------------------------------------
            // 適用要領項目基準

            string szYoryoData = "";

            szYoryoData = getErrorLogBlock(szRtfData, "※適用要領案※");

            string[] szYoryoSpl = szYoryoData.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
            dgYoryo.Rows.Clear();

            for (int i = 0; i < szYoryoSpl.Length; i++)
            {
                // Only the first comma-separated field of each line is kept as the standard name.
                string[] sd = szYoryoSpl[i].Split(new string[] { "," }, StringSplitOptions.None);

                int rn = dgYoryo.Rows.Add();

                dgYoryo.Rows[rn].Cells[0].Value = sd[0];
            }

            //-------------------------------------------------------
            // メッセージ個数
            string szErrorClassBlock = "";

            szErrorClassBlock = getErrorLogBlock(szRtfData, "※エラー分類※");

            string[] szErrorClassData = szErrorClassBlock.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

            dgErrorCounter.Rows.Clear();

            for (int i = 0; i < szErrorClassData.Length; i++)
            {
                // A line such as "全ての検査結果\PDFチェック=3/1" splits on "=" or ":" into a name and "3/1".
                // The name is then checked against the six categories below.
                string[] szErrData = szErrorClassData[i].Split(new string[] { "=", ":" }, StringSplitOptions.None);

                if ((szErrData[0].Trim() != "全ての検査結果\\ファイル構成チェック") &&
                    (szErrData[0].Trim() != "全ての検査結果\\XML構成チェック") &&
                    (szErrData[0].Trim() != "全ての検査結果\\PDFチェック") &&
                    (szErrData[0].Trim() != "全ての検査結果\\CADチェック") &&
                    (szErrData[0].Trim() != "全ての検査結果\\ICONチェック") &&
                    (szErrData[0].Trim() != "全ての検査結果\\日付チェック"))
                {
                    // いずれでもない場合は表示しない
                    continue;
                }

                string sName2 = szErrData[0].Replace("全ての検査結果\\", "");

                string chkName = "";
                // The category becomes a mode key for ErrOutputMode. The date check maps to
                // "DATE,DATEP", so the row is kept if either date mode is selected in ErrChk.
                if (sName2.Trim() == "ファイル構成チェック") chkName = "FILE";
                else if (sName2.Trim() == "XML構成チェック") chkName = "XML";
                else if (sName2.Trim() == "PDFチェック") chkName = "PDF";
                else if (sName2.Trim() == "CADチェック") chkName = "CAD";
                else if (sName2.Trim() == "日付チェック") chkName = "DATE,DATEP";
                else if (sName2.Trim() == "ICONチェック") chkName = "ICON";

                if ((chkName != "") && ErrOutputMode(chkName) == false)
                    continue;

                // The row starts with string zeros, and the counts are then stored as ints. Later
                // readers call ToString, so either form exports the same.
                int rn = dgErrorCounter.Rows.Add(new Object[] { sName2.Trim(), "0", "0" });

                if (szErrData[1].Trim() == "")
                {
                    dgErrorCounter.Rows[rn].Cells[1].Value = 0;
                    dgErrorCounter.Rows[rn].Cells[2].Value = 0;

                    continue;
                }

                // "3/1" stores 3 as errors and 1 as cautions. A missing or non-numeric part
                // becomes 0, so "3" alone gives 3 and 0.
                string[] szErrNum = szErrData[1].Trim().Split(new string[] { "/" }, StringSplitOptions.None);

                int num;
                if (int.TryParse(szErrNum[0], out num) == false)
                {
                    num = 0;
                }

                dgErrorCounter.Rows[rn].Cells[1].Value = num;

                if (szErrNum.Length < 2 || int.TryParse(szErrNum[1], out num) == false)
                {
                    num = 0;
                }

                dgErrorCounter.Rows[rn].Cells[2].Value = num;
            }
        }

        private string readErrorLogRtf(string szErrorLogRtfFile)
        {
            try
            {
                // A RichTextBox converts the RTF markup to plain text through its Text property.
                System.Windows.Forms.RichTextBox rtb = new RichTextBox();

                rtb.Rtf = System.IO.File.ReadAllText(szErrorLogRtfFile);

                string szBuf2 = rtb.Text;

                // The converted text separates lines with "\n" alone. Turning them into "\r\n"
                // lets getErrorLogBlock skip exactly two characters after a marker, and lets the
                // callers split on "\r\n".
                szBuf2 = szBuf2.Replace("\n", "\r\n");

                // The same plain text is shown in txtErrorRtf and returned for parsing.
                txtErrorRtf.Text = szBuf2;

                return szBuf2;
            }
            catch
            {
                return "";
            }
        }

        private string readErrorLogCsv(string szErrorLogCsvFile)
        {
            try
            {
                // Any read failure returns "" and leaves the text box empty; no message is shown.
                string szBuf = System.IO.File.ReadAllText(szErrorLogCsvFile, System.Text.Encoding.GetEncoding("Shift-JIS"));

                txtErrorCsv.Text = szBuf;

                return szBuf;
            }
            catch
            {
                return "";
            }
        }

        /// <summary>
        /// Returns the text between a block marker and the next "※". For example, with
        /// "※A※\r\nx\r\ny\r\n※B※" and the name "※A※": the marker is at 0, the start is 0+3+2 = 5,
        /// and the result is "x\r\ny\r\n". Without a following "※" it runs to the end, and without
        /// the marker it returns "".
        /// </summary>
        private string getErrorLogBlock(string szPlainText, string szBlockName)
        {
            string szRetBuf = "";

            int fNo = 0;
            int nStart = 0;
            int nEnd = 0;

            fNo = szPlainText.IndexOf(szBlockName, 0);

            if (fNo < 0)
            {
                return szRetBuf;
            }

            // The two extra characters skip the CRLF that readErrorLogRtf puts after the marker
            // line, so the block starts at its first content line.
            nStart = fNo + szBlockName.Length + 1 + 1;

            // The search starts after the marker, whose own ※ characters are part of the name, so
            // it finds the start of the next block.
            nEnd = szPlainText.IndexOf("※", nStart);

            if (nEnd >= 0)
            {
                return szPlainText.Substring(nStart, nEnd - nStart);
            }

            return szPlainText.Substring(nStart);
        }

        // Errorlogファイル読み込み(Plain Text)
        private bool readErrorLogText(string szErrorLogFile)
        {

            try
            {
                // TextFieldParser handles quoted fields and embedded commas, so each row arrives
                // as separate fields before being rejoined with the private separator.
                using (TextFieldParser parser = new TextFieldParser(szErrorLogFile, Encoding.GetEncoding("Shift_JIS")))
                {
                    parser.TextFieldType = FieldType.Delimited;
                    parser.SetDelimiters(",");

                    while (parser.EndOfData == false)
                    {
                        // １行ごとに行を読み込む
                        string[] values = parser.ReadFields();
                        string joins = string.Join("####SEPT####", values);
                        gOrgErrorLogList.Add(joins);
                    }
                }
            }
            catch (Exception err)
            {
                // On a missing file or a malformed row the error is shown and false is returned,
                // and the constructor exits. Rows read before the failure stay in
                // gOrgErrorLogList.
                System.Windows.Forms.MessageBox.Show(null, "Error on readErrorLogText:" + err.Message,
                 "Error",
                 MessageBoxButtons.OK,
                 MessageBoxIcon.Asterisk);

                return false;
            }

            return true;
        }

        // エラー表示除外リストにあるかどうか
        private bool chkWithoutErrorNo(string ErrorNo)
        {
            // Exact match on the whole error number, ignoring case. For example, "d150001" in the
            // settings excludes "D150001".
            if (szWithOutErrorNo == null)
                return false;

            for (int i = 0; i < szWithOutErrorNo.Length; i++)
            {
                if (ErrorNo.ToUpper() == szWithOutErrorNo[i].ToUpper())
                    return true;
            }

            return false;
        }

        private bool setLogToGridView()
        {
            // Only these grids and lists are cleared. dgSum, dgDate, dgDateP, dgSuv, dgCad rows
            // already present and GcsvErr.IconErrList are not cleared here, so each call appends
            // to them.
            dgFile.Rows.Clear();
            dgXml.Rows.Clear();
            dgPdf.Rows.Clear();
            dgCad.Rows.Clear();
            dgIcon.Rows.Clear();
            dgAll.Rows.Clear();
            this.dgErrEtc.Rows.Clear();
            this.GcsvErr.XmlErrList.Clear();
            this.GcsvErr.FileErrList.Clear();
            this.GcsvErr.DateErrList.Clear();
            this.GcsvErr.DatepErrList.Clear();

            //エラーログを１行ずつ格納
            for (int i = 0; i < gOrgErrorLogList.Count; i++)
            {
                // 配置項目の数
                string[] szItems = datasplit(gOrgErrorLogList[i]);
                // Field layout, as used below: [2] error number, [3] index or management file, [4]
                // file name, [5] tag name, [6] stated value, [7] message. Fields 0 and 1 are not
                // read here.
                if (chkWithoutErrorNo(szItems[2]))
                    continue;

                //対象外のものが先頭
                if (szItems[2].Substring(0, "S125010".Length) == "S125010")
                {
                    //適用要領案
                    int rn = dgErrEtc.Rows.Add();
                    // The note text is the record's message field.
                    dgErrEtc.Rows[rn].Cells["colErrEtc"].Value = szItems[7];
                    continue;
                }
                if (szItems[2].Substring(0, 1) == "S")
                {
                    // システム用なので出力しない
                    continue;
                }

                // D131001、D131002＝運用上のエラー
                if (
                    (0 <= Array.IndexOf(new string[] { "D131001", "D131002" }, szItems[2]))
                    )
                {
                    continue;
                }

                if (
                    (0 <= Array.IndexOf(new string[] { "D139004", "D139005" }, szItems[2]))
                    )
                {
                    //備考へ
                    int rn = dgErrEtc.Rows.Add();
                    // D139004 and D139005 messages go only to the notes grid and never to dgAll or
                    // a category grid.
                    dgErrEtc.Rows[rn].Cells["colErrEtc"].Value = szItems[7];
                    continue;
                }

                // Compares the first seven characters with "D120005"; those records are dropped
                // before reaching dgAll.
                if (szItems[2].Substring(0, "S125010".Length) == "D120005")
                {
                    // CADチェック簡易版また(S)
                    continue;
                }

                //不整合対象へ
                int no = dgAll.Rows.Add();
                // Numbering is 1-based from the new row index, so it stays consecutive within
                // dgAll.
                dgAll.Rows[no].Cells["dgAllcolNo"].Value = no + 1;
                dgAll.Rows[no].Cells["dgAllcolErrNo"].Value = szItems[2];
                dgAll.Rows[no].Cells["dgAllcolIndexFile"].Value = szItems[3];
                dgAll.Rows[no].Cells["dgAllcolFileName"].Value = szItems[4];
                dgAll.Rows[no].Cells["dgAllcolTagName"].Value = szItems[5];
                dgAll.Rows[no].Cells["dgAllcolKisai"].Value = szItems[6];
                dgAll.Rows[no].Cells["dgAllcolMessage"].Value = szItems[7];

                //エラーチェックの対象選択のチェック用
                if (szItems[2].Substring(0, "D172001".Length) == "D172001")
                {
                    ErrChk.Add(new ErrCheckFlag(szItems[7]));
                }
                else if (szItems[2].Substring(0, 4) == "D150")
                {
                    //PDFチェック
                    no = dgPdf.Rows.Add();
                    dgPdf.Rows[no].Cells["dgPdfcolNo"].Value = no + 1;
                    dgPdf.Rows[no].Cells["dgPdfcolErrNo"].Value = szItems[2];
                    dgPdf.Rows[no].Cells["dgPdfcolFileName"].Value = szItems[4];
                    dgPdf.Rows[no].Cells["dgPdfcolMessage"].Value = szItems[7];
                }
                else if (szItems[2].Substring(0, 4) == "D169")
                {
                    //CADチェック
                    if (szItems[2].Substring(0, 7) == "D169005")
                    {
                        setCadDataErrorSecter(szItems[2], szItems[7]);
                    }
                    else if (szItems[2].Substring(0, 7) == "D169006")
                    {
                        setSuvCadDataErrorSecter(szItems[2], szItems[7]);
                    }
                }
                else if (szItems[2].Substring(0, 4) == "D170")
                {
                    //日付チェック
                    if (szItems[2].Substring(0, 7) == "D170010")
                    {
                        // D170010 supplies the Date table subtitle instead of a grid row. A later
                        // D170010 record overwrites an earlier one.
                        gLogTableSubTitle[4] = szItems[7];
                    }
                    else if ((szItems[2].Substring(0, 7) == "D170001") ||
                        (szItems[2].Substring(0, 7) == "D170003"))
                    {
                        GcsvErr.DateErrList.Add(new CErrCsv(szItems[2], szItems[3], szItems[4], szItems[5], szItems[6], szItems[7]));
                    }
                    else
                    {
                        GcsvErr.DatepErrList.Add(new CErrCsv(szItems[2], szItems[3], szItems[4], szItems[5], szItems[6], szItems[7]));
                    }
                }
                else if (szItems[2].Substring(0, 6) == "D12005")
                {
                    //ICONチェック
                    GcsvErr.IconErrList.Add(new CErrCsv(szItems[2], szItems[3], szItems[4], szItems[5], szItems[6], szItems[7]));
                }
                else if (szItems[2].Substring(0, 4) == "D171")
                {
                    //ファイル集計
                    no = dgSum.Rows.Add();
                    // The message holds "folder:count", so "DATA:12" gives folder DATA and count
                    // 12. The Sum export later keys on folder texts such as "メディア" and "総ファイル数
                    // 合計".
                    string[] arr = szItems[7].Split(new string[] { ":" }, StringSplitOptions.None);
                    dgSum.Rows[no].Cells["dgSumcolNo"].Value = no + 1;
                    dgSum.Rows[no].Cells["dgSumcolErrNo"].Value = szItems[2];
                    dgSum.Rows[no].Cells["dgSumcolFolder"].Value = arr[0];
                    dgSum.Rows[no].Cells["dgSumcolFileNum"].Value = arr[1];
                }
                else if (szItems[2].Substring(0, "D139008".Length) == "D139008")
                {
                    // DATA配下にINDEX.XML、CSResultStruct.xml、MapImage以外のファイル
                    string[] szFileNameList = szItems[7].Split(new string[] { "：" }, StringSplitOptions.None);

                    no = dgXml.Rows.Add();
                    dgXml.Rows[no].Cells["dg2colNo"].Value = no + 1;
                    dgXml.Rows[no].Cells["dg2colErrNo"].Value = szItems[2];
                    dgXml.Rows[no].Cells["dg2colIndexFile"].Value = szFileNameList[0];
                    dgXml.Rows[no].Cells["dg2colFileName"].Value = szFileNameList[0];
                    dgXml.Rows[no].Cells["dg2colTagName"].Value = "";
                    dgXml.Rows[no].Cells["dg2colKisai"].Value = "";
                    dgXml.Rows[no].Cells["dg2colMessage"].Value = szFileNameList[1];
                }
                else if (szItems[2].Substring(0, 1) == "D" && szItems[3] == "")
                {
                    //インデックスファイルチェック　と　ファイル構造チェック
                    GcsvErr.FileErrList.Add(new CErrCsv(szItems[2], szItems[3], szItems[4], szItems[5], szItems[6], szItems[7]));
                }
                else if (szItems[2].Substring(0, 1) == "D" && szItems[3] != "" && szItems[4] != "")
                {
                    //XMLチェック
                    GcsvErr.XmlErrList.Add(new CErrCsv(szItems[2], szItems[3], szItems[4], szItems[5], szItems[6], szItems[7]));
                }
            }


            // For each list, getSumErrCount returns one count per item, and SameErrorMsg reads it
            // by the same index. The list must therefore not change between the two calls.
            List<int> ErrCount = new List<int>();

            if (GcsvErr.DateErrList.Count > 0)
            {
                ErrCount = GcsvErr.getSumErrCount(GcsvErr.DateErrList, "date");

                for (int no = 0; no < GcsvErr.DateErrList.Count; no++)
                {
                    // Both 1 and 2 skip the current item. With 2, a summary row has already been
                    // added in its place.
                    int chkno = SameErrorMsg(no, ErrCount, Threshold, "date");

                    if (chkno > 0)
                        continue;

                    // The No column is taken from the new grid row, so summary rows and listed
                    // rows share one consecutive numbering.
                    int rn = this.dgDate.Rows.Add();
                    dgDate.Rows[rn].Cells["dgDatecolNo"].Value = rn + 1;
                    dgDate.Rows[rn].Cells["dgDatecolErrNo"].Value = GcsvErr.DateErrList[no].Errno;
                    dgDate.Rows[rn].Cells["dgDatecolFileName"].Value = GcsvErr.DateErrList[no].Fname;
                    dgDate.Rows[rn].Cells["dgDatecolMessage"].Value = GcsvErr.DateErrList[no].Errmsg;
                }
            }
            if (GcsvErr.DatepErrList.Count > 0)
            {
                ErrCount = GcsvErr.getSumErrCount(GcsvErr.DatepErrList, "datep");

                for (int no = 0; no < GcsvErr.DatepErrList.Count; no++)
                {
                    int chkno = SameErrorMsg(no, ErrCount, Threshold, "datep");

                    if (chkno > 0)
                        continue;

                    int rn = this.dgDateP.Rows.Add();
                    dgDateP.Rows[rn].Cells["dgDatePcolNo"].Value = rn + 1;
                    dgDateP.Rows[rn].Cells["dgDatePcolErrNo"].Value = GcsvErr.DatepErrList[no].Errno;
                    dgDateP.Rows[rn].Cells["dgDatePcolFileName"].Value = GcsvErr.DatepErrList[no].Fname;
                    dgDateP.Rows[rn].Cells["dgDatePcolMessage"].Value = GcsvErr.DatepErrList[no].Errmsg;

                }
            }
            if (GcsvErr.IconErrList.Count > 0)
            {
                ErrCount = GcsvErr.getSumErrCount(GcsvErr.IconErrList, "icon");

                for (int no = 0; no < GcsvErr.IconErrList.Count; no++)
                {
                    int chkno = SameErrorMsg(no, ErrCount, Threshold, "icon");

                    if (chkno > 0)
                        continue;

                    int rn = this.dgIcon.Rows.Add();
                    dgIcon.Rows[rn].Cells["dgIconcolNo"].Value = rn + 1;
                    dgIcon.Rows[rn].Cells["dgIconcolErrNo"].Value = GcsvErr.IconErrList[no].Errno;
                    dgIcon.Rows[rn].Cells["dgIconcolFileName"].Value = GcsvErr.IconErrList[no].Fname;
                    dgIcon.Rows[rn].Cells["dgIconcolMessage"].Value = GcsvErr.IconErrList[no].Errmsg;

                }
            }
            if (GcsvErr.FileErrList.Count > 0)
            {
                ErrCount = GcsvErr.getSumErrCount(GcsvErr.FileErrList, "file");

                for (int no = 0; no < GcsvErr.FileErrList.Count; no++)
                {
                    int chkno = SameErrorMsg(no, ErrCount, Threshold, "file");

                    if (chkno > 0)
                        continue;

                    int rn = this.dgFile.Rows.Add();
                    dgFile.Rows[rn].Cells["dg1colNo"].Value = rn + 1;
                    dgFile.Rows[rn].Cells["dg1colErrNo"].Value = GcsvErr.FileErrList[no].Errno;
                    dgFile.Rows[rn].Cells["dg1colFileName"].Value = GcsvErr.FileErrList[no].Fname;
                    dgFile.Rows[rn].Cells["dg1colMessage"].Value = GcsvErr.FileErrList[no].Errmsg;
                }
            }
            if (GcsvErr.XmlErrList.Count > 0)
            {
                // Sorting must come before getSumErrCount, so that the counts line up with the
                // final order of XmlErrList.
                GcsvErr.XmlErrListSort();

                ErrCount = GcsvErr.getSumErrCount(GcsvErr.XmlErrList, "xml");

                for (int no = 0; no < GcsvErr.XmlErrList.Count; no++)
                {
                    int chkno = SameErrorMsg(no, ErrCount, Threshold, "xml");

                    if (chkno > 0)
                        continue;

                    int rn = this.dgXml.Rows.Add();
                    dgXml.Rows[rn].Cells["dg2colNo"].Value = rn + 1;
                    dgXml.Rows[rn].Cells["dg2colErrNo"].Value = GcsvErr.XmlErrList[no].Errno;
                    dgXml.Rows[rn].Cells["dg2colIndexFile"].Value = GcsvErr.XmlErrList[no].Xmlname;
                    dgXml.Rows[rn].Cells["dg2colFileName"].Value = GcsvErr.XmlErrList[no].Fname;
                    dgXml.Rows[rn].Cells["dg2colTagName"].Value = GcsvErr.XmlErrList[no].Tagname;
                    dgXml.Rows[rn].Cells["dg2colKisai"].Value = GcsvErr.XmlErrList[no].Tagvalue;
                    dgXml.Rows[rn].Cells["dg2colMessage"].Value = GcsvErr.XmlErrList[no].Errmsg;
                }

            }

            return true;
        }

        /// <summary>
        /// Returns 0 to list the item, 1 to hide it, or 2 to hide it after adding a summary row. A
        /// run ends at the last item or where the next count is 0. For example, with Threshold 5
        /// and counts 0..7 followed by 0, the items counted 0–4 are listed, 5 and 6 are hidden, and
        /// at 7 one summary row reports 7+1-5 = 3.
        /// </summary>
        private int SameErrorMsg(int nowno, List<int> ErrCount, int Threshold, string msgtype)
        {
            // The parameter Threshold hides the field of the same name; callers pass the field's
            // value.
            if (ErrCount[nowno] < Threshold)
            {
                return 0;
            }
            else if ((ErrCount.Count - 1) == nowno)
            {
                OutputSameErrorMessage(msgtype, nowno, ErrCount[nowno] + 1 - Threshold);

                return 2;
            }
            else if (ErrCount[nowno + 1] == 0)
            {
                OutputSameErrorMessage(msgtype, nowno, ErrCount[nowno] + 1 - Threshold);

                return 2;
            }

            return 1;
        }

        /// <summary>
        /// Appends the "omitted, N more similar errors" row with the placeholder number DXXXXXX to
        /// the grid for msgtype. The rowno argument is overwritten by the new row index, and an
        /// unknown msgtype adds nothing.
        /// </summary>
        private void OutputSameErrorMessage(string msgtype, int rowno, int ErrCount)
        {
            switch (msgtype)
            {
                case "xml":
                    rowno = dgXml.Rows.Add();
                    dgXml.Rows[rowno].Cells["dg2colNo"].Value = rowno + 1;
                    dgXml.Rows[rowno].Cells["dg2colErrNo"].Value = "DXXXXXX";
                    dgXml.Rows[rowno].Cells["dg2colMessage"].Value = "エラーを省略しました 同様のエラーが他に[" + ErrCount.ToString() + "]個あります";
                    dgXml.Rows[rowno].Cells["dg2colIndexFile"].Value = "";
                    dgXml.Rows[rowno].Cells["dg2colFileName"].Value = "";
                    dgXml.Rows[rowno].Cells["dg2colTagName"].Value = "";
                    dgXml.Rows[rowno].Cells["dg2colKisai"].Value = "";
                    break;
                case "file":
                    rowno = dgFile.Rows.Add();
                    dgFile.Rows[rowno].Cells["dg1colNo"].Value = rowno + 1;
                    dgFile.Rows[rowno].Cells["dg1colErrNo"].Value = "DXXXXXX";
                    dgFile.Rows[rowno].Cells["dg1colFileName"].Value = "";
                    dgFile.Rows[rowno].Cells["dg1colMessage"].Value = "エラーを省略しました 同様のエラーが他に[" + ErrCount.ToString() + "]個あります";
                    break;
                case "date":
                    rowno = dgDate.Rows.Add();
                    dgDate.Rows[rowno].Cells["dgDatecolNo"].Value = rowno + 1;
                    dgDate.Rows[rowno].Cells["dgDatecolErrNo"].Value = "DXXXXXX";
                    dgDate.Rows[rowno].Cells["dgDatecolFileName"].Value = "";
                    dgDate.Rows[rowno].Cells["dgDatecolMessage"].Value = "エラーを省略しました 同様のエラーが他に[" + ErrCount.ToString() + "]個あります";
                    break;
                case "datep":
                    rowno = dgDateP.Rows.Add();
                    dgDateP.Rows[rowno].Cells["dgDatePcolNo"].Value = rowno + 1;
                    dgDateP.Rows[rowno].Cells["dgDatePcolErrNo"].Value = "DXXXXXX";
                    dgDateP.Rows[rowno].Cells["dgDatePcolFileName"].Value = "";
                    dgDateP.Rows[rowno].Cells["dgDatePcolMessage"].Value = "エラーを省略しました 同様のエラーが他に[" + ErrCount.ToString() + "]個あります";
                    break;
                case "icon":
                    rowno = dgIcon.Rows.Add();
                    dgIcon.Rows[rowno].Cells["dgIconcolNo"].Value = rowno + 1;
                    dgIcon.Rows[rowno].Cells["dgIconcolErrNo"].Value = "DXXXXXX";
                    dgIcon.Rows[rowno].Cells["dgIconcolFileName"].Value = "";
                    dgIcon.Rows[rowno].Cells["dgIconcolMessage"].Value = "エラーを省略しました 同様のエラーが他に[" + ErrCount.ToString() + "]個あります";
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Reverses the join done in readErrorLogText, giving the original fields of one log row in
        /// order.
        /// </summary>
        private string[] datasplit(string szitem)
        {
            // 行ごとに項目を分割
            return szitem.Split(new string[] { "####SEPT####" }, System.StringSplitOptions.None);
        }


        private void toolMenuExit_Click(object sender, EventArgs e)
        {
            Application.Exit();
        }

        private void setCadDataErrorSecter(string szErrNo, string szErrorStr)
        {
            int tno = 0;
            int lno = 0;
            string szNg = szErrorStr;

            int rowno = 0;
            bool regCheck = false;

            szNg = szErrorStr.Replace("###CRLF###", "\n");
            tno = szNg.IndexOf("■該当工種定義", 0);
            lno = szNg.IndexOf("■チェック図面", 0);

            // Both markers must be present, or the record adds no CAD rows at all; it is still
            // listed in dgAll.
            if ((tno < 0) || (lno < 0))
            {
                // センチネル無し
                return;
            }

            // センチネル分割
            string[] szLines = szNg.Split(new string[] { "\n" }, StringSplitOptions.None);
            int gn = 1;

            // The group number continues from the last row's No, so each record gets the next
            // number. The Cad PDF branch groups rows on this number.
            if (this.dgCad.Rows.Count > 0)
            {
                gn = int.Parse(this.dgCad.Rows[this.dgCad.Rows.Count - 1].Cells["dg4colNo"].Value.ToString()) + 1;
            }

            regCheck = false;

            for (int i = 0; i < szLines.Length; i++)
            {
                tno = szLines[i].IndexOf("■該当工種定義", 0);
                // Lines before the first 該当工種定義 line are skipped. Once that line is seen, every
                // later line is kept.
                if (tno >= 0) regCheck = true;

                if (regCheck == false)
                {
                    continue;
                }

                // The dashed separator line must match this exact text to be skipped. Any other
                // ruling is kept as a row.
                if ((szLines[i] == "--------------------------------------------------------------") && regCheck)
                {
                    continue;
                }

                string szKakuho = szLines[i];

                // Tabs become full-width spaces so that the label and the value stay apart inside
                // the cell.
                szKakuho = szKakuho.Replace("\t", "　");

                rowno = dgCad.Rows.Add();
                dgCad.Rows[rowno].Cells["dg4colNo"].Value = gn;
                dgCad.Rows[rowno].Cells["dg4colMessage"].Value = szKakuho;

                // An empty row with the same group number follows each drawing line, leaving a gap
                // before the next definition in the grid and the PDF.
                if (szLines[i].IndexOf("■チェック図面", 0) >= 0)
                {
                    rowno = dgCad.Rows.Add();
                    dgCad.Rows[rowno].Cells["dg4colNo"].Value = gn;
                    dgCad.Rows[rowno].Cells["dg4colMessage"].Value = "";
                }
            }
        }

        /// <summary>
        /// Turns one D169006 message into dgSuv rows that share a group number and the drawing name
        /// taken from the first チェック図面 line. Lines before that marker are ignored, and the lines
        /// after it become the messages.
        /// </summary>
        private void setSuvCadDataErrorSecter(string szErrNo, string szErrorStr)
        {
            int lno = 0;
            string szNg = szErrorStr;

            int rowno = 0;

            szNg = szErrorStr.Replace("###CRLF###", "\n");
            lno = szNg.IndexOf("■チェック図面", 0);
            if ((lno < 0))
            {
                // センチネル無し
                return;
            }

            // センチネル分割
            string[] szLines = szNg.Split(new string[] { "\n" }, StringSplitOptions.None);
            int gn = 1;

            if (this.dgSuv.Rows.Count > 0)
            {
                gn = int.Parse(this.dgSuv.Rows[this.dgSuv.Rows.Count - 1].Cells["dgSuvcolNo"].Value.ToString()) + 1;
            }

            string szChkFileName = "";
            int TitleRow = -1;

            for (int i = 0; i < szLines.Length; i++)
            {
                lno = szLines[i].IndexOf("■チェック図面", 0);
                if (lno >= 0)
                {
                    szChkFileName = szLines[i];
                    // Only the exact prefix "■チェック図面" followed by a tab is removed. A marker
                    // followed by spaces keeps the marker in the file name.
                    szChkFileName = szChkFileName.Replace("■チェック図面\t", "");
                    TitleRow = i;
                    break;
                }
            }

            // If no line held the marker, TitleRow stays -1 and the loop would start at 0. The
            // earlier IndexOf check on the whole text makes that case return first.
            for (int i = TitleRow + 1; i < szLines.Length; i++)
            {
                if (szLines[i] == "--------------------------------------------------------------")
                {
                    continue;
                }

                string szErrMes = szLines[i];
                szErrMes = szErrMes.Replace("\t", "　");
                // Blank lines, including ones left after tab conversion, add no row.
                if (szErrMes == "")
                    continue;

                rowno = dgSuv.Rows.Add();
                dgSuv.Rows[rowno].Cells["dgSuvcolNo"].Value = gn;
                dgSuv.Rows[rowno].Cells["dgSuvcolFilename"].Value = szChkFileName;
                dgSuv.Rows[rowno].Cells["dgSuvcolMessage"].Value = szErrMes;
            }
        }

        /// <summary>
        /// Rebuilds PrintDataPdf.xml one section at a time in the order of szNgMode, then runs
        /// GvErrPdf.exe on it. The first exception stops the remaining sections and is reported,
        /// but the external program is still started on whatever was saved.
        /// </summary>
        private void CreateErrorLogPdfData()
        {
            //-----------------------------------------------------------------------------

            string szErrPdfExe = Path.Combine(Application.StartupPath, "GvErrPdf.exe");
            string szPrintData = Path.Combine(Application.StartupPath, "PrintDataPdf.xml");

            XmlDocument xDoc = new XmlDocument();
            XmlNode xN = null;
            XmlNode findNode = null;

            //xmlファイル作成
            string chkAction = "";

            int tcnt = 0;
            string szTemp = "";
            string szErrMessage = "";
            // Each name selects a grid through getObjDg and the matching FrontPage or Table node
            // in the template. "Head…" names fill FrontPage records, and the rest fill Table/Data
            // records.
            string[] szNgMode = { "HeadTitle"
                                ,"HeadYoryo"
                                ,"HeadErrorCount"
                                ,"HeadMediaNum"
                                ,"HeadSeikaSize"
                                ,"HeadErrEtc"
                                ,"Index"
                                ,"MapPosView"
                                ,"File"
                                ,"Xml"
                                ,"Pdf"
                                ,"Cad"
                                ,"Suv"
                                ,"Icon"
                                ,"Date"
                                ,"DateP"
                                ,"Sum"
                                };
            for (int iCnt = 0; iCnt < szNgMode.Length; iCnt++)
            {
                tcnt = iCnt;

                try
                {
                    if (szNgMode[iCnt] == "Icon")
                    {
                        System.Diagnostics.Debug.Print("Debug Icon Data i=" + iCnt.ToString());
                    }

                    chkAction = "1";

                    // The file is reloaded at the start of every section, so each section works on
                    // what the previous one saved. Any section that does not save loses its
                    // in-memory edits.
                    xDoc.Load(szPrintData);

                    // chkAction records the current stage and is shown in the error message, so a
                    // failure can be placed within the section.
                    chkAction = "2";

                    DataGridView dgview = getObjDg(szNgMode[iCnt]);

                    if (dgview == null)
                        continue;

                    int ColCnt = dgview.ColumnCount;

                    szTemp = "";
                    chkAction = "3";

                    //タイトル事項
                    if (szNgMode[iCnt] == "HeadTitle")
                    {
                        // 工事名称
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='" + szNgMode[iCnt] + "']/FPRec[@ID='HeadSeikaName']");
                        if (xN != null)
                        {
                            XmlNode x = xN.SelectSingleNode("FPCol[@Type='DATA']");

                            // Rows 0 to 3 of dgSeikaTitle map by position to name, number,
                            // application and version.
                            x.InnerText = dgview.Rows[0].Cells[1].Value.ToString();
                            xDoc.Save(szPrintData);
                        }
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='" + szNgMode[iCnt] + "']/FPRec[@ID='HeadSeikaNumber']");
                        if (xN != null)
                        {
                            XmlNode x = xN.SelectSingleNode("FPCol[@Type='DATA']");

                            x.InnerText = dgview.Rows[1].Cells[1].Value.ToString();
                            xDoc.Save(szPrintData);
                        }
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='" + szNgMode[iCnt] + "']/FPRec[@ID='HeadAppName']");
                        if (xN != null)
                        {
                            XmlNode x = xN.SelectSingleNode("FPCol[@Type='DATA']");

                            x.InnerText = dgview.Rows[2].Cells[1].Value.ToString();
                            xDoc.Save(szPrintData);
                        }
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='" + szNgMode[iCnt] + "']/FPRec[@ID='HeadAppVersion']");
                        if (xN != null)
                        {
                            XmlNode x = xN.SelectSingleNode("FPCol[@Type='DATA']");

                            x.InnerText = dgview.Rows[3].Cells[1].Value.ToString();
                            xDoc.Save(szPrintData);
                        }
                        continue;
                    }

                    chkAction = "4";
                    //適用要領
                    if (szNgMode[iCnt] == "HeadYoryo")
                    {
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadYoryo']");
                        if (xN != null)
                        {
                            // Old COLDATA columns are removed first, so repeated exports replace
                            // the list instead of adding to it.
                            RemoveRecordColData(xN, "FPCol[@Type='COLDATA']");
                            for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                            {
                                XmlNode xmlCol = xDoc.CreateElement("FPCol");

                                XmlAttribute newAttr = xDoc.CreateAttribute("Type");
                                newAttr.InnerText = "COLDATA";
                                xmlCol.Attributes.Append(newAttr);

                                xmlCol.InnerText = dgview.Rows[rowcn].Cells[0].Value.ToString();

                                xN.AppendChild(xmlCol);
                                xDoc.Save(szPrintData);

                            }
                        }
                        continue;
                    }


                    chkAction = "5";
                    //検査項目別集計
                    if (szNgMode[iCnt] == "HeadErrorCount")
                    {
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadErrorCount']");
                        if (xN != null)
                        {
                            RemoveRecordColData(xN, "FPCol[@Type='COLDATA']");

                            xDoc.Save(szPrintData);

                            for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                            {
                                XmlNode xmlCol = xDoc.CreateElement("FPCol");

                                XmlAttribute newAttr = xDoc.CreateAttribute("Type");
                                newAttr.InnerText = "COLDATA";
                                xmlCol.Attributes.Append(newAttr);

                                // Each counter row becomes "name,errors,cautions", for example
                                // "PDFチェック,3,1".
                                xmlCol.InnerText
                                    = dgview.Rows[rowcn].Cells["colIndexInfoName"].Value.ToString()
                                    + ","
                                    + dgview.Rows[rowcn].Cells["colIndexInfoErrCnt"].Value.ToString() + ","
                                    + dgview.Rows[rowcn].Cells["colIndexInfoWarCnt"].Value.ToString();

                                xN.AppendChild(xmlCol);
                                xDoc.Save(szPrintData);
                            }
                        }
                        continue;
                    }

                    chkAction = "6";
                    //メディア枚数
                    if (szNgMode[iCnt] == "HeadMediaNum")
                    {
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadMediaNum']");
                        // Old DATA columns are replaced by one per dgMediaNum row. An empty grid
                        // leaves the record without any DATA column.
                        RemoveRecordColData(xN, "FPCol[@Type='DATA']");


                        for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                        {
                            XmlNode xmlCol = xDoc.CreateElement("FPCol");

                            XmlAttribute newAttr = xDoc.CreateAttribute("Type");
                            newAttr.InnerText = "DATA";
                            xmlCol.Attributes.Append(newAttr);

                            xmlCol.InnerText = dgview.Rows[rowcn].Cells["colMediaNum"].Value.ToString();

                            xN.AppendChild(xmlCol);
                            xDoc.Save(szPrintData);

                        }
                        continue;
                    }
                    chkAction = "6a";
                    //成果品サイズ
                    if (szNgMode[iCnt] == "HeadSeikaSize")
                    {
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadSeikaSize']");
                        RemoveRecordColData(xN, "FPCol[@Type='DATA']");


                        for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                        {
                            XmlNode xmlCol = xDoc.CreateElement("FPCol");

                            XmlAttribute newAttr = xDoc.CreateAttribute("Type");
                            newAttr.InnerText = "DATA";
                            xmlCol.Attributes.Append(newAttr);

                            xmlCol.InnerText = dgview.Rows[rowcn].Cells["colSeikaSize"].Value.ToString();

                            xN.AppendChild(xmlCol);
                            xDoc.Save(szPrintData);

                        }
                        continue;
                    }
                    chkAction = "7";
                    //備考
                    if (szNgMode[iCnt] == "HeadErrEtc")
                    {
                        xN = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadErrorEtc']");
                        RemoveRecordColData(xN, "FPCol[@Type='COLDATA']");
                        // An empty notes grid still gets one blank COLDATA column, so the record
                        // always has a cell.
                        if (dgview.Rows.Count == 0)
                        {
                            XmlNode xmlCol = xDoc.CreateElement("FPCol");

                            XmlAttribute newAttr = xDoc.CreateAttribute("Type");
                            newAttr.InnerText = "COLDATA";
                            xmlCol.Attributes.Append(newAttr);

                            xmlCol.InnerText = "";

                            xN.AppendChild(xmlCol);
                            xDoc.Save(szPrintData);

                            continue;
                        }

                        for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                        {
                            string szErrEtc = dgview.Rows[rowcn].Cells["colErrEtc"].Value.ToString();
                            // Literal backslash-n sequences in a note become real line breaks in
                            // the exported cell.
                            szErrEtc = szErrEtc.Replace("\\n", "\r\n");

                            XmlNode xmlCol = xDoc.CreateElement("FPCol");

                            XmlAttribute newAttr = xDoc.CreateAttribute("Type");
                            newAttr.InnerText = "COLDATA";
                            xmlCol.Attributes.Append(newAttr);

                            xmlCol.InnerText = szErrEtc;

                            xN.AppendChild(xmlCol);
                            xDoc.Save(szPrintData);

                        }
                        continue;
                    }
                    chkAction = "8";

                    if (szNgMode[iCnt] == "Date")
                    {
                        xN = xDoc.SelectSingleNode("//Table[@ID='" + szNgMode[iCnt] + "']");
                        // The Date table subtitle comes from the D170010 message, or is "" when
                        // the log had none.
                        xN.Attributes["SubTitle"].InnerText = this.gLogTableSubTitle[4];
                        xDoc.Save(szPrintData);
                    }
                    chkAction = "9";

                    xN = xDoc.SelectSingleNode("//Table[@ID='" + szNgMode[iCnt] + "']" + "/Data");

                    // Every table section is emptied of previous Rec rows before new rows are
                    // added, so a second export from the PDF menu does not duplicate them.
                    RemoveRecordColData(xN, "Rec");//先の出力をクリア

                    chkAction = "10";
                    if (chkPrintMode(szNgMode[iCnt]) == false)
                    {
                        //NoDataのときの出力
                        //出力エラー種別項目だけになる
                        xDoc.Save(szPrintData);
                        continue;
                    }

                    // Only the error-category tables get the placeholder rows below. Sum, Index
                    // and MapPosView are exported as they are, even when empty.
                    string[] chklist = { "File", "Xml", "Pdf", "Cad", "Suv", "Icon", "Date", "DateP" };

                    chkAction = "11";
                    int pos1 = System.Array.IndexOf(chklist, szNgMode[iCnt]);
                    if ((dgview.Rows.Count == 0) && (pos1 != -1))
                    {
                        chkAction = "111";

                        // If ErrChk marks the category as unselected, the table stays empty.
                        if (ErrOutputMode(szNgMode[iCnt].ToUpper()) == false)
                        {
                            xDoc.Save(szPrintData);
                            continue;
                        }

                        // データ件数０件チェック
                        if (ErrRealOutputMode(szNgMode[iCnt].ToUpper()) == false)
                        {
                            szTemp = "";

                            // One field is produced per visible column, and hidden columns add
                            // nothing, so the row has as many Col elements as the grid shows.
                            for (int colcn = 0; colcn < ColCnt; colcn++)
                            {
                                if (dgview.Columns[colcn].Visible == true)
                                {
                                    if (szTemp != "")
                                        szTemp = szTemp + "####SEPT####";

                                    if (colcn == 0)
                                        szTemp = szTemp + "1";

                                    if (dgview.Columns[colcn].Name.IndexOf("colMessage") != -1)
                                        szTemp = szTemp + ErrOutputModeMsg(szNgMode[iCnt].ToUpper());
                                }
                            }

                            findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);
                            xN.AppendChild(findNode);
                        }
                        else
                        {
                            string MsgKey = "";
                            // Maps the section to its dgErrorCounter row name. Cad and Suv share
                            // the CAD row, and Date and DateP share the date row.
                            if (szNgMode[iCnt].ToUpper() == "FILE") MsgKey = "ファイル構成チェック";
                            else if (szNgMode[iCnt].ToUpper() == "XML") MsgKey = "XML構成チェック";
                            else if (szNgMode[iCnt].ToUpper() == "PDF") MsgKey = "PDFチェック";
                            else if (szNgMode[iCnt].ToUpper() == "CAD" || szNgMode[iCnt].ToUpper() == "SUV") MsgKey = "CADチェック";
                            else if (szNgMode[iCnt].ToUpper() == "ICON") MsgKey = "ICONチェック";
                            else if (szNgMode[iCnt].ToUpper() == "DATE" || szNgMode[iCnt].ToUpper() == "DATEP") MsgKey = "日付チェック";

                            // These continue statements skip the save at the end of the loop, so
                            // the cleared Data node is not written back and the file keeps its
                            // previous rows for this section.
                            if (MsgKey == "")
                                continue;

                            int ErrorCountRow = -1;
                            for (int i = 0; i < dgErrorCounter.Rows.Count; i++)
                            {
                                if (dgErrorCounter.Rows[i].Cells[0].Value.ToString() == MsgKey)
                                {
                                    ErrorCountRow = i;
                                    break;
                                }
                            }
                            if (ErrorCountRow == -1)
                                continue;
                            // "エラーはありません" is written only when the counter shows zero errors. A
                            // non-zero count with an empty grid, for example when every record was
                            // excluded, leaves the table empty.
                            if (int.Parse(dgErrorCounter.Rows[ErrorCountRow].Cells[1].Value.ToString()) == 0)
                            {
                                szTemp = "";

                                for (int colcn = 0; colcn < ColCnt; colcn++)
                                {
                                    if (dgview.Columns[colcn].Visible == true)
                                    {
                                        if (szTemp != "")
                                            szTemp = szTemp + "####SEPT####";

                                        if (colcn == 0)
                                            szTemp = szTemp + "1";

                                        if (dgview.Columns[colcn].Name.IndexOf("colMessage") != -1)
                                            szTemp = szTemp + "エラーはありません";
                                    }
                                }

                                findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);
                                xN.AppendChild(findNode);
                            }

                        }

                    }
                    else
                    {
                        chkAction = "12";

                        if (szNgMode[iCnt] == "Sum")
                        {
                            // 成果品集計の場合は特別
                            bool chkMode = false;
                            string TantouNumSyosai = "";

                            for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                            {
                                if (dgview.Rows[rowcn].Cells["dgSumcolFolder"].Value.ToString() == "メディア")
                                {
                                    TantouNumSyosai = dgview.Rows[rowcn].Cells["dgSumcolFileNum"].Value.ToString();
                                    continue;
                                }
                                if (TantouNumSyosai == "")
                                    continue;

                                // Each Rec has three columns: the media value, the folder name and
                                // the file count. RowSpan and ChildRowSpan mark where the first
                                // column starts or continues a merged cell.
                                szTemp = TantouNumSyosai + "####SEPT####"
                                    + dgview.Rows[rowcn].Cells["dgSumcolFolder"].Value.ToString() + "####SEPT####"
                                    + dgview.Rows[rowcn].Cells["dgSumcolFileNum"].Value.ToString();

                                findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);

                                // The "ルートと規定フォルダ以外" row opens a merged group and turns on
                                // chkMode, which lets the plain folder rows that follow be
                                // exported. Plain folder rows before it are dropped.
                                if (dgview.Rows[rowcn].Cells["dgSumcolFolder"].Value.ToString() == "ルートと規定フォルダ以外")
                                {
                                    chkMode = true;
                                    XmlAttribute attr = xDoc.CreateAttribute("RowSpan");
                                    attr.InnerText = "true";
                                    findNode.ChildNodes[0].Attributes.Append(attr);
                                    xN.AppendChild(findNode);
                                }
                                else if (dgview.Rows[rowcn].Cells["dgSumcolFolder"].Value.ToString().IndexOf("枚目 合計") >= 0)
                                {
                                    XmlAttribute attr = xDoc.CreateAttribute("ChildRowSpan");
                                    attr.InnerText = "true";
                                    findNode.ChildNodes[0].Attributes.Append(attr);

                                    XmlAttribute attr2 = xDoc.CreateAttribute("FontStyle");
                                    attr2.InnerText = "bold";
                                    findNode.ChildNodes[0].Attributes.Append(attr);

                                    findNode.ChildNodes[1].Attributes.Append(attr2);

                                    xN.AppendChild(findNode);
                                }
                                else if (dgview.Rows[rowcn].Cells["dgSumcolFolder"].Value.ToString() == "総ファイル数 合計")
                                {
                                    szTemp = dgview.Rows[rowcn].Cells["dgSumcolFolder"].Value.ToString() + "####SEPT####"
                                    + "####SEPT####"
                                    + dgview.Rows[rowcn].Cells["dgSumcolFileNum"].Value.ToString();

                                    findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);
                                    XmlAttribute attr2 = xDoc.CreateAttribute("ColSpan");
                                    attr2.InnerText = "2";

                                    findNode.ChildNodes[0].Attributes.Append(attr2);

                                    XmlAttribute attr = xDoc.CreateAttribute("FontStyle");
                                    attr.InnerText = "bold";
                                    findNode.ChildNodes[0].Attributes.Append(attr2);
                                    findNode.ChildNodes[0].Attributes.Append(attr);

                                    xN.AppendChild(findNode);
                                }
                                else
                                {
                                    if (chkMode)
                                    {
                                        XmlAttribute attr = xDoc.CreateAttribute("ChildRowSpan");
                                        attr.InnerText = "true";
                                        findNode.ChildNodes[0].Attributes.Append(attr);
                                        xN.AppendChild(findNode);
                                    }
                                }
                            }
                        }
                        else if (szNgMode[iCnt] == "Cad")
                        {
                            //CADチェックの場合は結果が複数行に跨る

                            chkAction = "13";
                            // Groups rows on the No set by setCadDataErrorSecter. For a group of
                            // three lines, the first row's No column gets RowSpan and the next two
                            // get ChildRowSpan.
                            string nowerrno = "";
                            for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                            {
                                szTemp = dgview.Rows[rowcn].Cells["dg4colNo"].Value.ToString() + "####SEPT####"
                                    + dgview.Rows[rowcn].Cells["dg4colMessage"].Value.ToString();

                                findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);
                                if (nowerrno != dgview.Rows[rowcn].Cells["dg4colNo"].Value.ToString())
                                {
                                    nowerrno = dgview.Rows[rowcn].Cells["dg4colNo"].Value.ToString();

                                    XmlAttribute attr = xDoc.CreateAttribute("RowSpan");
                                    attr.InnerText = "true";
                                    findNode.ChildNodes[0].Attributes.Append(attr);

                                    xN.AppendChild(findNode);
                                }
                                else
                                {
                                    XmlAttribute attr = xDoc.CreateAttribute("ChildRowSpan");
                                    attr.InnerText = "true";
                                    findNode.ChildNodes[0].Attributes.Append(attr);

                                    xN.AppendChild(findNode);
                                }
                            }
                        }
                        else if (szNgMode[iCnt] == "Suv")
                        {
                            //CADチェック簡易版の場合は結果が複数行に跨る

                            chkAction = "14";
                            // Works like the Cad branch, but both the No and the drawing name
                            // columns carry RowSpan or ChildRowSpan, so both merge over a group's
                            // message lines.
                            string nowerrno = "";
                            for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                            {
                                szTemp = dgview.Rows[rowcn].Cells["dgSuvcolNo"].Value.ToString() + "####SEPT####"
                                    + dgview.Rows[rowcn].Cells["dgSuvcolFilename"].Value.ToString() + "####SEPT####"
                                    + dgview.Rows[rowcn].Cells["dgSuvcolMessage"].Value.ToString();
                                findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);
                                if (nowerrno != dgview.Rows[rowcn].Cells["dgSuvcolNo"].Value.ToString())
                                {
                                    nowerrno = dgview.Rows[rowcn].Cells["dgSuvcolNo"].Value.ToString();

                                    XmlAttribute attr = xDoc.CreateAttribute("RowSpan");
                                    attr.InnerText = "true";
                                    XmlAttribute attr2 = xDoc.CreateAttribute("RowSpan");
                                    attr2.InnerText = "true";

                                    findNode.ChildNodes[0].Attributes.Append(attr);
                                    findNode.ChildNodes[1].Attributes.Append(attr2);

                                    xN.AppendChild(findNode);
                                }
                                else
                                {
                                    XmlAttribute attr = xDoc.CreateAttribute("ChildRowSpan");
                                    attr.InnerText = "true";
                                    XmlAttribute attr2 = xDoc.CreateAttribute("ChildRowSpan");
                                    attr2.InnerText = "true";

                                    findNode.ChildNodes[0].Attributes.Append(attr);
                                    findNode.ChildNodes[1].Attributes.Append(attr2);

                                    xN.AppendChild(findNode);
                                }
                            }
                        }
                        else
                        {
                            chkAction = "15";

                            //その他の場合
                            for (int rowcn = 0; rowcn < dgview.Rows.Count; rowcn++)
                            {
                                szTemp = "";

                                for (int colcn = 0; colcn < ColCnt; colcn++)
                                {
                                    chkAction = "2:tcnt=" + iCnt.ToString()
                                                         + " dcnt:" + rowcn.ToString()
                                                         + " ccnt:" + colcn.ToString();
                                    // Hidden cells such as the error number and the media columns
                                    // are left out. A null cell value contributes "" through the
                                    // null-conditional call.
                                    if (dgview.Rows[rowcn].Cells[colcn].Visible == true)
                                    {
                                        if (szTemp != "")
                                            szTemp = szTemp + "####SEPT####";

                                        szTemp = szTemp + dgview.Rows[rowcn].Cells[colcn].Value?.ToString();
                                    }
                                }

                                findNode = this.SetRecordColData(xDoc, "Rec", "Col", szTemp, 0);
                                xN.AppendChild(findNode);
                            }
                        }
                    }

                    // This save is reached only when the section did not leave through a continue
                    // statement.
                    xDoc.Save(szPrintData);
                }
                catch (Exception ex)
                {
                    System.Diagnostics.Debug.Print("Error on CreateErrorLogPdfData: [" + szNgMode[iCnt] + "] tcnt[" + iCnt.ToString() + "] debug[" + chkAction + "]");
                    szErrMessage = ex.Message;
                    // break stops all sections after the failing one. Those already saved stay in
                    // the file.
                    break;
                }
            }

            if (szErrMessage != "")
            {
                // tcnt holds the index of the failing section, so the message names it together
                // with the last recorded stage.
                System.Windows.Forms.MessageBox.Show("Error on CreateErrorLogPdfData:"
                    + "[" + szNgMode[tcnt] + "] tcnt[" + tcnt.ToString() + "] debug[" + chkAction + "]"
                    + ":" + szErrMessage);
            }

            // GvErrPdf.exe is started from the program folder with no arguments, and the UI thread
            // waits until it exits.
            var p = System.Diagnostics.Process.Start(szErrPdfExe);
            p.WaitForExit();
            p.Close();
        }

        /// <summary>
        /// Writes the check date, the output folder and the PDF name into PrintDataPdf.xml, and the
        /// full PDF path into GvPdfViewIni.xml. Each file has its own try block, so a failure on
        /// one still lets the other be written.
        /// </summary>
        private void CreateErrorLogPdfDataInformation()
        {
            //-------------------------------
            // Part1出力
            string szPrintData = Path.Combine(Application.StartupPath, "PrintDataPdf.xml");

            XmlDocument xDoc = new XmlDocument();
            XmlNode xN = null;

            try
            {
                xDoc.Load(szPrintData);

                //検査日
                xN = xDoc.SelectSingleNode("//HeadDate/HeadDateValue");
                if (xN != null)
                {
                    xN.InnerText = this.gCheckDateTime;
                }
                // The file is saved after each value, even when the node was not found, so an
                // earlier change is kept if a later step fails.
                xDoc.Save(szPrintData);

                //出力フォルダ
                xN = xDoc.SelectSingleNode("//DocumentFolder");
                if (xN != null)
                {
                    xN.InnerText = Path.Combine(gLogFileRoot, gLogFileRootSub);
                }
                xDoc.Save(szPrintData);

                //出力PDFファイル
                xN = xDoc.SelectSingleNode("//DocumentName");
                if (xN != null)
                {
                    xN.InnerText = gLogFilePdfName;
                }
                xDoc.Save(szPrintData);

            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("Error on CreateErrorLogPdfDataInformation GvErrPdf:" + ex.Message);
            }

            //-------------------------------
            // Part2出力
            string szViewPdfIni = Path.Combine(Application.StartupPath, "GvPdfViewIni.xml");

            XmlDocument xDoc2 = new XmlDocument();
            XmlNode xN2 = null;

            try
            {
                xDoc2.Load(szViewPdfIni);

                xN2 = xDoc2.SelectSingleNode("//Pdf");
                if (xN2 != null)
                {
                    // The viewer settings receive <root>\<sub>\<pdf name>, the same path
                    // toolMenuPdfView_Click passes on the command line.
                    xN2.InnerText = Path.Combine(
                        Path.Combine(gLogFileRoot, gLogFileRootSub), gLogFilePdfName);
                }
                xDoc2.Save(szViewPdfIni);
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show("Error on CreateErrorLogPdfDataInformation PdfView:" + ex.Message);
            }

        }

        private void toolMenuXmlPrint_Click(object sender, EventArgs e)
        {
        }

        // dg選択
        private DataGridView getObjDg(string szObjName)
        {
            DataGridView dgObj;
            // Section names match case-sensitively against the entries of szNgMode. A name without
            // a case returns null, and CreateErrorLogPdfData skips that section.
            switch (szObjName)
            {
                case "File":
                    dgObj = dgFile;
                    break;
                case "Xml":
                    dgObj = dgXml;
                    break;
                case "Pdf":
                    dgObj = dgPdf;
                    break;
                case "Cad":
                    dgObj = dgCad;
                    break;
                case "Suv":
                    dgObj = dgSuv;
                    break;
                case "Date":
                    dgObj = dgDate;
                    break;
                case "DateP":
                    dgObj = dgDateP;
                    break;
                case "Sum":
                    dgObj = dgSum;
                    break;

                case "HeadTitle":
                    dgObj = dgSeikaTitle;
                    break;
                case "HeadYoryo":
                    dgObj = this.dgYoryo;
                    break;
                case "HeadErrorCount":
                    dgObj = this.dgErrorCounter;
                    break;
                case "HeadMediaNum":
                    dgObj = this.dgMediaNum;
                    break;

                case "HeadErrEtc":
                    dgObj = this.dgErrEtc;
                    break;
                case "Index":
                    dgObj = this.dgIndexInfo;
                    break;
                case "MapPosView":
                    dgObj = this.dgMapPosView;
                    break;
                case "Icon":
                    dgObj = dgIcon;
                    break;
                case "HeadSeikaSize":
                    dgObj = dgSeikaSize;
                    break;
                default:
                    dgObj = null;
                    break;
            }

            return dgObj;
        }

        private void RemoveRecordColData(System.Xml.XmlNode xNode, string RootTagName)
        {

            XmlNodeList Nodes = null;
            XmlNode DelNode = null;  // データ記載行

            // RootTagName is an XPath relative to xNode. RemoveChild only accepts direct children,
            // so the expression must select children such as "Rec" or "FPCol[@Type='DATA']".
            Nodes = xNode.SelectNodes(RootTagName);

            // Nodes are deleted from last to first, so removing one does not shift the positions
            // still to be visited.
            for (int i = Nodes.Count - 1; 0 <= i; i--)
            {
                DelNode = Nodes[i];
                xNode.RemoveChild(DelNode);
            }
        }

        private XmlNode SetRecordColData(
            System.Xml.XmlDocument xDoc
            ,string RootTagName
            ,string TagName
            ,string valuedatalist
            ,int htmltagmode)
        {
            // Builds one element per separator-delimited field. For example, "1####SEPT####msg"
            // gives <Rec><Col>1</Col><Col>msg</Col></Rec>, and an empty string gives one empty
            // Col.
            string[] szValueList = valuedatalist.Split(new string[]{"####SEPT####"},StringSplitOptions.None);
            XmlNode xRootTag = null;
            XmlNode[] xTag = new XmlNode[1];
            try
            {
                xRootTag = xDoc.CreateElement(RootTagName);
                Array.Resize(ref xTag,szValueList.Length);
                for (int value_No = 0; value_No < szValueList.Length; value_No++)
                {
                    string value = szValueList[value_No];
                    // Mode 1 turns CRLF into "<br />". Every call in this file passes 0, which
                    // turns literal backslash-n sequences into CRLF.
                    if (htmltagmode == 1)
                        value = value.Replace("\r\n", "<br />");
                    else
                        value = value.Replace("\\n", "\r\n");
                    xTag[value_No] = xDoc.CreateElement(TagName);
                    xTag[value_No].InnerText = value;
                    xRootTag.AppendChild(xTag[value_No]);
                }
            }catch (Exception ex)
            {
                
                // On failure the error goes only to the debug output and null is returned to the
                // caller.
                Debug.Print(ex.Message);
                xTag = null;
                xRootTag = null;
            }


            return xRootTag;
        }

        private void toolMenuPrintPreview_Click(object sender, EventArgs e)
        {
            // Opens the preview dialog for whatever document the browser control currently holds.
            webBrowser1.ShowPrintPreviewDialog();
        }

        private void toolMenuPrinting_Click(object sender, EventArgs e)
        {
            webBrowser1.ShowPrintDialog();
        }

        private void toolMenuPdfView_Click(object sender, EventArgs e)
        {
            string szErrPdfExe = Path.Combine(Application.StartupPath, "GvErrPdf.exe");
            string szPdfView = Path.Combine(Application.StartupPath, "GvPdfView.exe");

            // Regenerates both XML files and the PDF before viewing; CreateErrorLogPdfData itself
            // waits for GvErrPdf.exe, so the PDF is complete when the viewer starts.
            CreateErrorLogPdfDataInformation();
            CreateErrorLogPdfData();

            ProcessStartInfo psi = new ProcessStartInfo(szPdfView);
            // The path is wrapped in quotes so that folders with spaces reach GvPdfView.exe as one
            // argument.
            psi.Arguments = "\"" + Path.Combine(Path.Combine(gLogFileRoot, gLogFileRootSub), gLogFilePdfName) + "\"";
            Process p = System.Diagnostics.Process.Start(psi);
            p.WaitForExit();
            p.Close();
            p.Dispose();
        }

        private void toolMenuProp_Click(object sender, EventArgs e)
        {
            Form f = new frmProp();
            f.ShowDialog(this);
            f.Dispose();

            // Settings are re-read after the dialog closes, but the grids are not rebuilt. A
            // changed threshold or exclusion list shows only after a restart, while section
            // switches take effect on the next PDF export. The return value is ignored, so a
            // failed reload can leave fields partly updated.
            initLoad();
        }

        private bool getXmlValueBool(XmlDocument xDoc, string tagName, bool defaultValue)
        {
            XmlNode xNode = null;
            xNode = xDoc.SelectSingleNode(tagName);
            if (xNode == null)
            {
                return defaultValue;
            }

            // Any text other than "false" in any case, including empty text, counts as true.
            if (xNode.InnerText.ToUpper() == "FALSE")
            {
                return false;
            }

            return true;
        }

        private bool chkPrintMode(string UsePrintName)
        {
            bool PrintMode = true;

            // Matches "Use" + name against szPrintTag; names with no tag, such as Suv, Icon, Index
            // and MapPosView, are always printed. For example, "DateP" matches "UseDateP" at index
            // 5.
            for (int i = 0; i < szPrintTag.Length; i++)
            {
                if (szPrintTag[i] == "Use" + UsePrintName)
                {
                    PrintMode = this.bPrintSection[i];
                }
            }

            return PrintMode;
        }

        private void toolMenuViewDetail_Click(object sender, EventArgs e)
        {
            // Checking the item hides every page except indexes 7, 8 and 9, and unchecking shows
            // them again. Pages 7 and 8, hidden by the constructor, are never touched, and page 9
            // always stays visible.
            if (toolMenuViewDetail.Checked == true)
            {
                toolMenuViewDetail.Checked = false;
                for (int tno = 0; tno < 11; tno++)
                {
                    if ((tno != 9) && (tno != 7) && (tno != 8))
                        _tabPageManager.ChangeTabPageVisible(tno, true);
                }
            }
            else
            {
                toolMenuViewDetail.Checked = true;
                for (int tno = 0; tno < 11; tno++)
                {
                    if ((tno != 9) && (tno != 7) && (tno != 8))
                        _tabPageManager.ChangeTabPageVisible(tno, false);
                }
            }
        }

        private void Form1_Load(object sender, EventArgs e)
        {

        }

        private bool ErrOutputMode(string mode)
        {
            // チェック対象の情報が無い場合は全て出力する
            if (ErrChk.Count == 0)
            {
                return true;
            }

            // mode may list several keys separated by commas. An ErrChk entry counts when its mode
            // equals any of them.
            string[] arr = mode.Split(new string[] { "," }, StringSplitOptions.None);
            int errCount = 0;
            int checkedcnt = 0;

            for (int chkcnt = 0; chkcnt < ErrChk.Count; chkcnt++)
            {
                for (int nodecnt = 0; nodecnt < arr.Length; nodecnt++)
                {
                    if (ErrChk[chkcnt].mode == arr[nodecnt])
                    {
                        errCount++;
                        //Checkがonならフラグを上昇
                        if (ErrChk[chkcnt].envcheck == 1)
                        {
                            checkedcnt++;
                        }
                    }
                }
            }
            // With no entries for the mode, output is allowed. With entries, one envcheck of 1 is
            // enough. For "DATE,DATEP" with DATE at 0 and DATEP at 1, errCount is 2, checkedcnt is
            // 1, and the result is true.
            if (errCount == 0)
            {
                return true;
            }
            else if (errCount > 0 && checkedcnt > 0)
            {
                return true;
            }
            else if (errCount > 0 && checkedcnt == 0)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Same counting as ErrOutputMode, but it tests setcheck. The PDF export uses it to choose
        /// between the ErrOutputModeMsg text and the no-errors row for an empty category.
        /// </summary>
        private bool ErrRealOutputMode(string mode)
        {
            // チェック対象の情報が無い場合は全て出力する
            if (ErrChk.Count == 0)
            {
                return true;
            }

            string[] arr = mode.Split(new string[] { "," }, StringSplitOptions.None);
            int errCount = 0;
            int checkedcnt = 0;

            for (int chkcnt = 0; chkcnt < ErrChk.Count; chkcnt++)
            {
                for (int nodecnt = 0; nodecnt < arr.Length; nodecnt++)
                {
                    if (ErrChk[chkcnt].mode == arr[nodecnt])
                    {
                        errCount++;
                        //Checkがonならフラグを上昇
                        if (ErrChk[chkcnt].setcheck == 1)
                        {
                            checkedcnt++;
                        }
                    }
                }
            }
            if (errCount == 0)
            {
                return true;
            }
            else if (errCount > 0 && checkedcnt > 0)
            {
                return true;
            }
            else if (errCount > 0 && checkedcnt == 0)
            {
                return false;
            }

            return true;
        }

        private string ErrOutputModeMsg(string mode)
        {
            // チェック対象の情報が無い場合はメッセージ無し
            if (ErrChk.Count == 0)
            {
                return "";
            }
            // Compares the whole mode string, without splitting on commas, and returns the msg of
            // the first exact match, or "" when no entry has that mode.
            for (int chkcnt = 0; chkcnt < ErrChk.Count; chkcnt++)
            {
                if (ErrChk[chkcnt].mode == mode)
                {
                    return ErrChk[chkcnt].msg;
                }
            }

            return "";
        }
    }
}
