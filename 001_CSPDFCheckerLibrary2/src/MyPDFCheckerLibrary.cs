/*
 * Checks a PDF read through iTextSharp against a fixed set of rules: page size and rotation,
 * thumbnails, encryption, embedded fonts, the opening view and page, and the outline tree. Open
 * must run first, because it creates the PdfReader that the checks read; it also resets the
 * thumbnail flag and the error list. Each check records its problems as CSPDFErrInfo entries and
 * returns a bool. Most checks clear the list before they run, so callers read ErrCount and ErrGet
 * right after each call. PageCheack, called once per page, builds up the thumbnail flag that
 * GetThumbCheck reports, and OutlinesCheck fills the count that GetOutlinesNum returns.
 */
using System;
using System.Collections.Generic;
using System.Security.Cryptography;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace CSPDFCheckerLibrary2
{
    public class MyPDFCheckerLibrary
    {
		/// <summary>
		/// Created by Open and replaced on each later Open. The checks use it inside try blocks, so
		/// a check run before any Open throws on the null reader and is reported as a read error.
		/// </summary>
		private PdfReader reader;
        /// <summary>
        /// Outline items counted by the last OutlinesCheck. If that check stops at an unlinked
        /// item, the count holds only the items reached before it stopped.
        /// </summary>
        private int OutlinesCnt;
        /// <summary>
        /// Starts true and is only ever set to false by PageThumbCheck. A single page with a
        /// thumbnail makes it stay false until the next Open resets it.
        /// </summary>
        private bool PageThumbFlag = true;
        /// <summary>
        /// Count of page leaves visited by SearchPageKids. When the OpenAction target page is
        /// found, it holds that page's 1-based position.
        /// </summary>
        private int StartPageNo;
        /// <summary>
        /// Errors from the most recent check. Each public check except GetPdfPageNum clears it
        /// first, and ErrCount and ErrGet read it.
        /// </summary>
        private CSPDFErrInfoList pErrInfoList;
        private string PdfFileName = "";
        /// <summary>
        /// Page-tree object numbers already walked during one OpenActionCheck, so a node reached
        /// twice is neither counted twice nor followed into a loop.
        /// </summary>
        private HashSet<int> visitedPageNodes = new HashSet<int>();
        /// <summary>
        /// Outline object numbers already entered during one OutlinesCheck, which guards the same
        /// way against repeated or circular /First and /Next links.
        /// </summary>
        private HashSet<int> visitedOutlineNodes = new HashSet<int>();
        public MyPDFCheckerLibrary()
        {
            this.reader = null;
            this.OutlinesCnt = 0;
            this.StartPageNo = 0;
            this.PageThumbFlag = true;
            this.pErrInfoList = new CSPDFErrInfoList();
            this.PdfFileName = "";
        }
        /// <summary>
        /// Closes the reader on finalization if one exists, and ignores any error from Close.
        /// </summary>
        ~MyPDFCheckerLibrary()
        {
            try
            {
                if (this.reader != null)
                {
                    this.reader.Close();
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// PDFファイル前処理←オープン
        /// </summary>
        /// <param name="strFileName">フルパスでのPDFファイル</param>
        /// <returns>
        /// true ：成功/
        /// false：失敗
        /// </returns>
        public bool Open(string strFileName)
        {
            bool Ret = false;
            // Clears the state left by a previous file. The visited sets and counters are reset by
            // the checks that use them instead.
            this.pErrInfoList.Clear();
            this.PageThumbFlag = true;
            this.PdfFileName = strFileName;
            // A null path is reported as a read error and returns false before any reader is
            // touched.
            if (this.PdfFileName == null)
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
                return Ret;
            }
            try
            {
                // The previous reader is closed before it is replaced, so one instance can check
                // several files in turn.
                if (this.reader != null)
                {
                    this.reader.Close();
                }
                this.reader = new PdfReader(strFileName);
                // Success requires a /Root entry in the trailer. A file that parses without one
                // returns false and adds no error entry.
                if (this.reader.Trailer.Get(PdfName.Root) != null)
                {
                    Ret = true;
                }
            }
            catch (BadPasswordException)
            {
                // 高度暗号化PDFの場合
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_HIGH_ENCRYPT, null);
            }
            catch (Exception ex)
            {
                // Exceptions other than BadPasswordException are sorted by their message text: an
                // unknown encryption type counts as high encryption, and anything else is a read
                // error that names the file.
                if (ex.Message.Contains("Unknown encryption type"))
                {
                    // 高度暗号化PDFの場合
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_HIGH_ENCRYPT, null);
                }
                else
                {
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, PdfFileName);
                }
            }
            return Ret;
        }
        /// <summary>
        /// PDFファイルのページ条件チェック
        /// </summary>
        /// <param name="nPageNo"></param>
        /// <returns></returns>
        public bool PageCheack(int nPageNo)
        {
            bool Ret = false;
            try
            {
                // Clearing here drops the previous page's errors, so read them after each call.
                // The thumbnail step only changes PageThumbFlag; the return value comes from the
                // layout check alone.
                this.pErrInfoList.Clear();
                //ページサムネール有無チェック
                this.PageThumbCheck(nPageNo);
                //ページレイアウト
                Ret = this.PageLayoutCheck(nPageNo);
            }
            catch
            {
                // Any exception from either step, such as one from a null reader, becomes a read
                // error and the page fails.
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
            }
            return Ret;
        }
        /// <summary>
        /// PDFファイルのページサイズ取得
        /// </summary>
        /// <param name="nPageNo">ページ番号（1から）</param>
        /// <param name="Width">ページ幅</param>
        /// <param name="Height">ページ高さ</param>
        /// <param name="Rotate">ページ回転角度</param>
        /// <returns>
        /// true ：成功/
        /// false：失敗
        /// </returns>
        private bool GetPageSize(int nPageNo, ref int Width, ref int Height, ref int Rotate)
        {
            bool Ret = false;
            // Sizes are truncated to whole units, so 595.92 becomes 595. A missing /Rotate entry
            // is taken as 0. The method always returns true.
            Width = (int)reader.GetPageSize(nPageNo).Width;
            Height = (int)reader.GetPageSize(nPageNo).Height;
            PdfNumber pn = reader.GetPageN(nPageNo).GetAsNumber(PdfName.Rotate);

            if (pn != null)
            {
                Rotate = pn.IntValue;
            }
            else
            {
                Rotate = 0;
            }
            Ret = true;
            return Ret;
        }
        /// <summary>
        /// ページレイアウトチェック
        /// A4短辺幅-15mmからA4短辺幅+15mmの範囲、
        /// A4長辺幅-15mmからA4長辺幅+15mmの範囲
        /// とページ回転0/180のみ許可
        /// </summary>
        /// <param name="nPageNo">ページ番号（1から）</param>
        /// <returns>
        /// true ：成功/
        /// false：失敗
        /// </returns>
        private bool PageLayoutCheck(int nPageNo)
        {
            bool Ret = false;
            int Width = 0;
            int Height = 0;
            int Rotate = 0;

            if (this.GetPageSize(nPageNo, ref Width, ref Height, ref Rotate))
            {
                // Bounds are exclusive on the truncated sizes, so widths 582 to 609 and heights
                // 826 to 858 pass. A portrait A4 page of 595 by 842 passes; the same page stored
                // as 842 by 595 fails on its width.
                if (Width > 581 && Width < 610 && Height > 825 && Height < 859)
                {
                    // Only rotations of 0 and 180 pass. A page that fits the size but has /Rotate
                    // 90 still gets the layout error.
                    if (Rotate == 0 || Rotate == 180)
                    {
                        Ret = true;
                        return Ret;
                    }
                }
                // The info text is the page number as a string, for example "3".
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_LAYOUT, nPageNo + "");
            }
            return Ret;
        }
        /// <summary>
        /// PDFファイル中のページ数取得
        /// </summary>
        /// <param name="nPageNum">ページ数</param>
        /// <returns>
        /// true ：成功/
        /// false：失敗
        /// </returns>
        public bool GetPdfPageNum(ref int nPageNum)
        {
            bool Ret = false;
            try
            {
                // Unlike the other checks, this method leaves the error list as it is and adds a
                // read error only if the access throws.
                nPageNum = this.reader.NumberOfPages;
                Ret = true;
            }
            catch
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
            }
            return Ret;
        }
        /// <summary>
        /// PDFファイル中の全ページのサムネール有無チェック
        /// </summary>
        /// <returns>
        /// true：なし
        /// false：あり
        /// </returns>
        public bool GetThumbCheck()
        {
            this.pErrInfoList.Clear();
            // Reports the flag built up by PageCheack calls since the last Open, so it covers only
            // pages already passed to PageCheack. True means none of those pages had a /Thumb
            // entry.
            if (!this.PageThumbFlag)
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_PAGETHUMB, null);
            }
            return this.PageThumbFlag;
        }
        /// <summary>
        /// ページサムネール有無チェック
        /// </summary>
        /// <param name="nPageNo">ページ番号（1から）</param>
        private void PageThumbCheck(int nPageNo)
        {
            //サムネールが一つでもあれば、PageThumbFlag=falseにする。
            if (this.IsPdfNameObject(nPageNo, PdfName.Thumb))
            {
                this.PageThumbFlag = false;
            }
        }
        /// <summary>
        /// 暗号化ファイルかどうかチェック
        /// </summary>
        /// <returns>
        /// true：非暗号化
        /// false：暗号化
        /// </returns>
        public bool EncryptCheck()
        {
            bool Ret = false;

            try
            {
                this.pErrInfoList.Clear();
                // A file that the reader reports as encrypted fails with the encryption error and
                // no info text.
                if (!this.reader.IsEncrypted())
                {
                    Ret = true;
                }
                else
                {
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_ENCRYPT, null);
                }
            }
            catch
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
            }
            return Ret;
        }

        /// <summary>
        /// 全ページのフォントが埋め込まれていないかチェック
        /// </summary>
        /// <returns>
        /// true：フォント未埋込
        /// false：フォント埋込あり
        /// </returns>
        public bool FontCheck()
        {
            // Starts true, so a document with no pages, or with no font resources on any page,
            // passes.
            bool Ret = true;
            int nPageNum = 0;

            PdfDictionary dictfont = null;

            try
            {
                this.pErrInfoList.Clear();
                // If the page count cannot be read, GetPdfPageNum has already added the read
                // error.
                if (!this.GetPdfPageNum(ref nPageNum))
                {
                    return false;
                }
                for (int loopi = 1; loopi <= nPageNum; loopi++)
                {

                    // A page whose dictionary has no /Resources entry is skipped and leaves Ret
                    // unchanged.
                    PdfDictionary Resources = this.reader.GetPageN(loopi).GetAsDict(PdfName.Resources);

                    if (Resources != null)
                    {
                        dictfont = Resources.GetAsDict(PdfName.Font);

                        if (dictfont != null)
                        {
                            // Stops at the first page that fails. Every search level also stops at
                            // its first failure, so each call records at most one font error.
                            Ret = this.FontSearch(dictfont);
                            if (!Ret)
                            {
                                break;
                            }
                        }
                        else
                        {
                            // A page that has XObjects but no /Font dictionary is skipped, and its
                            // XObjects are not examined.
                            if (Resources.GetDirectObject(PdfName.Xobject) != null)
                            {
                                continue;
                            }
                            // The resource dictionary is passed in like a font dictionary, so only
                            // a /FontDescriptor, /DescendantFonts, /R or /F entry in it is
                            // examined.
                            Ret = this.FontSearchSub(Resources, true);
                            if (Ret == true)
                            {
                                continue;
                            }
                            break;
                        }
                    }
                }
            }
            catch
            {
                // Any exception, including a null reached while walking font entries, becomes a
                // read error and a false result.
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
                Ret = false;
            }
            return Ret;
        }
        private bool FontSearch(PdfDictionary inObjD)
        {
            bool Ret = true;
            PdfName fontRezName = null;
            PdfDictionary fontRezObj = null;
            PdfName[] keyVal = null;

            // Keys are copied to an array first. Each key's text has its leading slash removed and
            // is rebuilt into a name, which is used to fetch that font's dictionary.
            keyVal = new PdfName[inObjD.Keys.Count];
            inObjD.Keys.CopyTo(keyVal, 0);
            for (int loopi = 0; loopi < inObjD.Keys.Count; loopi++)
            {
                fontRezName = new PdfName(keyVal[loopi].ToString().Substring(1));
                fontRezObj = inObjD.GetAsDict(fontRezName);
                // A font entry that is not a dictionary gives null here, and FontSearchSub then
                // throws on it, which FontCheck reports as a read error.
                Ret = this.FontSearchSub(fontRezObj, true);
                if (!Ret)
                {
                    break;
                }
            }
            return Ret;
        }
        /// <summary>
        /// Returns true when no embedded font file is found under inObjD. A direct /FontDescriptor
        /// is checked at once. Otherwise the descriptor of each /DescendantFonts entry is checked.
        /// Otherwise, on the first level only (chkRFFlg true), each dictionary in an /R array, or
        /// else an /F array, is searched again with chkRFFlg false, which limits the recursion to
        /// one extra level.
        /// </summary>
        private bool FontSearchSub(PdfDictionary inObjD, bool chkRFFlg)
        {
            // Ret starts false, so an empty /DescendantFonts array, one whose entries all lack a
            // descriptor, or an empty /R or /F array returns false with no font error.
            bool Ret = false;
            PdfDictionary workID = null;
            PdfArray rArray = null;
            workID = inObjD.GetAsDict(PdfName.Fontdescriptor);
            if (workID == null)
            {
                // 子レベルのフォント情報でチェック
                rArray = inObjD.GetAsArray(PdfName.Descendantfonts);
                if (rArray == null)
                {
                    // 子のレベルもなければここでデータ終了
                    if (chkRFFlg == false) return true;

                    // /Rか/Fの配列があれば、その要素のフォント情報を
                    // もう一度チェックする
                    rArray = inObjD.GetAsArray(PdfName.R);
                    if (rArray == null)
                    {
                        rArray = inObjD.GetAsArray(PdfName.F);
                    }
                    if (rArray == null) return true;

                    for (int loopi = 0; loopi < rArray.ArrayList.Count; loopi++)
                    {
                        workID = rArray.GetAsDict(loopi);
                        Ret = this.FontSearchSub(workID, false);
                        if (Ret == false)
                        {
                            break;
                        }
                    }
                }
                else
                {
                    for (int loopi = 0; loopi < rArray.ArrayList.Count; loopi++)
                    {
                        workID = rArray.GetAsDict(loopi);
                        // Each descendant must be a dictionary or this line throws. A descendant
                        // without a descriptor is skipped.
                        workID = workID.GetAsDict(PdfName.Fontdescriptor);
                        if (workID != null)
                        {
                            Ret = this.LastFontCheck(workID);
                            if (Ret == false)
                            {
                                break;
                            }
                        }
                    }
                }
            }
            else
            {
                Ret = this.LastFontCheck(workID);
            }
            return Ret;
        }
        /// <summary>
        /// フォント記述子に埋込フォントがないかチェック
        /// </summary>
        /// <param name="inObjD"></param>
        /// <returns>
        /// true：フォント未埋込
        /// false：フォント埋込あり
        /// </returns>
        private bool LastFontCheck(PdfDictionary inObjD)
        {
            bool Ret = false;
            // A descriptor counts as embedded if any of /FontFile, /FontFile2 or /FontFile3 is
            // present. Such a font adds one font error with no info text and returns false.
            if (inObjD.GetDirectObject(PdfName.Fontfile) == null &&
                inObjD.GetDirectObject(PdfName.Fontfile2) == null &&
                inObjD.GetDirectObject(PdfName.Fontfile3) == null)
            {
                Ret = true;
            }
            else
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_FONT, null);
            }

            return Ret;
        }
        /// <summary>
        /// OpenActionチェック
        /// </summary>
        /// <returns>
        /// true：条件一致
        /// false：条件不一致
        /// </returns>
        public bool OpenActionCheck()
        {
            bool Ret = false;
            PdfArray destArray = null;
            try
            {
                this.pErrInfoList.Clear();
                // The page counter and visited set are reset here because SearchPageKids counts
                // into them.
                this.StartPageNo = 0;
                this.visitedPageNodes.Clear();
                // /OpenAction may hold a destination array directly, or an action dictionary whose
                // /D entry is that array. If neither is found, the result is reported with the
                // default label.
                PdfObject OpenActionObj = this.reader.Catalog.GetDirectObject(PdfName.Openaction);

                if (OpenActionObj == null)
                {
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "デフォルト");
                    return Ret;
                }
                if (OpenActionObj.GetType() == typeof(PdfArray))
                {
                    destArray = (PdfArray)OpenActionObj;
                }
                else
                {
                    // Any object type other than an array or a dictionary fails this cast and
                    // becomes a read error.
                    destArray = ((PdfDictionary)OpenActionObj).GetAsArray(PdfName.D);
                    if (destArray == null)
                    {
                        this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "デフォルト");
                        return Ret;
                    }
                }
                // The zoom is judged first. Its result stands unless the start-page check below
                // fails, so the list can hold both an open-action error and a start-page error.
                Ret = this.BairitsuCheck(destArray);
                // Element 0 of the destination is the target page. When it is not an indirect
                // reference, for example a page number, the start-page check is skipped.
                PdfIndirectReference destPageRef = destArray.GetAsIndirectObject(0);
                // The page tree is reached through trailer /Root and then catalog /Pages. If
                // /Pages is missing, the zoom result is returned.
                PdfIndirectReference rootRef = (PdfIndirectReference)this.reader.Trailer.Get(PdfName.Root);
                PdfDictionary catalog = (PdfDictionary)this.reader.GetPdfObject(rootRef.Number);
                PdfIndirectReference pagesRef = (PdfIndirectReference)catalog.Get(PdfName.Pages);

                if (pagesRef == null) return Ret;
                if (destPageRef != null)
                {
                    // If the target is not found in the tree, the zoom result is left unchanged.
                    if (this.SearchPageKids(pagesRef.Number, destPageRef.Number) == true)
                    {
                        // For example, kids [P1, P2, P3] with target P2 leave StartPageNo at 2,
                        // which gives a start-page error with info "2".
                        if (this.StartPageNo != 1)
                        {
                            this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_STARTPAGE, StartPageNo.ToString());
                            Ret = false;
                        }
                    }
                }
            }
            catch
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
            }

            return Ret;
        }
        /// <summary>
        /// 表示倍率チェック
        /// </summary>
        /// <param name="objArry"></param>
        /// <returns>
        /// true：正常
        /// false：anⅰ
        /// </returns>
        private bool BairitsuCheck(PdfArray objArry)
        {
            // Searches the whole destination array for the view name and tests /XYZ first. In
            // [page /XYZ left top zoom], element 4 is the zoom, and only a zoom of exactly 1
            // passes.
            bool Ret = false;
            //条件[true]
            if (objArry.ArrayList.Contains(PdfName.Xyz))
            {
                //倍率-----------------------
                if (objArry.GetAsNumber(4) == null)
                {
                    // A zoom that is not a number, such as PDF null, is reported with the default
                    // label.
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "デフォルト");
                }
                else if (objArry.GetAsNumber(4).FloatValue != 1)
                {
                    // The zoom is shown as a truncated percentage: 1.5 gives "150%" and 0.333
                    // gives "33%".
                    int opvalue = (int)(objArry.GetAsNumber(4).FloatValue * 100);

                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, opvalue + "%");
                }
                else
                {
                    Ret = true;
                }
            }
            //条件[false]----------------
            else if (objArry.ArrayList.Contains(PdfName.Fit))
            {
                // Each fit mode fails with its own label as the info text.
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "｢全体表示｣");
            }
            else if (objArry.ArrayList.Contains(PdfName.Fith))
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "｢幅に合わせる｣");
            }
            else if (objArry.ArrayList.Contains(PdfName.Fitbh))
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "｢描写領域の幅に合わせる｣");
            }
            else if (objArry.ArrayList.Contains(PdfName.Fitv))
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "｢高さに合わせる｣");
            }
            else if (objArry.ArrayList.Contains(PdfName.Fitbv))
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_OPENACTION, "｢描写領域の高さに合わせる｣");
            }
            else
            {
                //[Fit][FitBH][FitV][FitBV]以外はOK
                Ret = true;
            }

            return Ret;
        }
        /// <summary>
        /// 子供オブジェクトを探索して、始点である目的のＰＤＦＯｂｊｅｃｔなら第何ページ？
        /// を返り値で返す。
        /// </summary>
        /// <param name="iObjectNo">探索元となるＰＤＦオブジェクトのエントリー番号</param>
        /// <param name="iStartObjectNo">探索目標ＰＤＦオブジェクトのエントリー番号</param>
        /// <returns>
        /// true：一致
        /// false：nⅰ
        /// </returns>
        private bool SearchPageKids(int iObjectNo, int iStartObjectNo)
        {
            bool Ret = false;
            PdfArray KidsArray = null;

            // A node already visited returns false without being counted, so shared or circular
            // /Kids entries cannot loop or be counted twice.
            if (!this.visitedPageNodes.Add(iObjectNo))
            {
                return Ret;
            }
            //ＰＤＦオブジェクトを取得
            PdfDictionary tObj = (PdfDictionary)reader.GetPdfObject(iObjectNo);

            //ページオブジェクトか判定
            if (tObj.Get(PdfName.TYPE).ToString() == PdfName.Page.ToString())
            {
                //ページ数の取得
                this.StartPageNo += 1;

                //一致判定
                if (iObjectNo == iStartObjectNo)
                {
                    // Every /Page leaf increments the counter before the match test, and leaves
                    // are reached in depth-first order. On a match, StartPageNo is therefore the
                    // page's 1-based position.
                    Ret = true;
                }
                return Ret;
            }
            else
            {
                //子供要素のチェック
                KidsArray = tObj.GetAsArray(PdfName.Kids);
                if (KidsArray == null)
                {
                    return Ret;
                }
                //子供引数（ページ）のチェック
                for (int loopi = 0; loopi < KidsArray.ArrayList.Count; loopi++)
                {
                    // Kids stored as direct dictionaries rather than references are skipped and
                    // not counted.
                    PdfIndirectReference Kid = KidsArray.GetAsIndirectObject(loopi);
                    if (Kid != null)
                    {
                        //ページの木を探索
                        Ret = this.SearchPageKids(Kid.Number, iStartObjectNo);
                        // The search stops at the first match, so the counter is not advanced past
                        // the target.
                        if (Ret)
                        {
                            break;
                        }
                    }
                }
            }

            return Ret;
        }
        /// <summary>
        /// PDFファイル中のアウトラインの数
        /// </summary>
        public int GetOutlinesNum()
        {
            // Meaningful only after OutlinesCheck. It is the number of items counted before that
            // check finished or stopped.
            return this.OutlinesCnt;
        }
        private bool OutlineLinkCheck(PdfDictionary chkobj)
        {
            bool Ret = false;

            // An outline item passes if it has an /A action or a /Dest entry. The value itself is
            // not examined.
            if (chkobj.Get(PdfName.A) == null && chkobj.Get(PdfName.Dest) == null)
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_LINKOUTLINES, null);
                return Ret;
            }
            Ret = true;
            return Ret;
        }
        /// <summary>
        /// Walks the outline tree depth-first from one node. The node's /First child is checked,
        /// counted and recursed into. Next, the node's own link is checked if it has a /Title. The
        /// loop then moves to /Next and counts that sibling. It returns false at the first unlinked
        /// item. Example: root First A, A Next B and B First C counts A, B and C, for a total of 3.
        /// </summary>
        private bool OutlinesCheckWork(PdfDictionary next)
        {
            bool Ret = false;
            while (true)
            {
                // ある直下の子ノードをチェック（深さ優先的なもの）
                PdfIndirectReference First = (PdfIndirectReference)next.Get(PdfName.First);
                // A child already visited is not entered again, which also stops cycles that point
                // back to an ancestor.
                if (First != null && this.visitedOutlineNodes.Add(First.Number))
                {
                    PdfDictionary obj = (PdfDictionary)reader.GetPdfObject(First.Number);
                    if (!this.OutlineLinkCheck(obj))
                    {
                        //リンクされていないOutlineの存在をチェック
                        return Ret;
                    }
                    // アウトライン数のカウント
                    this.OutlinesCnt++;
                    // The recursive call checks the child's own link again, then handles that
                    // child's children and its whole sibling chain.
                    if (!this.OutlinesCheckWork((PdfDictionary)reader.GetPdfObject(First.Number)))
                    {
                        // 出来るだけ早く、回帰させる
                        return Ret;
                    }
                }

                // PdfName.Title があったら、リンクが存在するかどうかもチェックしておく
                if (next.Get(PdfName.Title) != null
                    // リンクされていないOutlineの存在をチェック
                    && !this.OutlineLinkCheck(next))
                {
                    return Ret;
                }

                // これから　次の兄弟へ
                PdfIndirectReference Next = (PdfIndirectReference)next.Get(PdfName.Next);
                // The chain ends at a missing /Next. It also ends at a /Next that was already
                // visited, so a looping sibling list terminates.
                if (Next == null || !this.visitedOutlineNodes.Add(Next.Number)) break;

                // アウトライン数のカウント
                next = (PdfDictionary)reader.GetPdfObject(Next.Number);
                this.OutlinesCnt++;
            }

            Ret = true;
            return Ret;
        }
        /// <summary>
        /// ファイルアウトラインのチェック
        /// </summary>
        /// <returns>
        /// true：アウトラインチェック正常
        /// false：アウトラインチェック異常
        /// </returns>
        public bool OutlinesCheck()
        {
            bool Ret = false;

            try
            {
                this.pErrInfoList.Clear();
                //アウトライン数を初期化
                this.OutlinesCnt = 0;
                this.visitedOutlineNodes.Clear();
                //アウトラインオブジェクトを取得
                PdfIndirectReference oth = (PdfIndirectReference)this.reader.Catalog.Get(PdfName.Outlines);
                if (oth == null)
                {
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_NOOUTLINES, null);
                    return Ret;
                }
                //アウトラインの子ノード情報取得
                this.visitedOutlineNodes.Add(oth.Number);
                PdfDictionary fromOutlinesTbl = (PdfDictionary)this.reader.GetPdfObject(oth.Number);
                Ret = this.OutlinesCheckWork(fromOutlinesTbl);

                // 処理中に全部空であることが判明した
                if (Ret == true && this.OutlinesCnt == 0)
                {
                    // A root with no items passes the walk but is still reported as having no
                    // outlines.
                    this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_NOOUTLINES, null);
                    Ret = false;
                }
            }
            catch
            {
                this.pErrInfoList.add(CSPDFErrInfo.PDF_ERRID_READ, this.PdfFileName);
            }
            return Ret;
        }
        /// <summary>
        /// オブジェクトが存在するか判定
        /// </summary>
        /// <param name="nPage">ページ番号（1から）</param>
        /// <param name="CkPdfName">存在判定ＰＤＦ名前オブジェクト</param>
        /// <returns>
        /// true：あり
        /// false：なし
        /// </returns>
        private bool IsPdfNameObject(int nPage, PdfName CkPdfName)
        {
            bool Ret = false;

            if (CkPdfName == null)
            {
                return Ret;
            }

            if (this.GetPdfObject(nPage, CkPdfName) != null)
            {
                Ret = true;
            }

            return Ret;
        }
        /// <summary>
        /// 指定されたＰＤＦページのＰＤＦＯｂｊｅｃｔをＧＥＴ（取得）する。
        /// </summary>
        /// <param name="nPage">ページ番号（1から）</param>
        /// <param name="targetPdfObject">ＧＥＴするＰＤＦ名前オブジェクト</param>
        /// <returns>
        /// オブジェクト
        /// </returns>
        private PdfObject GetPdfObject(int nPage, PdfName targetPdfObject)
        {
            PdfObject Ret = null;

            if (targetPdfObject == null)
            {
                return Ret;
            }
            // Looks up the name in the page dictionary for nPage and returns the raw entry, so an
            // entry stored as an indirect reference still counts as present.
            Ret = this.reader.GetPageN(nPage).Get(targetPdfObject);
            return Ret;
        }
        public int ErrCount()
        {
            // Reflects only the most recent check, because each check clears the list first.
            return this.pErrInfoList.Count();
        }
        public CSPDFErrInfo ErrGet(int index)
        {
            return this.pErrInfoList.Get(index);
        }
    }
}
