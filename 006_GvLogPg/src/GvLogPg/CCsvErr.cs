/*
 * Collects error records in five public lists and orders the XML list by file, then element, then
 * error number, so equal errors sit next to each other. XmlErrListSort first numbers each entry's
 * file group and (file, element) group as zero-padded sort keys, then sorts on the joined keys
 * plus error number. getSumErrCount then walks a grouped list and gives each entry its position
 * within a run of equal keys.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace GvLogPg
{
    public class CCsvErr
    {
        //
        // Errorのリスト
        //
        public List<CErrCsv> DateErrList = new List<CErrCsv>();  // 日付関連のエラー項目
        public List<CErrCsv> DatepErrList = new List<CErrCsv>(); // 構成ファイル関連のエラー項目

        public List<CErrCsv> FileErrList = new List<CErrCsv>();  // 処理対象品ファイル関連のエラー項目
        public List<CErrCsv> XmlErrList = new List<CErrCsv>();   // Xmlのエラー項目
        public List<CErrCsv> IconErrList = new List<CErrCsv>();  // アイコン表示関連のエラー項目

        /// <summary>
        /// Returns one number per entry: 0 when its key differs from the previous entry's, else the
        /// previous number plus one. Only neighbours are compared, so the list must already be
        /// grouped; for Errno values A, A, B, A the result is 0, 1, 0, 0. An empty list gives an
        /// empty result.
        /// </summary>
        public List<int> getSumErrCount(List<CErrCsv> orglist, string strmode)
        {
            string strErrno = "";
            List<int> rc_counter = new List<int>();
            string orgerrno ="";

            for (int i = 0; i < orglist.Count; i++)
            {
                // カウンタを加算
                rc_counter.Add(0);
                // In "xml" mode the key is the same joined string XmlErrListSort sorts on; any
                // other mode compares the error number alone.
                if (strmode == "xml")
                {
                    orgerrno = orglist[i].SortKeyNum1 + "_" + orglist[i].SortKeyNum2 + "_" + orglist[i].Errno;
                }
                else {
                    orgerrno = orglist[i].Errno;
                }


                // １つめはスキップ
                if (i > 0)
                {
                    // エラーIDが同じならカウントアップ
                    if (strErrno == orgerrno)
                    {
                        rc_counter[i] = rc_counter[i - 1] + 1;
                    }
                }

                // 現在の数値をセーブ
                strErrno = orgerrno;
            }
            //
            // 加算数を返却
            //
            return rc_counter;
        }

        public void XmlErrListSort()
        {
            // With zero or one entry nothing is sorted and no sort keys are assigned.
            if (XmlErrList.Count < 2)
            {
                return;
            }

            //
            // Xmlファイル、タグ名 の順番になるまで単純並び替え
            //
            setSortKeysNames("index");
            setSortKeysNames("tag");

            // Exchange sort: each pass leaves the smallest remaining key at position i by swapping
            // whenever a later entry compares lower, about n squared over two comparisons.
            for(int i = 0; i < XmlErrList.Count-1; i++)
            {
                for (int j = i+1; j < XmlErrList.Count; j++)
                {
                    string str1 = XmlErrList[i].SortKeyNum1 + "_" + XmlErrList[i].SortKeyNum2 + "_" + XmlErrList[i].Errno;
                    string str2 = XmlErrList[j].SortKeyNum1 + "_" + XmlErrList[j].SortKeyNum2 + "_" + XmlErrList[j].Errno;

                    //
                    // 文字列比較。str1の方が大きければいれかえ
                    //
                    if (string.Compare(str1, str2) > 0)
                    {
                        SwapXmlErrList(i, j);
                    }
                }
            }
        }

        //
        // 入替
        //
        private void SwapXmlErrList(int cnt1, int cnt2)
        {
            CErrCsv tmp = XmlErrList[cnt1];
            XmlErrList[cnt1] = XmlErrList[cnt2];
            XmlErrList[cnt2] = tmp;
        }

        //
        // ソート用キーの設定
        //
        private void setSortKeysNames(string strmode)
        {
            // Counts groups found in this call, starting at 1: "index" gives each distinct Xmlname
            // a three-digit key, "tag" gives each distinct Xmlname and Tagname pair a six-digit
            // key. For Xmlnames a, b, a the index keys are 001, 002, 001.
            int filecntbaseNum = 0;

            for (int i = 0; i < XmlErrList.Count(); i++)
            {
                // Entries already keyed, by an earlier group or an earlier call, are skipped, so
                // each group is numbered once, at its first unkeyed member.
                if (strmode == "index")
                {
                    if (XmlErrList[i].SortKeyNum1 != "")
                    {
                        continue;
                    }
                }
                else if (strmode == "tag")
                {
                    if (XmlErrList[i].SortKeyNum2 != "")
                    {
                        continue;
                    }
                }
                filecntbaseNum++;

                for (int j = i; j < XmlErrList.Count(); j++)
                {
                    //
                    // XmlErrList[i]とXmlErrList[j]のXmlnameを比較。ツリー用のＫＥＹ
                    // XmlErrList[i]とXmlErrList[j]のTagnameを比較。タグ用のＫＥＹ
                    //
                    if (strmode == "index")
                    {
                        if (XmlErrList[j].SortKeyNum1 == "")
                        {
                            if (XmlErrList[i].Xmlname == XmlErrList[j].Xmlname)
                            {
                                XmlErrList[j].SortKeyNum1 = string.Format("{0:000}", filecntbaseNum);
                            }
                        }
                    }
                    else if (strmode == "tag")
                    {
                        if (XmlErrList[j].SortKeyNum2 == "")
                        {
                            if (XmlErrList[i].Tagname == XmlErrList[j].Tagname)
                            {
                                // The same element name in two files forms two groups, and the
                                // counter runs across the whole list, not per file.
                                if (XmlErrList[i].Xmlname == XmlErrList[j].Xmlname)
                                {
                                    XmlErrList[j].SortKeyNum2 = string.Format("{0:000000}", filecntbaseNum);
                                }
                            }
                        }
                    }
                }
            }
        }
    }

    //
    // Errorクラス
    //
    public class CErrCsv
    {
        public string Errno { get; set; }       // エラー番号
        public string Xmlname { get; set; }     // Xmlファイル
        public string Fname { get; set; }       // 処理対象ファイル
        public string Tagname { get; set; }     // Xmlの要素名
        public string Tagvalue { get; set; }    // Xmlの要素値
        public string Errmsg { get; set; }      // メッセージ
        public string SortKeyNum1 { get; set; } // ソート用のキー１
        public string SortKeyNum2 { get; set; } // ソート用のキー２

        /// <summary>
        /// Every string starts empty so key concatenation and the empty-key checks work without
        /// null checks.
        /// </summary>
        public CErrCsv()
        {
            this.Errno = "";
            this.Xmlname = "";
            this.Fname = "";
            this.Tagname = "";
            this.Tagvalue = "";
            this.Errmsg = "";
            this.SortKeyNum1 = "";
            this.SortKeyNum2 = "";
        }
        //
        // コンストラクタ（ヘッダー部分）
        //
        public CErrCsv(string errno, string xmlname, string fname, string tagname, string tagvalue, string errmsg)
        {
            this.Errno= errno;
            this.Xmlname = xmlname;
            this.Fname = fname;
            this.Tagname = tagname;
            this.Tagvalue = tagvalue;
            this.Errmsg = errmsg;
            this.SortKeyNum1 = "";
            this.SortKeyNum2 = "";
        }
    }
}
