/*
 * Shows the results of a deliverable check: it reads a settings XML, a comma-separated .LOG and an
 * .RTF summary, and spreads them over the form's grids. It then writes those grids into
 * PrintDataPdf.xml and runs GvErrPdf.exe to build a PDF report. The constructor fixes the order:
 * settings, log records, title grid, log routing (which also fills ErrChk), RTF summary (which
 * reads ErrChk), index data, then the two PDF-data writers. ErrChk, gCheckDateTime and
 * gLogTableSubTitle carry state from the log and RTF readers into the PDF writers, so those
 * writers must run last. Menu handlers reload settings, regenerate and open the PDF, or toggle
 * which tab pages show.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text;
using System.Windows.Forms;
using System.Xml;
using Microsoft.VisualBasic.FileIO;
using GvLogPg;

namespace WindowsFormsApp1 {
  public partial class Form1 : Form {
    /// <summary>
    /// Flags built from each D172001 record's message in setLogToGridView. ErrOutputMode,
    /// ErrRealOutputMode and ErrOutputModeMsg read them, and an empty list makes the first two
    /// return true.
    /// </summary>
    public List<ErrCheckFlag> ErrChk = new List<ErrCheckFlag>();

    /// <summary>
    /// Created in the constructor over tabControl1; hides and shows tab pages by index.
    /// </summary>
    private TabPageManager _tabPageManager = null;

    /// <summary>
    /// Parallel to szPrintTag: entry i holds the setting named by szPrintTag[i] and starts as true.
    /// Both arrays hold seven entries in the same order, so a new section must be added to both.
    /// </summary>
    public bool[] bPrintSection = new bool[] { true, true, true, true, true, true, true };
    public string[] szPrintTag = new string[] { "UseFile", "UseXml", "UsePdf", "UseCad", "UseDate", "UseDateP", "UseSum" };

    /// <summary>
    /// Settings file beside the executable; initLoad fails when it is absent.
    /// </summary>
    public string gIniFile = Path.Combine(Application.StartupPath, "GvLogPgIni.xml");
    /// <summary>
    /// Folder holding the .LOG, the .RTF and DATA\INDEX*.XML; initLoad fails if this setting is
    /// empty.
    /// </summary>
    public string gLogFileRoot = "";
    /// <summary>
    /// Subfolder of gLogFileRoot where the PDF goes; an empty value puts the PDF straight into
    /// gLogFileRoot, because Path.Combine ignores an empty second part.
    /// </summary>
    public string gLogFileRootSub = "";
    /// <summary>
    /// File name without extension: ".LOG" and ".RTF" are appended to it, and the text before its
    /// first underscore becomes the number in the title grid.
    /// </summary>
    public string gLogFileBase = "";
    public string gLogFileSeikaTitle = "";

    public string gAppTitle = "";
    public string gAppVer = "";
    /// <summary>
    /// Set from the first line of the RTF's date block by setRtfDataGridView and written into
    /// PrintDataPdf.xml; stays empty when no RTF text was read.
    /// </summary>
    public string gCheckDateTime = "";
    /// <summary>
    /// Name of the generated PDF, defaulting to PrintData.pdf when the setting is missing or empty.
    /// </summary>
    public string gLogFilePdfName = "";

    /// <summary>
    /// One entry per .LOG record, with its fields joined by the ####SEPT#### sentinel so that
    /// datasplit can restore them by position.
    /// </summary>
    public List<string> gOrgErrorLogList = new List<string>();

    /// <summary>
    /// Only index 4 is used in this class: it holds the message of a D170010 record, which is later
    /// written as the Date table's SubTitle attribute.
    /// </summary>
    public string[] gLogTableSubTitle = { "", "", "", "", "", "", "" };

    /// <summary>
    /// Error numbers to drop from the log before routing; null, the starting value, means nothing
    /// is dropped.
    /// </summary>
    public string[] szWithOutErrorNo = null;

    /// <summary>
    /// The call order below matters. setRtfDataGridView filters by ErrChk, which setLogToGridView
    /// fills. setSubDataFromIndexDataGrid reads dgIndexInfo. The PDF writers read every grid plus
    /// gCheckDateTime.
    /// </summary>
    public Form1() {
      InitializeComponent();
      TopMost = true;
      bool ret;

      //初期ロード
      ret = initLoad();
      // On failed settings the constructor returns right after asking the application to exit, so
      // no grid is filled.
      if (ret == false) {
        Application.Exit();
        return;
      }

      //各初期化
      initGridForm();

      //ログファイル読み込み
      ret = readErrorLogText(Path.Combine(gLogFileRoot,gLogFileBase + ".LOG"));
      // An unreadable .LOG ends construction the same way, before any grid is filled.
      if (ret == false) {
        Application.Exit();
        return;
      }
      //CSVファイル読込
      string rCsvData = "";
      // The same .LOG file is read a second time as raw Shift-JIS text, only to show it in
      // txtErrorCsv.
      rCsvData = readErrorLogCsv(Path.Combine(gLogFileRoot,gLogFileBase + ".LOG"));

      //RTFファイル読込
      string rRtfData = "";
      // An empty result here (missing or unreadable RTF) makes setRtfDataGridView do nothing,
      // leaving gCheckDateTime empty and the standards and counter grids blank.
      rRtfData=readErrorLogRtf(Path.Combine(gLogFileRoot, gLogFileBase + ".RTF"));

      //タブページマネージャー
      _tabPageManager = new TabPageManager(this.tabControl1);

      // toolMenuViewDetail_Click skips indexes 7 and 8, and no other call in this class shows them
      // again, so these two pages stay hidden.
      _tabPageManager.ChangeTabPageVisible(7, false);
      _tabPageManager.ChangeTabPageVisible(8, false);

      //成果品タイトル
      setSeikaTitleGridView();

      //エラーログの表示
      setLogToGridView();

      //rtfファイルの表示
      setRtfDataGridView(rRtfData);

      //INDEXファイルから基本情報データ採取
      setIndexDataGridView();

      //INDEXファイルからCAD管理リストデータ採取
      setSubDataFromIndexDataGrid();

      //PDFエラーログ情報の作成
      CreateErrorLogPdfDataInformation();

      //PDFエラーログ作成
      CreateErrorLogPdfData();

      // Reached only after GvErrPdf.exe has exited, because CreateErrorLogPdfData waits for it;
      // the form stays topmost until then.
      TopMost = false;
    }

    /// <summary>
    /// Reads the settings into the g* fields, bPrintSection and szWithOutErrorNo. Returns false if
    /// the file is missing or cannot be parsed, or if LogFileRoot or LogFileBase is empty. It is
    /// called again after the properties dialog, so any field it does not assign keeps its earlier
    /// value.
    /// </summary>
    private bool initLoad() {
      if (File.Exists(gIniFile) == false) {
        return false;
      }

      XmlDocument xDoc = new XmlDocument();
      try {
        xDoc.Load(gIniFile);
        gLogFileRoot = getXmlInnerData(xDoc, "//LogFileRoot");
        gLogFileRootSub = getXmlInnerData(xDoc, "//LogFileRootSub");
        gLogFileBase = getXmlInnerData(xDoc, "//LogFileBase");
        gLogFileSeikaTitle= getXmlInnerData(xDoc, "//LogFileSeikaTitle");
        gAppTitle= getXmlInnerData(xDoc, "//AppTitle");
        gAppVer = getXmlInnerData(xDoc, "//AppVer");

        // This check comes before the print flags and the exclusion list are read, so a failing
        // file leaves those as they were.
        if (gLogFileRoot == "" || gLogFileBase == "") {
          return false;
        }

        // A missing node keeps the current flag, so a file without Settings prints every section.
        for (int i = 0; i < szPrintTag.Length; i++) {
          bPrintSection[i] = getXmlValueBool(xDoc,"//Settings/"+ szPrintTag[i],bPrintSection[i]);
        }

        // The exclusion list may span lines. Tabs and CRLFs are removed and the rest is split on
        // commas, dropping empty pieces, so "D1,\r\n\tD2," gives D1 and D2. Spaces are kept and
        // compared as part of a number. An empty node leaves the previous list in place.
        string szWithData = getXmlInnerData(xDoc, "//WithOutErrorNo");
        if (szWithData != "") {
          szWithData = szWithData.Replace("\t", "");
          szWithData = szWithData.Replace("\r\n", "");
          szWithOutErrorNo = szWithData.Split(new string[] { "," }, StringSplitOptions.RemoveEmptyEntries);
        }

        gLogFilePdfName= getXmlInnerData(xDoc, "//LogFilePdfName");
        if (gLogFilePdfName=="") gLogFilePdfName = "PrintData.pdf";
      }
      catch (Exception ex) {
        // Any XML load or XPath error is shown, and the load counts as failed.
        MessageBox.Show(ex.Message);
        return false;
      }

      return true;
    }

    /// <summary>
    /// Returns the inner text of the first node matching the XPath, or "" when there is none, so
    /// callers cannot tell a missing setting from an empty one. An XPath error is shown and also
    /// yields "".
    /// </summary>
    private string getXmlInnerData(XmlDocument xDoc, string szPath) {
      XmlNode xNode;
      try {
        xNode = xDoc.SelectSingleNode(szPath);
        if (xNode == null) {
          return "";
        }
        else {
          return xNode.InnerText;
        }
      }
      catch (Exception ex) {
        MessageBox.Show(null, "Error on getXmlInnerData:" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information);
        return "";
      }
    }

    /// <summary>
    /// Right-aligns the number column and the second column of each result grid; the two date grids
    /// get only column 0 aligned. It needs the columns InitializeComponent created.
    /// </summary>
    private void initGridForm() {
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
    }

    /// <summary>
    /// Each non-empty CRLF-separated line of GvIndexTagList.txt becomes a row name. The line is
    /// used as "//" plus the line against the index XML, and the first match's text fills the row.
    /// A tag that is not found, or a line that is not valid XPath, gets no row; a found but empty
    /// element still gets a row holding "". setSubDataFromIndexDataGrid finds メディア総枚数 only if this
    /// list contains that exact line.
    /// </summary>
    private void setIndexDataGridView() {
      this.dgIndexInfo.Rows.Clear();

      string szIndexTagFileName = Path.Combine(Application.StartupPath, "GvIndexTagList.txt");
      if(!File.Exists(szIndexTagFileName)) {
        return;
      }

      // The tag list is read as Shift-JIS.
      System.IO.StreamReader iSR = new System.IO.StreamReader(szIndexTagFileName, System.Text.Encoding.GetEncoding("Shift-JIS"));
      string szIndexTagList = iSR.ReadToEnd();
      iSR.Close();
      string[] tIndexTagList = szIndexTagList.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);

      string szDataDir = Path.Combine(gLogFileRoot, "DATA");
      if (!Directory.Exists(szDataDir)) {
        return;
      }
      // Only the top level of DATA is searched, and the first name GetFiles returns is used.
      // GetFiles does not guarantee an order, so with several INDEX files the choice is not fixed.
      string[] szIndexFileName = Directory.GetFiles(szDataDir, "INDEX*.XML", System.IO.SearchOption.TopDirectoryOnly);
      if (szIndexFileName.Length==0) {
        return;
      }
      System.Xml.XmlDocument xDoc = new System.Xml.XmlDocument();

      int RowNo;
      try {
        xDoc.Load(szIndexFileName[0]);
        if(xDoc.HasChildNodes) {
          for(int i = 0; i < tIndexTagList.Length; i++) {
            string szGetData = getIndexTagValue(xDoc, "//" + tIndexTagList[i]);
            if (szGetData == null) {
              continue;
            }

            RowNo = dgIndexInfo.Rows.Add();
            dgIndexInfo.Rows[RowNo].Cells[0].Value = tIndexTagList[i];
            dgIndexInfo.Rows[RowNo].Cells[1].Value = szGetData;
          }

        }
      }
      catch (Exception ex) {
        // A load error is shown, but rows added before it stay in the grid.
        MessageBox.Show(ex.Message);
      }
      finally {
        xDoc = null;
        GC.Collect();
      }

    }

    /// <summary>
    /// Returns null, not "", both for "no such node" and for a failed XPath; this lets the caller
    /// keep rows for elements that exist but are empty.
    /// </summary>
    private string getIndexTagValue(System.Xml.XmlDocument xdoc, string xpath) {
      try {
        System.Xml.XmlNode xNode = xdoc.SelectSingleNode(xpath);
        if (xNode == null) return null;
        return xNode.InnerText;
      }
      catch {
        return null;
      }
    }

    /// <summary>
    /// Walks xNode and its following siblings depth-first, starting each child list at FirstChild
    /// so the whole subtree is covered. A text node adds a dgIndexInfo row named after its parent
    /// element. Any other childless node except a comment, such as an empty element, adds a row
    /// under its own name. Returns true in every case.
    /// </summary>
    private bool setViewAllNodeLoop(XmlNode xNode) {
      int RowNo;

      for (XmlNode xChildNode = xNode; xChildNode != null; xChildNode = xChildNode.NextSibling) {
        if (xChildNode.HasChildNodes) {
          setViewAllNodeLoop(xChildNode.FirstChild);
        }
        else {
          if(xChildNode.Name=="#comment") {
            continue;
          }

          if (xChildNode.Name == "#text") {
            RowNo = dgIndexInfo.Rows.Add();
            dgIndexInfo.Rows[RowNo].Cells[0].Value = xChildNode.ParentNode.Name;
            dgIndexInfo.Rows[RowNo].Cells[1].Value = xChildNode.InnerText;
          }
          else {
            if (xChildNode.ChildNodes.Count == 0) {
              RowNo = dgIndexInfo.Rows.Add();
              dgIndexInfo.Rows[RowNo].Cells[0].Value = xChildNode.Name;
              dgIndexInfo.Rows[RowNo].Cells[1].Value = xChildNode.InnerText;
            }
          }
        }
      }
      return true;
    }

    /// <summary>
    /// Copies the value of the first dgIndexInfo row named メディア総枚数 into dgMediaNum. With no such
    /// row dgMediaNum stays empty, and the HeadMediaNum record later gets no DATA cell.
    /// </summary>
    private void setSubDataFromIndexDataGrid() {
      this.dgMediaNum.Rows.Clear();
      //メディア総枚数
      for (int i = 0; i < dgIndexInfo.Rows.Count; i++) {
        if (dgIndexInfo.Rows[i].Cells[0].Value.ToString() == "メディア総枚数") {
          int RowNo = this.dgMediaNum.Rows.Add();
          this.dgMediaNum.Rows[RowNo].Cells[0].Value = dgIndexInfo.Rows[i].Cells[1].Value.ToString();
          break;
        }
      }
    }

    /// <summary>
    /// Fills four fixed rows. CreateErrorLogPdfData reads rows 0 to 3 by position, so this order is
    /// the order of the report header.
    /// </summary>
    private void setSeikaTitleGridView() {
      dgSeikaTitle.Rows.Clear();

      int RowNo = 0;
      string szSeikaNo="";
      // Split keeps the whole base name when it has no underscore: "K001_A" gives "K001", and
      // "K001" stays "K001".
      szSeikaNo = gLogFileBase.Split(new string[] { "_" }, StringSplitOptions.None)[0];

      RowNo = dgSeikaTitle.Rows.Add();
      RowNo = dgSeikaTitle.Rows.Add();
      RowNo = dgSeikaTitle.Rows.Add();
      RowNo = dgSeikaTitle.Rows.Add();

      dgSeikaTitle.Rows[0].Cells["colSeikaTitleName"].Value = "工事/業務名称";
      dgSeikaTitle.Rows[0].Cells["colSeikaTitleValue"].Value = gLogFileSeikaTitle;

      dgSeikaTitle.Rows[1].Cells["colSeikaTitleName"].Value = "工事/業務番号";
      dgSeikaTitle.Rows[1].Cells["colSeikaTitleValue"].Value = szSeikaNo;

      dgSeikaTitle.Rows[2].Cells["colSeikaTitleName"].Value = "ソフトウェア名";
      dgSeikaTitle.Rows[2].Cells["colSeikaTitleValue"].Value = gAppTitle;

      dgSeikaTitle.Rows[3].Cells["colSeikaTitleName"].Value = "バージョン";
      dgSeikaTitle.Rows[3].Cells["colSeikaTitleValue"].Value = gAppVer;
    }

    /// <summary>
    /// Reads three blocks from the plain RTF text: the check date, the applied standards and the
    /// per-category error counts.
    /// </summary>
    private void setRtfDataGridView(string szRtfData) {
      //検査日時
      if (szRtfData == "") {
        return;
      }

      string szDateData = "";
      int RowNo;

      szDateData = getErrorLogBlock(szRtfData, "※検査日時※");
      string[] tDateData = szDateData.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
      // The first non-empty line of the date block becomes the check date.
      if (tDateData.Length > 0) {
        gCheckDateTime = tDateData[0];
      }

      szDateData = getErrorLogBlock(szRtfData, "※適用要領案※");
      tDateData = szDateData.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
      dgYoryo.Rows.Clear();
      for (int i = 0; i < tDateData.Length; i++) {
        // Only the text before the first comma of each line is shown, so "A,1" shows as A.
        string tValue = tDateData[i].Split(new string[] { "," }, StringSplitOptions.None)[0];
        RowNo = dgYoryo.Rows.Add();
        dgYoryo.Rows[RowNo].Cells[0].Value = tValue;
      }

      szDateData = getErrorLogBlock(szRtfData, "※エラー分類※");
      tDateData = szDateData.Split(new string[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
      dgErrorCounter.Rows.Clear();
      for (int i = 0; i < tDateData.Length; i++) {
        // Each counter line is split on "=" or ":" into name and value. Only the five top-level
        // categories under 全ての検査結果\ are kept, so sub-categories are dropped. Example:
        // "全ての検査結果\PDFチェック = 2/1" gives the name PDFチェック, 2 errors and 1 warning.
        string[] tItemGroup = tDateData[i].Split(new string[] { "=", ":" }, StringSplitOptions.None);
        if (tItemGroup[0].Trim() == "全ての検査結果\\ファイル構成チェック" ||
           tItemGroup[0].Trim() == "全ての検査結果\\XML構成チェック" ||
           tItemGroup[0].Trim() == "全ての検査結果\\PDFチェック" ||
           tItemGroup[0].Trim() == "全ての検査結果\\CADチェック" ||
           tItemGroup[0].Trim() == "全ての検査結果\\日付チェック") {
        }
        else {
          continue;
        }

        string sName = tItemGroup[0].Replace("全ての検査結果\\", "");
        string ErrMode = "";
        if (sName.Trim() == "ファイル構成チェック") {
          ErrMode = "FILE";
        }
        else if (sName.Trim() == "XML構成チェック") {
          ErrMode = "XML";
        }
        else if (sName.Trim() == "PDFチェック") {
          ErrMode = "PDF";
        }
        else if (sName.Trim() == "CADチェック") {
          ErrMode = "CAD";
        }
        else if (sName.Trim()=="日付チェック") {
          // The date category covers both date grids, so ErrOutputMode receives two
          // comma-separated modes and counts flags for either one.
          ErrMode = "DATE,DATEP";
        }

        // A category whose matching ErrChk flags all have envcheck other than 1 gets no counter
        // row. CreateErrorLogPdfData then finds no row for it and writes no "no errors" line.
        if (ErrMode!="" && ErrOutputMode(ErrMode) == false) continue;


        RowNo = dgErrorCounter.Rows.Add(new string[]{ sName.Trim(), "0", "0" });
        if (tItemGroup[1].Trim() == "") {
          dgErrorCounter.Rows[RowNo].Cells[1].Value = 0;
          dgErrorCounter.Rows[RowNo].Cells[2].Value = 0;
        }
        else {
          // The value is errors/warnings, and a missing or non-numeric part becomes 0: "3" gives 3
          // and 0, and "x/5" gives 0 and 5. The cells hold ints, which CreateErrorLogPdfData turns
          // back into strings and parses.
          string[] tItemData = tItemGroup[1].Trim().Split(new string[] { "/" }, StringSplitOptions.None);
          int ErrData;
          if (!int.TryParse(tItemData[0], out ErrData)) {
            ErrData = 0;
          }
          dgErrorCounter.Rows[RowNo].Cells[1].Value = ErrData;
          if (tItemData.Length < 2 || !int.TryParse(tItemData[1], out ErrData)) {
            ErrData = 0;
          }
          dgErrorCounter.Rows[RowNo].Cells[2].Value = ErrData;
        }
      }
    }

    /// <summary>
    /// A RichTextBox converts the RTF to plain text. Its line breaks are "\n", and they are turned
    /// into "\r\n" because getErrorLogBlock's offset and the later splits expect CRLF. Any failure,
    /// including a missing file, returns "".
    /// </summary>
    private string readErrorLogRtf(string szErrorLogRtfFile) {
      try {
        RichTextBox rtfData = new RichTextBox();
        //ファイル全体を一度に読み込む
        string resultText = File.ReadAllText(szErrorLogRtfFile);
        rtfData.Rtf = resultText;
        //プレーンテキストの取り出し
        string strPlainText = rtfData.Text;
        strPlainText = strPlainText.Replace("\n", "\r\n");

        txtErrorRtf.Text = strPlainText;

        return strPlainText;
      }
      catch {
        return "";
      }
    }

    /// <summary>
    /// Any failure returns "" and leaves the text box unchanged.
    /// </summary>
    private string readErrorLogCsv(string szErrorLogCsvFile) {
      try {
        //ファイル全体を一度に読み込む
        string resultText = File.ReadAllText(szErrorLogCsvFile,Encoding.GetEncoding("Shift-JIS"));

        txtErrorCsv.Text = resultText;

        return resultText;
      }
      catch {
        return "";
      }
    }

    /// <summary>
    /// Returns the text between a block header and the next ※, or to the end of the text. Reading
    /// starts two characters past the header, skipping the CRLF after it. Example: in
    /// "※適用要領案※\r\nA,1\r\n※エラー分類※", the 7-character header starts at 0, so reading starts at 9 and
    /// stops at the next ※, giving "A,1\r\n". A ※ inside a block cuts it short, and a missing
    /// header gives "".
    /// </summary>
    private string getErrorLogBlock(string szPlainText, string szBlockName) {
      string szBlockData = "";
      int bpos = 0;
      int epos = 0;
      int rpos = 0;
      bpos = szPlainText.IndexOf(szBlockName, 0);
      if (bpos < 0) {
        return szBlockData;
      }
      rpos = bpos + szBlockName.Length + 1 +1;
      epos = szPlainText.IndexOf("※", rpos);

      if (epos < 0) {
        szBlockData = szPlainText.Substring(rpos);
      }
      else {
        szBlockData = szPlainText.Substring(rpos, epos - rpos);
      }

      return szBlockData;
    }

    /// <summary>
    /// CSVファイルの読み込み
    /// </summary>
    /// <param name="szErrorLogFile"></param>
    /// <returns></returns>
    private bool readErrorLogText(string szErrorLogFile) {
      // TextFieldParser handles quoted fields that contain commas. Any read or parse error is
      // shown and returns false, which makes the constructor stop.
      try {
        int cnt = 1;
        using (TextFieldParser parser = new TextFieldParser(szErrorLogFile, Encoding.GetEncoding("Shift_JIS"))) {
          parser.TextFieldType = FieldType.Delimited;
          parser.SetDelimiters(",");

          while (!parser.EndOfData) {
            string[] values = parser.ReadFields();
            // A field that itself contained ####SEPT#### would split into extra pieces and shift
            // every later position.
            string data = string.Join("####SEPT####", values);
            gOrgErrorLogList.Add(data);

            cnt++;
          }
        }
      }
      catch (Exception ex) {
        MessageBox.Show(null, "Error on readErrorLogText:" + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information);
        return false;
      }

      return true;
    }

    /// <summary>
    /// Case-insensitive exact match against the exclusion list; a null list excludes nothing.
    /// </summary>
    private bool chkWithoutErrorNo(string ErrorNo) {
      if (szWithOutErrorNo == null) {
        return false;
      }

      for (int i = 0; i < szWithOutErrorNo.Length; i++) {
        if (ErrorNo.ToUpper() == szWithOutErrorNo[i].ToUpper()) {
          return true;
        }
      }

      return false;
    }

    /// <summary>
    /// Routes each log record to the grids by its error number in field 2. The rules are checked in
    /// a fixed order, and the first match wins. The other fields are 3 index file, 4 file name, 5
    /// tag, 6 content and 7 message. Each record needs at least eight fields and an error number of
    /// at least seven characters, because these are read without length checks. Only these six
    /// grids are cleared. The date, summary and survey grids and ErrChk start empty because this
    /// runs once, from the constructor.
    /// </summary>
    private bool setLogToGridView() {
      dgFile.Rows.Clear();
      dgXml.Rows.Clear();
      dgPdf.Rows.Clear();
      dgCad.Rows.Clear();
      dgAll.Rows.Clear();
      dgErrEtc.Rows.Clear();

      int RowNo;

      foreach (string itemData in gOrgErrorLogList) {

        string[] tItemData = datasplit(itemData);

        //除外対象エラー
        if (chkWithoutErrorNo(tItemData[2])) {
          continue;
        }

        // S125010 messages go only to the remarks grid; the next check drops every other S number.
        if (tItemData[2].Substring(0, "S125010".Length) == "S125010") {
          RowNo = dgErrEtc.Rows.Add();
          dgErrEtc.Rows[RowNo].Cells["colErrEtc"].Value = tItemData[7];
          continue;
        }

        if (tItemData[2].Substring(0, 1) == "S") {
          continue;
        }

        // These two numbers are shown in no grid.
        string[] tOutputNo = {"D131001","D131002"};
        if (0<=Array.IndexOf(tOutputNo,tItemData[2])) {
          continue;
        }


        //全て
        RowNo = dgAll.Rows.Add();

        // Every record that gets this far is listed in the all-errors grid, including D172001 and
        // the number families routed below; No is a 1-based running count.
        this.dgAll.Rows[RowNo].Cells["dgAllcolNo"].Value = RowNo + 1;
        this.dgAll.Rows[RowNo].Cells["dgAllcolErrNo"].Value = tItemData[2];
        this.dgAll.Rows[RowNo].Cells["dgAllcolIndexFile"].Value = tItemData[3];
        this.dgAll.Rows[RowNo].Cells["dgAllcolFileName"].Value = tItemData[4];
        this.dgAll.Rows[RowNo].Cells["dgAllcolTagName"].Value = tItemData[5];
        this.dgAll.Rows[RowNo].Cells["dgAllcolKisai"].Value = tItemData[6];
        this.dgAll.Rows[RowNo].Cells["dgAllcolMessage"].Value = tItemData[7];

        // D172001 records carry flags rather than results: each becomes an ErrChk entry and goes
        // into no other grid.
        if (tItemData[2].Substring(0, "D172001".Length) == "D172001") {
          ErrChk.Add(new ErrCheckFlag(tItemData[7]));
          continue;
        }


        //PDFのチェック
        if (tItemData[2].Substring(0, 4) == "D150") {
          RowNo = dgPdf.Rows.Add();
          this.dgPdf.Rows[RowNo].Cells["dgPdfcolNo"].Value = RowNo + 1;
          this.dgPdf.Rows[RowNo].Cells["dgPdfcolErrNo"].Value = tItemData[2];
          this.dgPdf.Rows[RowNo].Cells["dgPdfcolFileName"].Value = tItemData[4];
          this.dgPdf.Rows[RowNo].Cells["dgPdfcolMessage"].Value = tItemData[7];
          continue;
        }

        //CADのチェック
        if (tItemData[2].Substring(0, 4) == "D169") {

          // Within D169, D169005 messages feed the CAD grid and D169006 messages the survey grid;
          // other D169 numbers appear only in the all-errors grid.
          if (tItemData[2].Substring(0, 7) == "D169005") {
            setCadDataErrorSecter(tItemData[2], tItemData[7]);
          }
          else if (tItemData[2].Substring(0, 7) == "D169006") {
            setSuvCadDataErrorSecter(tItemData[2], tItemData[7]);
          }

          continue;
        }

        //日付チェック
        if (tItemData[2].Substring(0, 4) == "D170") {
          // D170010 adds no row; its message becomes the Date table's subtitle. D170001 and
          // D170003 go to the in-period grid, and every other D170 number goes to the photo grid.
          if (tItemData[2].Substring(0, 7) == "D170010") {
            this.gLogTableSubTitle[4] = tItemData[7];
          }
          else if (tItemData[2].Substring(0, 7) == "D170001" || tItemData[2].Substring(0, 7) == "D170003") {
            RowNo = dgDate.Rows.Add();
            this.dgDate.Rows[RowNo].Cells["dgDatecolNo"].Value = RowNo + 1;
            this.dgDate.Rows[RowNo].Cells["dgDatecolErrNo"].Value = tItemData[2];
            this.dgDate.Rows[RowNo].Cells["dgDatecolFileName"].Value = tItemData[4];
            this.dgDate.Rows[RowNo].Cells["dgDatecolMessage"].Value = tItemData[7];
          }
          else {
            RowNo = dgDateP.Rows.Add();
            this.dgDateP.Rows[RowNo].Cells["dgDatePcolNo"].Value = RowNo + 1;
            this.dgDateP.Rows[RowNo].Cells["dgDatePcolErrNo"].Value = tItemData[2];
            this.dgDateP.Rows[RowNo].Cells["dgDatePcolFileName"].Value = tItemData[4];
            this.dgDateP.Rows[RowNo].Cells["dgDatePcolMessage"].Value = tItemData[7];
          }
          continue;
        }

        //ファイル集計
        if (tItemData[2].Substring(0, 4) == "D171") {
          RowNo = dgSum.Rows.Add();
          // The message has the form folder:count, and text after a second colon is ignored.
          string[] tGetData = tItemData[7].Split(new string[] { ":" }, StringSplitOptions.None);
          this.dgSum.Rows[RowNo].Cells["dgSumcolNo"].Value = RowNo + 1;
          this.dgSum.Rows[RowNo].Cells["dgSumcolErrNo"].Value = tItemData[2];
          this.dgSum.Rows[RowNo].Cells["dgSumcolFolder"].Value = tGetData[0];
          this.dgSum.Rows[RowNo].Cells["dgSumcolFileNum"].Value = tGetData[1];
          continue;
        }

        //基本情報　検査適用要領案
        if (tItemData[2].Substring(0, 7) == "D139008") {
          // D139008 is checked before the file-structure rule, so it lands in the XML grid even
          // with an empty index-file field. Its message is split at the full-width colon, and the
          // first part fills both the index-file and file-name cells.
          string[] tGetData = tItemData[7].Split(new string[] { "：" }, StringSplitOptions.None);
          RowNo = dgXml.Rows.Add();
          this.dgXml.Rows[RowNo].Cells["dg2colNo"].Value = RowNo + 1;
          this.dgXml.Rows[RowNo].Cells["dg2colErrNo"].Value = tItemData[2];
          this.dgXml.Rows[RowNo].Cells["dg2colIndexFile"].Value = tGetData[0];
          this.dgXml.Rows[RowNo].Cells["dg2colFileName"].Value = tGetData[0];
          this.dgXml.Rows[RowNo].Cells["dg2colTagName"].Value = "";
          this.dgXml.Rows[RowNo].Cells["dg2colKisai"].Value = "";
          this.dgXml.Rows[RowNo].Cells["dg2colMessage"].Value = tGetData[1];
          continue;
        }

        //ファイル構成チェック
        if ((tItemData[2].Substring(0, 1) == "D") && (tItemData[3] == "")) {
          // Remaining D records with no index file are file-structure results.
          RowNo = dgFile.Rows.Add();
          this.dgFile.Rows[RowNo].Cells["dg1colNo"].Value = RowNo + 1;
          this.dgFile.Rows[RowNo].Cells["dg1colErrNo"].Value = tItemData[2];
          this.dgFile.Rows[RowNo].Cells["dg1colFileName"].Value = tItemData[4];
          this.dgFile.Rows[RowNo].Cells["dg1colMessage"].Value = tItemData[7];
          continue;
        }

        //XML構成チェック
        if ((tItemData[2].Substring(0, 1) == "D") && (tItemData[3] != "") && (tItemData[4] != "")) {
          // D records with both an index file and a file name are XML results. A D record with an
          // index file but no file name, or a record with any other prefix, appears only in the
          // all-errors grid.
          RowNo = dgXml.Rows.Add();
          this.dgXml.Rows[RowNo].Cells["dg2colNo"].Value = RowNo + 1;
          this.dgXml.Rows[RowNo].Cells["dg2colErrNo"].Value = tItemData[2];
          this.dgXml.Rows[RowNo].Cells["dg2colIndexFile"].Value = tItemData[3];
          this.dgXml.Rows[RowNo].Cells["dg2colFileName"].Value = tItemData[4];
          this.dgXml.Rows[RowNo].Cells["dg2colTagName"].Value = tItemData[5];
          this.dgXml.Rows[RowNo].Cells["dg2colKisai"].Value = tItemData[6];
          this.dgXml.Rows[RowNo].Cells["dg2colMessage"].Value = tItemData[7];
        }

      }
      return true;
    }

    /// <summary>
    /// StringSplitOptions.None keeps empty fields, so every field stays at its position.
    /// </summary>
    private string[] datasplit(string szitem) {
      string[] delimiter = { "####SEPT####" };
      string[] result = szitem.Split(delimiter, StringSplitOptions.None);
      return result;
    }

    private void toolMenuExit_Click(object sender, EventArgs e) {
      Application.Exit();
    }

    private void setCadDataErrorSecter(string szErrNo, string szErrorStr) {
      int strStart = -1;
      int strEnd = -1;
      string szErrorData = szErrorStr;
      int RowNo = 0;
      bool Enable = false;

      szErrorData = szErrorStr.Replace("###CRLF###", "\n");
      //開始
      strStart = szErrorData.IndexOf("■該当工種定義");
      //終始
      strEnd = szErrorData.IndexOf("■チェック図面");
      if (strStart < 0 || strEnd < 0) {
        return;
      }


      string szGetData;
      string[] tGetData = szErrorData.Split(new string[] { "\n" }, StringSplitOptions.None);

      int RowCnt = 1;
      if (dgCad.Rows.Count > 0) {
        // Every row from one call shares one number, one above the last row's, so each message
        // forms a group that CreateErrorLogPdfData merges by equal consecutive numbers.
        RowCnt = int.Parse(dgCad.Rows[dgCad.Rows.Count - 1].Cells["dg4colNo"].Value.ToString()) + 1;
      }

      Enable = false;
      for (int i = 0; i < tGetData.Length; i++) {
        strStart = tGetData[i].IndexOf("■該当工種定義");
        if (strStart >= 0) {
          Enable = true;
        }

        if (Enable == false) continue;

        if (tGetData[i] == "--------------------------------------------------------------") {
          continue;
        }
        szGetData = tGetData[i];
        szGetData = szGetData.Replace("\t", "　");

        RowNo = dgCad.Rows.Add();
        this.dgCad.Rows[RowNo].Cells["dg4colNo"].Value = RowCnt;
        this.dgCad.Rows[RowNo].Cells["dg4colMessage"].Value = szGetData;

        if (tGetData[i].IndexOf("■チェック図面") >= 0) {
          RowNo = dgCad.Rows.Add();
          this.dgCad.Rows[RowNo].Cells["dg4colNo"].Value = RowCnt;
          this.dgCad.Rows[RowNo].Cells["dg4colMessage"].Value = "";
        }
        else {
          continue;
        }
      }
    }

    /// <summary>
    /// Takes the drawing name from the first line containing ■チェック図面 and adds one row per later
    /// line. The separator and lines that are empty after the tab replacement are skipped. All rows
    /// of one call share that name and a number one above the last row's. The IndexOf check above
    /// guarantees some line holds the marker, since the marker has no line break in it.
    /// </summary>
    private void setSuvCadDataErrorSecter(string szErrNo, string szErrorStr) {
      int strStart = -1;
      string szErrorData = szErrorStr;
      int RowNo = 0;

      szErrorData = szErrorStr.Replace("###CRLF###", "\n");
      //開始
      strStart = szErrorData.IndexOf("■チェック図面");
      if (strStart < 0) {
        return;
      }


      string szGetData;
      string[] tGetData = szErrorData.Split(new string[] { "\n" }, StringSplitOptions.None);

      int RowCnt = 1;
      if (dgSuv.Rows.Count > 0) {
        RowCnt = int.Parse(dgSuv.Rows[dgSuv.Rows.Count - 1].Cells["dgSuvcolNo"].Value.ToString()) + 1;
      }

      string szFileName = "";
      int TitleRow = -1;
      for (int i=0;i<tGetData.Length;i++) {
        strStart = tGetData[i].IndexOf("■チェック図面");
        if (strStart < 0) {
          continue;
        }
        else {
          szFileName = tGetData[i];
          // If the marker is not followed by a tab, the whole line, marker included, stays as the
          // name.
          szFileName = szFileName.Replace("■チェック図面\t","");
          TitleRow = i;
          break;
        }
      }

      for (int i = (TitleRow+1); i < tGetData.Length; i++) {
        if (tGetData[i] == "--------------------------------------------------------------") {
          continue;
        }
        szGetData = tGetData[i];
        szGetData = szGetData.Replace("\t", "　");
        if (szGetData == "") continue;

        RowNo = dgSuv.Rows.Add();
        this.dgSuv.Rows[RowNo].Cells["dgSuvcolNo"].Value = RowCnt;
        this.dgSuv.Rows[RowNo].Cells["dgSuvcolFilename"].Value = szFileName;
        this.dgSuv.Rows[RowNo].Cells["dgSuvcolMessage"].Value = szGetData;
      }

    }

    /// <summary>
    /// 印刷用（GvErrPdfの呼び出し）
    /// </summary>
    private void CreateErrorLogPdfData() {

      // Writes each section's grid into PrintDataPdf.xml, then runs GvErrPdf.exe and waits for it.
      // The document is reloaded at the top of every pass and saved inside it, so a continue taken
      // before a Save discards that pass's edits. szOutput only marks progress for the debug line
      // printed when a pass throws. The catch ends the whole loop, the message is shown once, and
      // GvErrPdf.exe still runs on what was saved.
      string Pgname= Path.Combine(Application.StartupPath, "GvErrPdf.exe");
      string PrintDataFile = Path.Combine(Application.StartupPath, "PrintDataPdf.xml");

      XmlDocument xDoc = new XmlDocument();
      XmlNode xmlRec = null;
      XmlNode xmlTmpNode = null;

      DataGridView aryDataGrid;
      string szOutput = "";
      string szEMsg = "";

      // Each pass reads the file the previous pass saved. Header sections live under the FrontPage
      // with ID HeadTitle; the others live under Table elements whose ID equals the name.
      string[] tDataName = { "HeadTitle", "HeadYoryo", "HeadErrorCount", "HeadMediaNum", "HeadErrEtc","Index",
                             "File", "Xml", "Pdf", "Cad","Suv","Date","DateP", "Sum"
                           };
      for (int t = 0; t < tDataName.Length; t++) {
        try {
          szOutput = "1";
          xDoc.Load(PrintDataFile);
          szOutput = "2";

          // getObjDg returns a grid for each name in this list, so this skip only matters if a
          // name is added without a grid.
          aryDataGrid = getObjDg(tDataName[t]);
          if (aryDataGrid==null) continue;
          int szColCount = aryDataGrid.ColumnCount;
          string szValue = "";

          szOutput = "3";
          if (tDataName[t] == "HeadTitle") {
            // Fills four DATA cells from rows 0 to 3 of the title grid, in the order
            // setSeikaTitleGridView writes them.
            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='" + tDataName[t] + "']/FPRec[@ID='HeadSeikaName']");
            if (xmlRec != null) {
              XmlNode xmlCol = xmlRec.SelectSingleNode("FPCol[@Type='DATA']");
              xmlCol.InnerText = aryDataGrid.Rows[0].Cells[1].Value.ToString();
              xDoc.Save(PrintDataFile);
            }

            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='" + tDataName[t] + "']/FPRec[@ID='HeadSeikaNumber']");
            if (xmlRec != null) {
              XmlNode xmlCol = xmlRec.SelectSingleNode("FPCol[@Type='DATA']");
              xmlCol.InnerText = aryDataGrid.Rows[1].Cells[1].Value.ToString();
              xDoc.Save(PrintDataFile);
            }

            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='" + tDataName[t] + "']/FPRec[@ID='HeadAppName']");
            if (xmlRec != null) {
              XmlNode xmlCol = xmlRec.SelectSingleNode("FPCol[@Type='DATA']");
              xmlCol.InnerText = aryDataGrid.Rows[2].Cells[1].Value.ToString();
              xDoc.Save(PrintDataFile);
            }

            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='" + tDataName[t] + "']/FPRec[@ID='HeadAppVersion']");
            if (xmlRec != null) {
              XmlNode xmlCol = xmlRec.SelectSingleNode("FPCol[@Type='DATA']");
              xmlCol.InnerText = aryDataGrid.Rows[3].Cells[1].Value.ToString();
              xDoc.Save(PrintDataFile);
            }
            continue;
          }

          szOutput = "4";
          if (tDataName[t] == "HeadYoryo") {
            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadYoryo']");

            if (xmlRec != null) {
              // Old COLDATA cells are removed first so that reruns do not pile up entries; then
              // one cell is added per standard.
              RemoveRecordColData(xmlRec, "FPCol[@Type='COLDATA']");
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                XmlNode xmlCol = xDoc.CreateElement("FPCol");
                XmlAttribute xmlColAttr = xDoc.CreateAttribute("Type");
                xmlColAttr.InnerText = "COLDATA";
                xmlCol.Attributes.Append(xmlColAttr);
                xmlCol.InnerText = aryDataGrid.Rows[i].Cells[0].Value.ToString();
                xmlRec.AppendChild(xmlCol);

                xDoc.Save(PrintDataFile);
              }
            }

            continue;
          }

          szOutput = "5";
          if (tDataName[t] == "HeadErrorCount") {
            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadErrorCount']");
            if (xmlRec != null) {
              RemoveRecordColData(xmlRec, "FPCol[@Type='COLDATA']");
              xDoc.Save(PrintDataFile);
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                XmlNode xmlCol = xDoc.CreateElement("FPCol");
                XmlAttribute xmlColAttr = xDoc.CreateAttribute("Type");
                xmlColAttr.InnerText = "COLDATA";
                xmlCol.Attributes.Append(xmlColAttr);

                // One COLDATA cell per category as name,errors,warnings, for example
                // "PDFチェック,2,1".
                szValue = aryDataGrid.Rows[i].Cells["colIndexInfoName"].Value.ToString() + "," + aryDataGrid.Rows[i].Cells["colIndexInfoErrCnt"].Value.ToString() + "," + aryDataGrid.Rows[i].Cells["colIndexInfoWarCnt"].Value.ToString();

                xmlCol.InnerText = szValue;
                xmlRec.AppendChild(xmlCol);

                xDoc.Save(PrintDataFile);
              }
            }
            continue;
          }

          szOutput = "6";
          if (tDataName[t] == "HeadMediaNum") {
            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadMediaNum']");
            // DATA cells are replaced by one cell per media-count row; with no row, the record
            // keeps no DATA cell.
            RemoveRecordColData(xmlRec, "FPCol[@Type='DATA']");
            for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
              XmlNode xmlCol = xDoc.CreateElement("FPCol");
              XmlAttribute xmlColAttr = xDoc.CreateAttribute("Type");
              xmlColAttr.InnerText = "DATA";
              xmlCol.Attributes.Append(xmlColAttr);

              xmlCol.InnerText = aryDataGrid.Rows[i].Cells["colMediaNum"].Value.ToString();
              xmlRec.AppendChild(xmlCol);

              xDoc.Save(PrintDataFile);

            }
            continue;
          }

          szOutput = "7";
          if (tDataName[t] == "HeadErrEtc") {
            xmlRec = xDoc.SelectSingleNode("//FrontPage[@ID='HeadTitle']/FPRec[@ID='HeadErrorEtc']");
            RemoveRecordColData(xmlRec, "FPCol[@Type='DATA']");
            // With no remarks a single empty DATA cell is written. Otherwise each remark gets its
            // own cell, with every literal backslash-n turned into CRLF.
            if (aryDataGrid.Rows.Count == 0) {
              XmlNode xmlCol = xDoc.CreateElement("FPCol");
              XmlAttribute xmlColAttr = xDoc.CreateAttribute("Type");
              xmlColAttr.InnerText = "DATA";
              xmlCol.Attributes.Append(xmlColAttr);
              xmlCol.InnerText = "";
              xmlRec.AppendChild(xmlCol);

              xDoc.Save(PrintDataFile);
            }
            else {
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                szValue = aryDataGrid.Rows[i].Cells["colErrEtc"].Value.ToString();
                szValue= szValue.Replace("\\n", "\r\n");

                XmlNode xmlCol = xDoc.CreateElement("FPCol");
                XmlAttribute xmlColAttr = xDoc.CreateAttribute("Type");
                xmlColAttr.InnerText = "DATA";
                xmlCol.Attributes.Append(xmlColAttr);

                xmlCol.InnerText = szValue;
                xmlRec.AppendChild(xmlCol);

                xDoc.Save(PrintDataFile);
              }
            }
            continue;
          }

          szOutput = "8";
          // The Date table also takes the D170010 message as its SubTitle, then continues into the
          // common row writing below.
          if (tDataName[t] == "Date") {
            xmlRec = xDoc.SelectSingleNode("//Table[@ID='" + tDataName[t] + "']");
            xmlRec.Attributes["SubTitle"].InnerText = this.gLogTableSubTitle[4];
            xDoc.Save(PrintDataFile);
          }

          //集計以外
          szOutput = "9";
          // All old Rec rows are removed before new ones are added. A section switched off in
          // settings is saved with an empty Data element.
          xmlRec = xDoc.SelectSingleNode("//Table[@ID='" + tDataName[t] + "']/Data");
          RemoveRecordColData(xmlRec, "Rec");

          szOutput = "10";
          // chkPrintMode has no UseSuv or UseIndex entry, so those two sections are written
          // whatever the settings say.
          if (chkPrintMode(tDataName[t]) == false) {
            xDoc.Save(PrintDataFile);
            continue;
          }


          szOutput = "11";
          // rowNo is -1 for Sum and Index, which sends them to the row writers below even when
          // their grid is empty.
          int rowNo = Array.IndexOf(new string[] { "File","Xml","Pdf","Cad","Suv","Date","DateP"}, tDataName[t]);
          int[] tRowOutNo = { 0, 1, 2, 3,3,4,4 };
          if (aryDataGrid.Rows.Count == 0 && (rowNo !=-1)) {
            szOutput = "111";
            // This continue comes before any Save, so the file keeps the Rec rows it had before
            // this pass.
            if (ErrOutputMode(tDataName[t].ToUpper())==false) continue;


            // When ErrRealOutputMode is false, the visible columns produce one row: "1" in the
            // first column, the flag's message in the message column, and empty text elsewhere.
            // For dgPdf the visible columns are No, file name and message, giving "1", "" and the
            // message.
            if (ErrRealOutputMode(tDataName[t].ToUpper()) == false) {
              szValue = "";
              for (int j = 0; j < szColCount; j++) {
                if (!aryDataGrid.Columns[j].Visible) continue;

                if (szValue != "") {
                  szValue += "####SEPT####";
                }
                if (j == 0) {
                  szValue += "1";
                }
                if (aryDataGrid.Columns[j].Name.IndexOf("colMessage") != -1) {
                  szValue += ErrOutputModeMsg(tDataName[t].ToUpper());
                }
              }
              xmlTmpNode = this.SetRecordColData(xDoc, "Rec", "Col", szValue, 0);
              xmlRec.AppendChild(xmlTmpNode);
            }
            else {
              string szObjName = "";
              if (tDataName[t].ToUpper()=="FILE") {
                szObjName = "ファイル構成チェック";
              } 
              else if (tDataName[t].ToUpper() == "XML") {
                szObjName = "XML構成チェック";
              }
              else if (tDataName[t].ToUpper() == "PDF") {
                szObjName = "PDFチェック";
              }
              else if (tDataName[t].ToUpper() == "CAD" || tDataName[t].ToUpper()=="SUV") {
                szObjName = "CADチェック";
              }
              else if(tDataName[t].ToUpper() == "DATE" || tDataName[t].ToUpper()=="DATEP") {
                szObjName = "日付チェック";
              }

              if (szObjName == "") continue;

              // Otherwise a "no errors" row is written only when the category's counter row exists
              // and shows zero errors; a missing row or a nonzero count leaves the section empty.
              // CAD and survey share CADチェック, and both date grids share 日付チェック.
              int ErrNum = -1;
              for (int i = 0; i < this.dgErrorCounter.Rows.Count; i++) {
                if(dgErrorCounter.Rows[i].Cells[0].Value.ToString()== szObjName) {
                  ErrNum = i;
                  break;
                }
              }
              if (ErrNum == -1) continue;

              int ErrCnt = int.Parse(dgErrorCounter.Rows[ErrNum].Cells[1].Value.ToString());
              if (ErrCnt == 0) {
                szValue = "";
                for (int j = 0; j < szColCount; j++) {
                  if (!aryDataGrid.Columns[j].Visible) continue;

                  if (szValue != "") {
                    szValue += "####SEPT####";
                  }
                  if (j == 0) {
                    szValue += "1";
                  }
                  if (aryDataGrid.Columns[j].Name.IndexOf("colMessage") != -1) {
                    szValue += "エラーはありません";
                  }
                }
                xmlTmpNode = this.SetRecordColData(xDoc, "Rec", "Col", szValue, 0);
                xmlRec.AppendChild(xmlTmpNode);

              }

            }

          }
          else {
            szOutput = "12";
            // Rows before the first メディア row are skipped. Each メディア row sets the media label,
            // taken from its count column, which becomes the first cell of the rows after it.
            if (tDataName[t] == "Sum") {
              bool Enable = false;
              string dName = "";
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                if (aryDataGrid.Rows[i].Cells["dgSumcolFolder"].Value.ToString() == "メディア") {
                  dName = aryDataGrid.Rows[i].Cells["dgSumcolFileNum"].Value.ToString();
                }
                else {
                  if (dName == "") continue;
                  szValue = dName + "####SEPT####" + aryDataGrid.Rows[i].Cells["dgSumcolFolder"].Value.ToString() +
                    "####SEPT####" + aryDataGrid.Rows[i].Cells["dgSumcolFileNum"].Value.ToString();

                  xmlTmpNode = SetRecordColData(xDoc, "Rec", "Col", szValue, 0);

                  // A ルートと規定フォルダ以外 row starts a group with RowSpan on its first cell and lets
                  // later plain folder rows through with ChildRowSpan. A 枚目 合計 row gets
                  // ChildRowSpan and a bold folder cell. The grand total gets a two-column bold
                  // label. Plain rows before the group are dropped. Example: media 1, ルートと規定フォルダ以外
                  // 3, X 5, 1枚目 合計 8, 総ファイル数 合計 8 give 1|ルートと規定フォルダ以外|3, 1|X|5, 1|1枚目 合計|8 and
                  // 総ファイル数 合計||8.
                  if (aryDataGrid.Rows[i].Cells["dgSumcolFolder"].Value.ToString() == "ルートと規定フォルダ以外") {
                    Enable = true;
                    XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("RowSpan");
                    xmlColRowSpan.InnerText = "true";
                    xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);

                    xmlRec.AppendChild(xmlTmpNode);
                  }
                  else if (aryDataGrid.Rows[i].Cells["dgSumcolFolder"].Value.ToString().IndexOf("枚目 合計") >= 0) {
                    XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("ChildRowSpan");
                    xmlColRowSpan.InnerText = "true";
                    xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);

                    XmlAttribute cmlColFontStyle = xDoc.CreateAttribute("FontStyle");
                    cmlColFontStyle.InnerText = "bold";
                    xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);
                    xmlTmpNode.ChildNodes[1].Attributes.Append(cmlColFontStyle);

                    xmlRec.AppendChild(xmlTmpNode);
                  }
                  else if (aryDataGrid.Rows[i].Cells["dgSumcolFolder"].Value.ToString() == "総ファイル数 合計") {
                    szValue = aryDataGrid.Rows[i].Cells["dgSumcolFolder"].Value.ToString() + "####SEPT####" +
                    "" + "####SEPT####" + aryDataGrid.Rows[i].Cells["dgSumcolFileNum"].Value.ToString();

                    xmlTmpNode = SetRecordColData(xDoc, "Rec", "Col", szValue, 0);
                    XmlAttribute xmlColColSpan = xDoc.CreateAttribute("ColSpan");
                    xmlColColSpan.InnerText = "2";
                    xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColColSpan);

                    XmlAttribute xmlColFontStyle = xDoc.CreateAttribute("FontStyle");
                    xmlColFontStyle.InnerText = "bold";
                    xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColColSpan);
                    xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColFontStyle);

                    xmlRec.AppendChild(xmlTmpNode);
                  }
                  else {
                    if (Enable) {
                      XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("ChildRowSpan");
                      xmlColRowSpan.InnerText = "true";
                      xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);

                      xmlRec.AppendChild(xmlTmpNode);
                    }
                  }
                }

              }
            }
            else if (tDataName[t] == "Cad") {
              szOutput = "13";
              string szNo = "";
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                // CAD rows are written as number and message only. The first row of each run of
                // equal numbers gets RowSpan on its number cell and the rest get ChildRowSpan, so
                // each group from setCadDataErrorSecter becomes one merged number cell.
                szValue = aryDataGrid.Rows[i].Cells["dg4colNo"].Value.ToString() + "####SEPT####" +
                  aryDataGrid.Rows[i].Cells["dg4colMessage"].Value.ToString();
                xmlTmpNode = this.SetRecordColData(xDoc, "Rec", "Col", szValue, 0);
                if (szNo != aryDataGrid.Rows[i].Cells["dg4colNo"].Value.ToString()) {
                  szNo = aryDataGrid.Rows[i].Cells["dg4colNo"].Value.ToString();
                  XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("RowSpan");
                  xmlColRowSpan.InnerText = "true";
                  xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);

                  xmlRec.AppendChild(xmlTmpNode);
                }
                else {
                  XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("ChildRowSpan");
                  xmlColRowSpan.InnerText = "true";
                  xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);

                  xmlRec.AppendChild(xmlTmpNode);
                }
              }
            }
            else if (tDataName[t] == "Suv") {
              szOutput = "14";
              string szNo = "";
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                // Survey rows use the same grouping, with both the number cell and the
                // drawing-name cell merged.
                szValue = aryDataGrid.Rows[i].Cells["dgSuvcolNo"].Value.ToString() + "####SEPT####" +
                  aryDataGrid.Rows[i].Cells["dgSuvcolFilename"].Value.ToString()+ "####SEPT####" +
                  aryDataGrid.Rows[i].Cells["dgSuvcolMessage"].Value.ToString();


                xmlTmpNode = this.SetRecordColData(xDoc, "Rec", "Col", szValue, 0);
                if (szNo != aryDataGrid.Rows[i].Cells["dgSuvcolNo"].Value.ToString()) {
                  szNo = aryDataGrid.Rows[i].Cells["dgSuvcolNo"].Value.ToString();
                  XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("RowSpan");
                  xmlColRowSpan.InnerText = "true";
                  XmlAttribute xmlColRowSpan2 = xDoc.CreateAttribute("RowSpan");
                  xmlColRowSpan2.InnerText = "true";
                  xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);
                  xmlTmpNode.ChildNodes[1].Attributes.Append(xmlColRowSpan2);

                  xmlRec.AppendChild(xmlTmpNode);
                }
                else {
                  XmlAttribute xmlColRowSpan = xDoc.CreateAttribute("ChildRowSpan");
                  xmlColRowSpan.InnerText = "true";
                  XmlAttribute xmlColRowSpan2 = xDoc.CreateAttribute("ChildRowSpan");
                  xmlColRowSpan2.InnerText = "true";
                  xmlTmpNode.ChildNodes[0].Attributes.Append(xmlColRowSpan);
                  xmlTmpNode.ChildNodes[1].Attributes.Append(xmlColRowSpan2);

                  xmlRec.AppendChild(xmlTmpNode);
                }
              }
            }
            else {
              szOutput = "15";
              // Other grids write every visible cell in column order, joined by the sentinel; a
              // null cell value adds empty text, so positions stay aligned.
              for (int i = 0; i < aryDataGrid.Rows.Count; i++) {
                szValue = "";
                for (int j = 0; j < szColCount; j++) {
                  szOutput = "2:tcnt=" + t.ToString() + " dcnt:" + i.ToString() + " ccnt:" + j.ToString();
                  if (!aryDataGrid.Rows[i].Cells[j].Visible) continue;
                  if (szValue != "") {
                    szValue += "####SEPT####";
                  }
                  szValue += aryDataGrid.Rows[i].Cells[j].Value;
                }
                xmlTmpNode = this.SetRecordColData(xDoc, "Rec", "Col", szValue, 0);
                xmlRec.AppendChild(xmlTmpNode);
              }
            }

          }

          xDoc.Save(PrintDataFile);
        }
        catch (Exception ex) {
          System.Diagnostics.Debug.Print(@"Error on CreateErrorLogPdfData: [" + tDataName[t] + "] tcnt[" + t.ToString() + "] debug[" + szOutput + "]");
          szEMsg = ex.Message;
          break;
        }


      }
      if (szEMsg!="") {
        MessageBox.Show(@"Error on CreateErrorLogPdfData:" + szEMsg);
      } 

      // The UI thread blocks until GvErrPdf.exe exits.
      System.Diagnostics.Process p = System.Diagnostics.Process.Start(Pgname);
      p.WaitForExit();
      p.Close();
    }

    /// <summary>
    /// Writes the check date, the output folder and the PDF name into PrintDataPdf.xml, and the
    /// full PDF path into GvPdfViewIni.xml. Each file has its own try, so a failure in one does not
    /// stop the other. Callers run this first so these values are in the file before GvErrPdf.exe
    /// starts. Example: root C:\work, subfolder OUT and the default name give
    /// C:\work\OUT\PrintData.pdf.
    /// </summary>
    private void CreateErrorLogPdfDataInformation() {
      string PrintDataFile = Path.Combine(Application.StartupPath, "PrintDataPdf.xml");

      XmlDocument xDoc = new XmlDocument();
      System.Xml.XmlNode xNode = null;
      try {
        xDoc.Load(PrintDataFile);

        xNode = xDoc.SelectSingleNode("//HeadDate/HeadDateValue");
        if (xNode != null) {
          xNode.InnerText = gCheckDateTime;
        }
        xDoc.Save(PrintDataFile);

        xNode = xDoc.SelectSingleNode("//DocumentFolder");
        if (xNode != null) {
          xNode.InnerText = Path.Combine(gLogFileRoot,gLogFileRootSub);
        }
        xDoc.Save(PrintDataFile);

        xNode = xDoc.SelectSingleNode("//DocumentName");
        if (xNode != null) {
          xNode.InnerText = gLogFilePdfName;
        }
        xDoc.Save(PrintDataFile);
      }
      catch (Exception ex) {
        MessageBox.Show(@"Error on CreateErrorLogPdfDataInformation GvErrPdf:" + ex.Message);
      }

      //関連するPDF記載
      string PdfViewIni= Path.Combine(Application.StartupPath, "GvPdfViewIni.xml");

      XmlDocument aDoc = new XmlDocument();
      System.Xml.XmlNode aNode = null;
      try {
        aDoc.Load(PdfViewIni);
        aNode = aDoc.SelectSingleNode("//Pdf");
        if (aNode != null) {
          aNode.InnerText = Path.Combine(Path.Combine(gLogFileRoot, gLogFileRootSub),gLogFilePdfName); ;
        }
        aDoc.Save(PdfViewIni);

      }
      catch (Exception ex) {
        MessageBox.Show(@"Error on CreateErrorLogPdfDataInformation PdfView:" + ex.Message);
      }


    }

    private void toolMenuXmlPrint_Click(object sender, EventArgs e) {
    }

    /// <summary>
    /// Maps the section names used in CreateErrorLogPdfData to their grids. The match is
    /// case-sensitive, and an unknown name returns null.
    /// </summary>
    private DataGridView getObjDg(string szObjName) {
      if (szObjName == "File") {
        return dgFile;
      }
      else if (szObjName == "Xml") {
        return dgXml;
      }
      else if (szObjName == "Pdf") {
        return dgPdf;
      }
      else if (szObjName == "Cad") {
        return dgCad;
      }
      else if (szObjName == "Suv") {
        return dgSuv;
      }
      else if (szObjName == "Date") {
        return dgDate;
      }
      else if (szObjName == "DateP") {
        return dgDateP;
      }
      else if (szObjName == "Sum") {
        return dgSum;
      }
      else if (szObjName == "HeadTitle") {
        return dgSeikaTitle;
      }
      else if (szObjName == "HeadYoryo") {
        return dgYoryo;
      }
      else if (szObjName == "HeadErrorCount") {
        return dgErrorCounter;
      }
      else if (szObjName == "HeadMediaNum") {
        return dgMediaNum;
      }
      else if (szObjName == "HeadErrEtc") {
        return dgErrEtc;
      }
      else if (szObjName == "Index") {
        return dgIndexInfo;
      }
      else {
        return null;
      }

    }

    private void RemoveRecordColData(XmlNode xNode, string RootTagName) {
      XmlNodeList xmlRecList = null;
      XmlNode xmlRec = null;

      xmlRecList = xNode.SelectNodes(RootTagName);
      for (int i = (xmlRecList.Count - 1); 0 <= i; i--) {
        xmlRec = xmlRecList[i];
        xNode.RemoveChild(xmlRec);
      }

    }

    /// <summary>
    /// Builds a RootTagName element with one TagName child per sentinel-separated piece. Mode 1
    /// turns CRLF into the text &lt;br /&gt;; any other mode turns a literal backslash-n into CRLF,
    /// and every call in this class passes 0. Example: "1####SEPT####a\nb", with a literal
    /// backslash, gives Col 1 and Col a, CRLF, b. On an exception it returns null.
    /// </summary>
    private System.Xml.XmlNode SetRecordColData(System.Xml.XmlDocument xDoc, string RootTagName, string TagName, string valuedatalist, int htmltagmode) {
      string[] tItemData = valuedatalist.Split(new string[] { "####SEPT####" }, StringSplitOptions.None);
      System.Xml.XmlNode xNode = null;
      XmlNode[] xTmpNode = { null };
      try {

        xNode = xDoc.CreateElement(RootTagName);

        Array.Resize(ref xTmpNode, tItemData.Length);

        string itemData;
        for (int i = 0; i < tItemData.Length; i++) {
          itemData = tItemData[i];
          if (htmltagmode == 1) {
            itemData = itemData.Replace("\r\n", "<br />");
          }
          else {
            itemData = itemData.Replace("\\n", "\r\n");
          }

          xTmpNode[i] = xDoc.CreateElement(TagName);

          xTmpNode[i].InnerText = itemData;
          xNode.AppendChild(xTmpNode[i]);

        }
      }
      catch(Exception ex) {
        System.Diagnostics.Debug.Print(ex.Message);
        xTmpNode = null;
        xNode = null;
      }
      return xNode;
    }

    private void toolMenuPrintPreview_Click(object sender, EventArgs e) {
      webBrowser1.ShowPrintPreviewDialog();
    }

    private void toolMenuPrinting_Click(object sender, EventArgs e) {
      webBrowser1.ShowPrintDialog();
    }

    /// <summary>
    /// Rebuilds the PDF data and runs GvErrPdf.exe as the constructor does, then opens
    /// GvPdfView.exe on the PDF. The path is quoted so that a path with spaces stays one argument.
    /// Both waits block the form.
    /// </summary>
    private void toolMenuPdfView_Click(object sender, EventArgs e) {
      string Pgname = Path.Combine(Application.StartupPath, "GvErrPdf.exe");
      string PgViewname = Path.Combine(Application.StartupPath, "GvPdfView.exe");

      CreateErrorLogPdfDataInformation();

      CreateErrorLogPdfData();

      ProcessStartInfo tProcessStartInfo = new ProcessStartInfo(PgViewname);
      tProcessStartInfo.Arguments = "\""+Path.Combine(Path.Combine(this.gLogFileRoot, this.gLogFileRootSub), this.gLogFilePdfName)+"\"";
      Process tProcess = System.Diagnostics.Process.Start(tProcessStartInfo);
      tProcess.WaitForExit();
      tProcess.Close();
      tProcess.Dispose();

    }

    /// <summary>
    /// After the modal dialog closes, the settings are reloaded into the fields, but no grid is
    /// rebuilt here. New print flags take effect the next time the PDF is rebuilt. The result of
    /// initLoad is not checked.
    /// </summary>
    private void toolMenuProp_Click(object sender, EventArgs e) {
      Form frmPopup;
      frmPopup = new GvLogPg.frmProp();
      frmPopup.ShowDialog(this);
      frmPopup.Dispose();

      bool ret;
      ret = initLoad();
    }

    /// <summary>
    /// A missing node gives defaultValue. FALSE in any letter case gives false, and any other text,
    /// even empty, gives true.
    /// </summary>
    private bool getXmlValueBool(XmlDocument xDoc, string tagName, bool defaultValue) {
      XmlNode xNode = null;
      xNode = xDoc.SelectSingleNode(tagName);
      if (xNode == null) {
        return defaultValue;
      }

      if (xNode.InnerText.ToUpper() == "FALSE") {
        return false;
      }
      else {
        return true;
      }
    }

    /// <summary>
    /// Looks for "Use" plus the name in szPrintTag, and with no match the section prints. For
    /// example, DateP maps to UseDateP at index 5.
    /// </summary>
    private bool chkPrintMode(string UsePrintName) {
      bool Enable = true;
      for (int j = 0; j < szPrintTag.Length; j++) {
        if (szPrintTag[j] == "Use" + UsePrintName) {
          Enable = bPrintSection[j];
        }
      }
      return Enable;
    }

    /// <summary>
    /// The check mark means the detail pages are hidden. Checking hides pages 0 to 10 except 7, 8
    /// and 9, and unchecking shows them again. Pages 7 and 8, hidden in the constructor, and page 9
    /// are left as they are.
    /// </summary>
    private void toolMenuViewDetail_Click(object sender, EventArgs e) {
      if (toolMenuViewDetail.Checked == true) {
        toolMenuViewDetail.Checked = false;
        for (int i = 0; i < 11; i++) {
          if (i == 9) continue;
          if (i == 7) continue;
          if (i == 8) continue;

          this._tabPageManager.ChangeTabPageVisible(i, true);
        }
      }
      else {
        toolMenuViewDetail.Checked = true;
        for (int i = 0; i < 11; i++) {
          if (i == 9) continue;
          if (i == 7) continue;
          if (i == 8) continue;

          this._tabPageManager.ChangeTabPageVisible(i, false);
        }
      }
    }

    private void Form1_Load(object sender, EventArgs e) {

    }

    /// <summary>
    /// mode may list several codes separated by commas. With no flags, or no flag whose mode
    /// matches a code, the result is true; otherwise it is true only if at least one matching flag
    /// has envcheck 1. Example: DATE,DATEP with flags DATE (envcheck 0) and DATEP (envcheck 1)
    /// gives 2 matches and 1 enabled, so true.
    /// </summary>
    private bool ErrOutputMode(string mode) {
      if (this.ErrChk.Count == 0) {
        return true;
      }

      string[] szModeData = mode.Split(new string[] { "," }, StringSplitOptions.None);
      int cntEnable = 0;
      int cnt = 0;
      for (int i=0;i< this.ErrChk.Count;i++) {
        for(int j=0;j< szModeData.Length; j++) {
          if (this.ErrChk[i].mode == szModeData[j]) {
            cnt++;
            if (this.ErrChk[i].envcheck == 1) {
              cntEnable++;
            }
          }
        }
      }

      if (cnt == 0) return true;
      if (cnt > 0 && cntEnable > 0) return true;
      if (cnt > 0 && cntEnable == 0) return false;

      return true;
    }
    /// <summary>
    /// Counts the same way as ErrOutputMode but on setcheck. CreateErrorLogPdfData uses a false
    /// result to print the flag's own message instead of a no-errors line.
    /// </summary>
    private bool ErrRealOutputMode(string mode) {
      if (this.ErrChk.Count == 0) {
        return true;
      }

      string[] szModeData = mode.Split(new string[] { "," }, StringSplitOptions.None);
      int cntEnable = 0;
      int cnt = 0;
      for (int i = 0; i < this.ErrChk.Count; i++) {
        for (int j = 0; j < szModeData.Length; j++) {
          if (this.ErrChk[i].mode == szModeData[j]) {
            cnt++;
            if (this.ErrChk[i].setcheck == 1) {
              cntEnable++;
            }
          }
        }
      }

      if (cnt == 0) return true;
      if (cnt > 0 && cntEnable > 0) return true;
      if (cnt > 0 && cntEnable == 0) return false;

      return true;
    }

    /// <summary>
    /// Returns the message of the first flag whose mode equals the whole argument, or "" when none
    /// does. Unlike the two checks above, a comma list is not split, so DATE,DATEP matches only a
    /// flag with exactly that mode.
    /// </summary>
    private string ErrOutputModeMsg(string mode) {
      if (this.ErrChk.Count == 0) {
        return "";
      }

      for (int i = 0; i < this.ErrChk.Count; i++) {
        if (this.ErrChk[i].mode == mode) {
          return this.ErrChk[i].msg;
        }
      }      
      return "";
    }
  }
}
