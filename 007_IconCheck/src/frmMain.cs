/*
 * Reads run parameters from an XML settings file next to the executable, loads a rule list XML,
 * and once the form is shown runs one of two jobs before exiting the application. Both jobs
 * compare the rules with the folder and file listing recorded in CSRESULTSTRUCT.XML under
 * SeikaPath, and write their findings as Data elements into IconCheckRet.xml next to the
 * executable. SPECLIST mode outputs the spec entries whose folder is listed. CHECK mode walks the
 * FolderCheck rules recursively, then applies subfolder-name rules, and collects error strings in
 * the shared errList. Load must run before Shown, because every job reads the fields filled by
 * LoadIni and the document filled by LoadSetList.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using System.Xml;

namespace IconCheck
{
    public partial class frmMain : Form
    {
        //'#構成体設定ファイルのチェック
        //'#LimsICON\StartupPath\IconCheckIni.xml
        //'#LimsICON\StartupPath\IconCheckList.xml
        public string gIniFile = Path.Combine(Application.StartupPath, "IconCheckIni.xml");
        /// <summary>
        /// Both files are resolved against the executable's folder, not the working directory, so
        /// the same files are read wherever the tool is launched from.
        /// </summary>
        public string gSetListFile = Path.Combine(Application.StartupPath, "IconCheckList.xml");

        /// <summary>
        /// Rule list loaded once in frmMain_Load; both jobs query it with XPath built from SpecID
        /// and IndexCD.
        /// </summary>
        public XmlDocument xListDoc = new System.Xml.XmlDocument();
        /// <summary>
        /// Collects CHECK-mode error strings from getIconErrorCheckSub and SubFoldersErrorOutput.
        /// IconErrorCheckFile and IconErrorCheckFileRequired declare a local of the same name,
        /// which hides this field inside them.
        /// </summary>
        public List<string> errList = new List<string>();

        //'#パラメータ
        public string StartupMode = "";  //'#'SPECLIST' or 'CHECK'
        /// <summary>
        /// Like the other parameters, this stays empty when the settings file lacks the element or
        /// fails to load.
        /// </summary>
        public string Minist = "";
        /// <summary>
        /// SpecID is matched as a substring of a Minist element's SpecID attribute, and IndexCD
        /// exactly against an IndexCD element's ID.
        /// </summary>
        public string SpecID = "";
        public string IndexCD = "";
        /// <summary>
        /// Root of the result folder; a final DATA segment is dropped before CSRESULTSTRUCT.XML is
        /// looked up.
        /// </summary>
        public string SeikaPath = "";

        public frmMain()
        {
            InitializeComponent();
        }

        private void frmMain_Load(object sender, EventArgs e)
        {
            // LoadIni reports its own failure and lets loading continue, but LoadSetList has no
            // handler, so a missing or malformed IconCheckList.xml throws out of the Load event.
            LoadIni();
            LoadSetList();
        }

        private void frmMain_FormClosing(object sender, System.Windows.Forms.FormClosingEventArgs e)
        {
            xListDoc = null;
        }

        private void frmMain_Shown(object sender, EventArgs e)
        {
            // Repaints and pumps messages so the checking label is visible before the synchronous
            // job blocks the UI thread.
            Refresh();
            System.Windows.Forms.Application.DoEvents();
            if (StartupMode == "SPECLIST")
            {
                getSpecList();
            }
            else if (StartupMode == "CHECK")
            {
                getIconErrorCheck();
            }
            // The form only shows progress: the application exits after the job, and with any
            // StartupMode other than the two known values it exits without writing
            // IconCheckRet.xml.
            System.Windows.Forms.Application.Exit();
        }

        //'#INIファイルの読み込み
        private void LoadIni()
        {
            XmlDocument xDoc = new XmlDocument();
            try
            {
                xDoc.Load(gIniFile);
                XmlNode xNode = null;
                // A query starting with // takes the first matching element anywhere in the
                // document, so the nesting of these elements does not matter.
                xNode = xDoc.SelectSingleNode("//Mode");
                if (xNode != null)
                {
                    StartupMode = xNode.InnerText;
                }
                xNode = xDoc.SelectSingleNode("//Minist");
                if (xNode != null)
                {
                    Minist = xNode.InnerText;
                }
                xNode = xDoc.SelectSingleNode("//SpecID");
                if (xNode != null)
                {
                    SpecID = xNode.InnerText;
                }
                xNode = xDoc.SelectSingleNode("//IndexCD");
                if (xNode != null)
                {
                    IndexCD = xNode.InnerText;
                }
                xNode = xDoc.SelectSingleNode("//SeikaPath");
                if (xNode != null)
                {
                    SeikaPath = xNode.InnerText;
                }
            }
            catch (Exception ex)
            {
                // The error is shown but not rethrown, so fields read before the failure keep
                // their values and the rest stay empty.
                System.Windows.Forms.MessageBox.Show("Error on LoadIni :" + ex.Message);
            }
        }

        //'#構成体設定ファイルの読み込み
        private void LoadSetList()
        {
            xListDoc.Load(gSetListFile);
        }

        private String getNodeInnerText(XmlNode xNode)
        {
            // Lets callers read an optional attribute such as Required without a null check; an
            // absent node counts as empty text.
            if (xNode == null)
            {
                return "";
            }
            return xNode.InnerText;
        }

        private bool chkNodeNotNullAndChildnodes(XmlNode xNode)
        {
            // Used so that a CSRESULTSTRUCT.XML folder entry without children is treated the same
            // as a missing one.
            if (xNode == null)
            {
                return false;
            }
            else if (xNode.ChildNodes.Count == 0)
            {
                return false;
            }

            return true;
        }

        //'#SELECT文字列に指定された要素の一覧を出力
        private void getSpecList()
        {
            // The result file is removed and at once rewritten with an empty ResultData, so an
            // early return still leaves a valid empty result and not one from an earlier run.
            string fpath = Path.Combine(Application.StartupPath, "IconCheckRet.xml");
            if (File.Exists(fpath))
            {
                File.Delete(fpath);
            }

            XmlDocument xDoc = new XmlDocument();
            xDoc.LoadXml("<IconCheckRet><ResultData></ResultData></IconCheckRet>");
            xDoc.Save(fpath);
            //#対象要素を抽出
            XmlNodeList xList = xListDoc.SelectNodes("//Minist[contains(@SpecID,'" + SpecID + "')]/IndexCD[@ID='" + IndexCD + "']/SpecList/SpecFolder");
            // The query above selects SpecFolder entries under any Minist whose SpecID attribute
            // contains SpecID and whose IndexCD child has an ID equal to IndexCD.
            if (xList == null)
            {
                return;
            }
            //#SpecList要素の値を出力
            XmlNode rNode = xDoc.SelectSingleNode("//ResultData");
            // Keyed by SpecID so each spec is output once, and the first SpecName seen is kept.
            // Example: SpecFolder entries (A, D1, x) and (B, D1, y), with both folders listed,
            // give the single entry "D1,x".
            Dictionary<string, string> fList = new Dictionary<string, string>();
            foreach (XmlNode xNode in xList)
            {
                //'#<SpecFolder Name="EDR-03v102" SpecID="D120004" SpecName="管理計画（土木）【ICON】" />
                string specfolder = xNode.Attributes["Name"].InnerText;
                string specid = xNode.Attributes["SpecID"].InnerText;
                string specname = xNode.Attributes["SpecName"].InnerText;
                //#フォルダーの法検証
                if (chkCsResultStructFolder(SeikaPath, specfolder))
                {
                    //'#重複確認
                    if (!fList.ContainsKey(specid))
                    {
                        fList.Add(specid, specname);
                    }
                }
            }
            if (fList.Count > 0)
            {
                //#出力リストの作成
                foreach (KeyValuePair<string, string> kvp in fList)
                {
                    // Each entry becomes one Data element with the text "SpecID,SpecName".
                    string spec = kvp.Key + "," + kvp.Value;
                    XmlNode nNode = xDoc.CreateNode(XmlNodeType.Element, "Data", "");
                    nNode.InnerText = spec;
                    rNode.AppendChild(nNode);
                }
            }
            // Saved again because the first save wrote only the empty skeleton.
            xDoc.Save(fpath);
        }

        //'#ICONフォルダーのCSRESULTSTRUCT.XMLに記録された情報と比較しチェックする
        private void getIconErrorCheck()
        {
            //#IconCheckRet.xmlの初期化
            string fpath = Path.Combine(Application.StartupPath, "IconCheckRet.xml");
            // Reset the same way as in getSpecList, so a missing FolderCheck rule still leaves an
            // empty result file.
            if (File.Exists(fpath))
            {
                File.Delete(fpath);
            }

            XmlDocument xDoc = new XmlDocument();
            xDoc.LoadXml("<IconCheckRet><ResultData></ResultData></IconCheckRet>");
            xDoc.Save(fpath);
            //#チェックに必要な要素を抽出
            XmlNode xNode = xListDoc.SelectSingleNode("//Minist[contains(@SpecID,'" + SpecID + "')]/IndexCD[@ID='" + IndexCD + "']/FolderCheck");
            // A FolderCheck with no children, or with no Folder child, ends the check with the
            // empty result already written.
            if (xNode == null || (!xNode.HasChildNodes))
            {
                return;
            }
            XmlNode cNode = xNode.SelectSingleNode("./Folder");
            if (cNode == null)
            {
                return;
            }
            // errList is an instance field, so it must be emptied before the walk fills it.
            errList.Clear();
            // The walk starts at the first Folder child and also visits every sibling after it.
            getIconErrorCheckSub(cNode);
            //#エラーの検出
            //#親ノードの同時検出できない項目を個別に検証
            //'#親ノードの禁止フィルター項目の出力
            SubFoldersErrorOutput(xNode);
            //#エラー出力
            XmlNode rNode = xDoc.SelectSingleNode("//ResultData");
            // Entries are written in the order found: errors from the FolderCheck walk first, then
            // subfolder-name errors.
            if (errList.Count > 0)
            {
                foreach (string str in errList)
                {
                    XmlNode nNode = xDoc.CreateNode(XmlNodeType.Element, "Data", "");
                    nNode.InnerText = str;
                    rNode.AppendChild(nNode);
                }
            }
            xDoc.Save(fpath);
        }

        //'#構成体情報とリストファイルの比較
        private void getIconErrorCheckSub(XmlNode xNode)
        {
            // Walks xNode and every following sibling, and recurses into the children of each
            // Folder, so one call covers a whole level of the rule tree; nodes named neither
            // Folder nor File, such as comments or text, are passed over.
            XmlNode cNode = xNode;
            do
            {
                if (cNode.Name == "Folder")
                {
                    //'#構成検証用のノードを探査し、構成対象かチェック
                    //#フォルダの比較
                    string fname = cNode.Attributes["Name"].InnerText;
                    // Path.GetFileName of this combined path gives the last segment of Name, which
                    // becomes %1, while %4 gets the full Name.
                    string fpath = Path.Combine(SeikaPath, fname);
                    XmlAttribute xAtt = cNode.Attributes["Required"];
                    if (xAtt != null && xAtt.InnerText == "true")
                    {
                        //'#必須フォルダ
                        if (!chkCsResultStructFolder(SeikaPath, fname))
                        {
                            errList.Add("D120053,%1:::" + Path.GetFileName(fpath) + ",%4:::" + fname);
                        }
                    }
                    // Children are visited only when the folder is listed in CSRESULTSTRUCT.XML,
                    // so an absent folder yields at most the D120053 error and no file errors
                    // beneath it.
                    if (chkCsResultStructFolder(SeikaPath, fname) && cNode.HasChildNodes)
                    {
                        getIconErrorCheckSub(cNode.FirstChild);
                    }
                }
                else if (cNode.Name == "File")
                {
                    //#ファイルの比較
                    string fname = cNode.ParentNode.Attributes["Name"].InnerText;
                    // fname here is the Name of the enclosing Folder rule, reported as %4.
                    List<string> fList = new List<string>();
                    XmlAttribute xAtt = cNode.Attributes["Required"];
                    // A Required attribute that is missing or has any value other than exactly
                    // "true" selects the optional-file branch.
                    if (getNodeInnerText(xAtt) != "true")
                    {
                        //#必須ファイル以外の比較
                        fList = IconErrorCheckFile(cNode);
                        if (fList.Count > 0)
                        {
                            // ErrorCode is read only when errors were found.
                            string errcode = cNode.Attributes["ErrorCode"].InnerText;
                            foreach (string fpath in fList)
                            {
                                // Each entry is a file and its allowed formats, separated by a
                                // tab. With ErrorCode E1 and folder DOC, the entry "A.txt", tab,
                                // "B*.pdf、C*.pdf" becomes
                                // "E1,%1:::A.txt,%3:::B*.pdf、C*.pdf,%4:::DOC".
                                string[] fs = fpath.Split('\t');
                                errList.Add(errcode + ",%1:::" + Path.GetFileName(fs[0]) + ",%3:::" + fs[1] + ",%4:::" + fname);
                            }
                        }
                    }
                    else
                    {
                        //#必須ファイルの比較
                        fList = IconErrorCheckFileRequired(cNode);
                        if (fList.Count > 0)
                        {
                            string errcode = cNode.Attributes["ErrorCode"].InnerText;
                            foreach (string fpath in fList)
                            {
                                // Each entry here is the Format text of a required pattern that no
                                // listed file matched.
                                errList.Add(errcode + ",%1:::" + fpath + ",%4:::" + fname);
                            }
                        }
                    }
                }
                cNode = cNode.NextSibling;
            } while (cNode != null);
        }

        //'#必須フォルダパス内の指定したファイル名とフォーマット一覧の比較検証
        private List<string> IconErrorCheckFileRequired(XmlNode xFileNode)
        {
            // Collects the Format text of every ConstantList pattern that no file listed for the
            // parent folder matches. conList and conWordList stay index-aligned, so pattern i
            // reports text i.
            List<string> errList = new List<string>();
            XmlNodeList cList = xFileNode.SelectNodes("./ConstantList");
            List<string> conList = new List<string>();
            List<string> conWordList = new List<string>();
            foreach (XmlNode cNode in cList)
            {
                conList.Add(cNode.InnerText);
                conWordList.Add(cNode.Attributes["Format"].InnerText);
            }
            //#フォルダのファイル一覧と比較検証
            string[] fnames = getCsResultStructFolderInFnames(SeikaPath, xFileNode.ParentNode.Attributes["Name"].InnerText);
            if (fnames == null)  //#フォルダがない場合終了
            {
                return errList;
            }
            //#検出したフォルダ内のファイルを比較対象のパターンと比較する
            for (int i=0;i<conList.Count; i++)
            {
                // Example: patterns ^A (Format A*) and ^B (Format B*) checked against files A1.pdf
                // and C1.pdf return only B*.
                string con = conList[i];
                //#ファイルネーム判定
                if (!FileNameCheckConList(fnames, con))
                {
                    errList.Add(conWordList[i]);
                }
            }
      
            return errList;
        }

        //'#指定フォルダパス内のファイル名とフォーマット一覧の比較検証
        private List<string> IconErrorCheckFile(XmlNode xFileNode)
        {
            // Reverse of the required check: each listed file must match at least one ConstantList
            // pattern, and each file that matches none is returned together with the joined Format
            // list.
            List<string> errList = new List<string>();
            XmlNodeList cList = xFileNode.SelectNodes("./ConstantList");
            List<string> conList = new List<string>();
            string conStr = "";
            foreach (XmlNode cNode in cList)
            {
                conList.Add(cNode.InnerText);
                // Formats are joined with the ideographic comma, so A* and B* give "A*、B*".
                conStr += (conStr == "" ? "" : "、") + cNode.Attributes["Format"].InnerText;
            }
            //#フォルダのファイル一覧と比較検証
            string[] fnames = getCsResultStructFolderInFnames(SeikaPath, xFileNode.ParentNode.Attributes["Name"].InnerText);
            if (fnames == null)  //#フォルダがない場合終了
            {
                return errList;
            }
            //#検出したフォルダ内のファイルを比較対象のパターンと比較する
            foreach (string fname in fnames)
            {
                //#ファイルネーム判定
                if (!FileNameCheckConList(fname, conList))
                {
                    // The tab separates the file from the formats, and getIconErrorCheckSub splits
                    // on it. With no ConstantList children, conList is empty and every listed file
                    // is returned.
                    errList.Add(fname + "\t" + conStr);
                }
            }
            return errList;
        }

        //'#パス文字列の最後に DATA があれば削除
        private string PathRemoveDataPathname(string rootpath)
        {
            // Compares the last path segment without regard to case, so C:\work\ICON\data becomes
            // C:\work\ICON. A trailing separator makes GetFileName return an empty string, so such
            // a path is kept unchanged.
            if (Path.GetFileName(rootpath).ToUpper() == "DATA")
            {
                return Path.GetDirectoryName(rootpath);
            }
            return rootpath;
        }

        //'#CSRESULTSTRUCT.XMLに指定フォルダの記載が確認できるか検証
        private bool chkCsResultStructFolder(string rootpath, string pathname)
        {
            // Reloads CSRESULTSTRUCT.XML on every call. A missing or malformed file makes Load
            // throw, and no method here catches it.
            XmlDocument xDoc = new XmlDocument();
            //CSRESULTSTRUCT.XMLを取得
            xDoc.Load(Path.Combine(PathRemoveDataPathname(rootpath), "CSRESULTSTRUCT.XML"));
            // Path must equal pathname exactly, case included; a prefix or partial path does not
            // match.
            XmlNode xNode = xDoc.SelectSingleNode("//Folder[@Path='" + pathname + "']");
            if (xNode == null)
            {
                //#フォルダの記載がない場合
                return false;
            }
            return true;
        }

        //'#CSRESULTSTRUCT.XMLの指定フォルダ名記載から含まれているファイルを一覧で出力
        private string[] getCsResultStructFolderInFnames(string rootpath, string pathname)
        {
            List<string> rList = new List<string>();
            String[] rStrList = null;
            XmlDocument xDoc = new XmlDocument();
            //#CSRESULTSTRUCT.XMLを取得
            xDoc.Load(Path.Combine(PathRemoveDataPathname(rootpath), "CSRESULTSTRUCT.XML"));
            XmlNode xNode = xDoc.SelectSingleNode("//Folder[@Path='" + pathname + "']");
            // Returns null, not an empty array, when the folder is absent or has no children; both
            // file checks test for that null and then report nothing.
            if (!chkNodeNotNullAndChildnodes(xNode))
            {
                //#フォルダの記載がない場合
                return rStrList;
            }
            //#記載対象のフォルダ内のファイル名を一覧化
            XmlNodeList fList = xNode.SelectNodes("./File");
            foreach (XmlNode fxNode in fList)
            {
                // Each File child's text is taken as a file name or path; the checks reduce it to
                // a name with Path.GetFileName.
                rList.Add(fxNode.InnerText);
            }
            return rList.ToArray();
        }

        //'#ファイルネームのチェック
        private bool FileNameCheckConList(string fpath, List<string> conlist)
        {
            // Returns true as soon as one pattern matches; with an empty pattern list it returns
            // false.
            string fname = Path.GetFileName(fpath);
            bool matchflg = false;
            for (int i = 0; i < conlist.Count; i++)
            {
                // IsMatch finds the pattern anywhere in the name unless it is anchored with ^ and
                // $, so the pattern pdf also matches a.pdf.bak.
                if (Regex.IsMatch(fname, conlist[i]))
                {
                    //#正しいファイルネームあり
                    matchflg = true;
                    break;
                }
            }
            return matchflg;
        }

        //'#フォルダ内にパターンに一致するファイル存在確認
        private bool FileNameCheckConList(string[] fpath, string conpattern)
        {
            // Same test with the roles swapped: true when any listed name matches the single
            // pattern, false for an empty array.
            bool matchflg = false;
            for (int i = 0; i < fpath.Length; i++)
            {
                string fname = Path.GetFileName(fpath[i]);
                if (Regex.IsMatch(fname, conpattern))
                {
                    //#正しいファイルネームあり
                    matchflg = true;
                    break;
                }
            }
            return matchflg;
        }

        //'#フォルダフィルター項目型クラス
        public class ClsFilter
        {
            /// <summary>
            /// Display text written into error messages.
            /// </summary>
            public string FormatData;
            /// <summary>
            /// Regular expression tested against folder names.
            /// </summary>
            public string FilterData;
        }

        //'#フォルダフィルター項目型クラス
        //'#親フォルダパス、フォルダ名、エラーコード、パターンフィルター
        public class ClsFolderFilterSet
        {
            /// <summary>
            /// For a rule this is the path prefix from the rule's Name; for a discovered folder it
            /// is the folder's full Path from CSRESULTSTRUCT.XML.
            /// </summary>
            public string ParentPath;
            /// <summary>
            /// The rule's ID for rules, and the last path segment for discovered folders.
            /// </summary>
            public string FolderName;
            /// <summary>
            /// Stays null on a discovered folder until a rule's prefix matches it; a non-null value
            /// marks the folder for checking.
            /// </summary>
            public string ErrorCode;
            public List<ClsFilter> Filter = new List<ClsFilter>();
            /// <summary>
            /// True once the folder name has matched a filter.
            /// </summary>
            public Boolean err;
        }

        //'#フォルダ内のサブフォルダ型エラー検出(XMLから)
        private void SubFoldersErrorOutput(XmlNode xFolderCheckNode)
        {
            // Rules come from FolderFormatCheck/SubFolderFormat under the FolderCheck node; each
            // gives a prefix (Name), an ID, an ErrorCode and ConstantList patterns.
            XmlNodeList sList = xFolderCheckNode.SelectNodes("./FolderFormatCheck/SubFolderFormat");
            // The candidates are every folder Path in CSRESULTSTRUCT.XML that contains ICON,
            // compared with case.
            string[] comInfoList = getCsResultStructFolderInFoldersLike(SeikaPath, "ICON");
            //#比較要素の一覧取得(XMLから)
            List<ClsFolderFilterSet> ruleSets = new List<ClsFolderFilterSet>();
            foreach (XmlNode sNode in sList)
            {
                string cParentPath = sNode.Attributes["Name"].InnerText;
                string cName = sNode.Attributes["ID"].InnerText;
                string cErrorCode = sNode.Attributes["ErrorCode"].InnerText;
                List<ClsFilter> cFilter = new List<ClsFilter>();
                XmlNodeList fxList = sNode.SelectNodes("ConstantList");
                foreach (XmlNode fxNode in fxList)
                {
                    cFilter.Add(new ClsFilter()
                    {
                        FormatData = fxNode.Attributes["Format"].InnerText,
                        FilterData = fxNode.InnerText
                    });

                }
                ruleSets.Add(new ClsFolderFilterSet()
                {
                    ParentPath = cParentPath,
                    FolderName = cName,
                    ErrorCode = cErrorCode,
                    Filter = cFilter,
                });
            }
            //#一覧取得要素とファイルの比較
            List<ClsFolderFilterSet> folderSets = new List<ClsFolderFilterSet>();
            // folderSets stays index-aligned with comInfoList, which the matching loop below
            // relies on when it reads folderSets[j] over comInfoList's length.
            for (int i = 0; i < comInfoList.Length; i++)
            {
                folderSets.Add(new ClsFolderFilterSet()
                {
                    ParentPath = comInfoList[i],
                    FolderName = Path.GetFileName(comInfoList[i])
                });
            }
            //#一致する親パスフィルターを取得して登録
            for (int i = 0; i < ruleSets.Count; i++)
            {
                // Prefix test by plain string comparison with case: rule Name ICON\PHOTO matches
                // ICON\PHOTO itself and ICON\PHOTO\P001. When several rules match one folder, the
                // later rule replaces the code and filters of the earlier one, because the list is
                // cleared before the copy.
                string com = ruleSets[i].ParentPath;
                for (int j = 0; j < comInfoList.Length; j++)
                {
                    string mat = folderSets[j].ParentPath;
                    int lenp = com.Length;
                    if (lenp <= mat.Length)
                    {
                        if (com == mat.Substring(0, lenp))
                        {
                            folderSets[j].ErrorCode = ruleSets[i].ErrorCode;
                            folderSets[j].Filter.Clear();
                            folderSets[j].Filter.AddRange(ruleSets[i].Filter);
                            folderSets[j].err = false;
                        }
                    }
                }
            }
            //#一致したディレクトリに対象があるか検証
            // Only folders that picked up an ErrorCode from some rule are tested. Here err becomes
            // true once the folder name matches any filter. Folders left false are the ones
            // reported below.
            for (int i = 0; i < folderSets.Count; i++)
            {
                if (folderSets[i].ErrorCode != null)
                {
                    //#ファイルの名前を判定
                    string mf = Path.GetFileName(folderSets[i].FolderName);
                    folderSets[i].err = false;
                    for (int j = 0; j < folderSets[i].Filter.Count; j++)
                    {
                        string ptn = folderSets[i].Filter[j].FilterData;
                        //#パターンの確認
                        if (Regex.IsMatch(mf, ptn))
                        {
                            folderSets[i].err = true;
                            break;
                        }
                    }
                }
            }
            //#エラー判定のあるディレクトリを出力
            for (int i = 0; i < folderSets.Count; i++)
            {
                // The message always uses code D120051; the rule's ErrorCode only decides whether
                // the folder is checked at all.
                if (folderSets[i].ErrorCode != null)
                {
                    if (!folderSets[i].err)
                    {
                        string fstr = "";
                        for (int j = 0; j < folderSets[i].Filter.Count; j++)
                        {
                            // Example: folder misc under ICON\PHOTO, with one filter whose Format
                            // is P###, is reported as
                            // "D120051,%1:::misc,%3:::P###,%4:::ICON\PHOTO\misc".
                            fstr += fstr == "" ? folderSets[i].Filter[j].FormatData : "、" + folderSets[i].Filter[j].FormatData;
                        }
                        errList.Add("D120051,%1:::" + Path.GetFileName(folderSets[i].FolderName) + ",%3:::" + fstr + ",%4:::" + folderSets[i].ParentPath);
                    }
                }
            }
        }

        //'#CSRESULTSTRUCT.XMLから指定文字列をパスに含むフォルダを一覧で出力
        private string[] getCsResultStructFolderInFoldersLike(string rootpath, string pathname)
        {
            List<string> rList = new List<string>();
            string[] rStrList = null;
            //#CSRESULTSTRUCT.XMLを取得
            XmlDocument xDoc = new XmlDocument();
            xDoc.Load(Path.Combine(PathRemoveDataPathname(rootpath), "CSRESULTSTRUCT.XML"));
            // contains() is a substring test with case, so ICON also matches paths where it is
            // part of a longer folder name.
            XmlNodeList xList = xDoc.SelectNodes("//Folder[contains(@Path,'" + pathname + "')]");
            if (xList == null)
            {
                //#フォルダの記載がない場合
                return rStrList;
            }
            //#記載対象のフォルダパスを一覧化
            foreach (XmlNode xNode in xList)
            {
                // Paths are returned in document order; with no matches the array is empty.
                rList.Add(xNode.Attributes["Path"].InnerText);
            }
            return rList.ToArray();
        }
    }
}
