/*
 * Checks whether the bounding box recorded in a product index XML agrees with the coordinate
 * ranges defined for that index's address codes in a Shift_JIS CSV, and writes "True" (error) or
 * "False" into the ResultError node of a result XML. Main creates ClsMain and calls StartMain,
 * which keeps its settings in the g-prefixed fields, reads them from an XML settings file beside
 * the executable, collects the index's address codes and boundary values, loads the matching CSV
 * rows, and compares each row with ChkPosRange. Every step writes a timestamped line to
 * DebugLog.txt, so gDebugFile has to be set before the first DebugAddLog call.
 */
using System;
using System.Drawing;
using System.Text;
using System.Collections.Generic;
using System.Windows.Forms;
using System.Xml;
using System.IO;
using System.Linq;

namespace GvAddrRangeChk
{
	public class ClsMain
	{
		public string gIniFile = "";
		public string gResultFile = "";
		/// <summary>
		/// 1 means the check passes if any matched range agrees with the index box; 2 means every
		/// matched range must agree. StartMain turns any other value into 1.
		/// </summary>
		public int gRangeCheckType = 1;
		public string gAddressListFile = "";
		public string gSeikaPath = "";
		public string gSeikaIndexFile = "";
		public string gSeikaIndexFullPath = "";
		public string gDebugFile = "";

		/// <summary>
		/// Each return statement returns true, so the caller learns the outcome only from the
		/// result file and the debug log. gIniFile must be assigned before the first GetXmlIniData
		/// call, because that call reads from it.
		/// </summary>
		public bool StartMain()
		{
			gDebugFile = Path.Combine(AppPath(), "DebugLog.txt");
			// Deletes the previous run's log before anything is appended, so each run leaves only
			// its own lines.
			InitDebugLog();
			
			gIniFile = Path.Combine(AppPath(), "GvAddrRangeChkIni.XML");

			DebugAddLog("＊＊＊処理開始＊＊＊------------------------------------------");

			gAddressListFile = GetXmlIniData("//CheckDefFile");
			gResultFile = GetXmlIniData("//ResultFile");
			gSeikaPath = GetXmlIniData("//SeikaPath");
			gSeikaIndexFile = GetXmlIniData("//SeikaIndex");
			// An empty, non-numeric or out-of-range setting falls back to 1. For example, "2"
			// gives 2, while "3" or "abc" gives 1.
			String strRangeCheckType = GetXmlIniData("//RangeCheckType");
			gRangeCheckType = 1;
			if(strRangeCheckType != ""){
				int numRange;
				if (Int32.TryParse(strRangeCheckType, out numRange))
					gRangeCheckType = numRange;
			}
			if(gRangeCheckType != 1 && gRangeCheckType != 2)
				gRangeCheckType = 1;

 			// Replaces the %AppPath% token with the executable's folder, so "%AppPath%\Result.xml"
 			// points into the startup directory. The index file name is not run through this
 			// replacement.
 			gAddressListFile = RepChgValData(gAddressListFile);
			gResultFile = RepChgValData(gResultFile);
			gSeikaPath = RepChgValData(gSeikaPath);

			DebugAddLog("住所定義CSV:" + gAddressListFile);
			DebugAddLog("エラー出力ファイル:" + gResultFile);
			DebugAddLog("成果品パス:" + gSeikaPath);
			if (gRangeCheckType == 1)
			{
				DebugAddLog("範囲チェックモード:1(既定値)複数の住所コードの範囲で1つでも一致していればOK");
			}
			else if (gRangeCheckType == 2)
			{
				DebugAddLog("範囲チェックモード:2すべての住所コードの範囲にかかっていればOK");
			}

			// With no SeikaIndex setting, the first IND*.XML file found in the product folder is
			// used.
			if (gSeikaIndexFile == "")
			{
				gSeikaIndexFile = GetSeikaIndexFilename(gSeikaPath);
			}
			DebugAddLog("INDEXファイル名:" + gSeikaIndexFile);
			gSeikaIndexFullPath = Path.Combine(gSeikaPath, gSeikaIndexFile);
			DebugAddLog("INDEXファイル名フルパス:" + gSeikaIndexFullPath);

			List<string> AcodeList = GetXmlSelectNodes(gSeikaIndexFullPath, "//住所コード");
			DebugAddLog("取得した住所コードの数:" + AcodeList.Count.ToString());

			for (int i = 0; i < AcodeList.Count; i++)
			{
				DebugAddLog("成果品の住所コード[" + (i + 1).ToString() + "]:" + AcodeList[i]);
			}

			//99999だけのデータを除外
			bool fCheckNeeded = false;
			for (int i = 0; i < AcodeList.Count; i++)
			{
				if (AcodeList[i] != "99999")
				{
					fCheckNeeded = true;
					break;
				}
			}
			if (fCheckNeeded == false)
			{
				DebugAddLog("全部の住所コードが99999のためエラーは出力しません");
				SaveResultData(false);
				return true;
			}
			DebugAddLog("住所コードに99999以外のデータがあるのでエラーチェックを行います");
			
			AddressData SeikaRange = new AddressData();

			SeikaRange.PosWestLon = GetXmlSingleData(gSeikaIndexFullPath, "//西側境界座標経度");
			SeikaRange.PosEastLon = GetXmlSingleData(gSeikaIndexFullPath, "//東側境界座標経度");
			SeikaRange.PosNorthLat = GetXmlSingleData(gSeikaIndexFullPath, "//北側境界座標緯度");
			SeikaRange.PosSouthLat = GetXmlSingleData(gSeikaIndexFullPath, "//南側境界座標緯度");

			DebugAddLog("成果品の西側境界座標経度:" + SeikaRange.PosWestLon);
			DebugAddLog("成果品の東側境界座標経度:" + SeikaRange.PosEastLon);
			DebugAddLog("成果品の北側境界座標緯度:" + SeikaRange.PosNorthLat);
			DebugAddLog("成果品の南側境界座標緯度:" + SeikaRange.PosSouthLat);

			// The check is skipped only when all four boundary strings equal "99999999" exactly.
			// If just some of them do, the comparison still runs.
			if (SeikaRange.PosWestLon == "99999999"
				&& SeikaRange.PosEastLon == "99999999"
				&& SeikaRange.PosNorthLat == "99999999"
				&& SeikaRange.PosSouthLat == "99999999")
			{
				DebugAddLog("緯度経度の値が99999999のためエラーは出力しません");
				SaveResultData(false);
				return true;
			}

			// The list has one entry per CSV row whose first column equals any index code, in CSV
			// row order. A code that appears on several rows produces several entries.
			List<AddressCodeData> DefRanges = GetDefAddressCodeData(gAddressListFile, AcodeList);
			
			DebugAddLog("成果品の住所コードに一致する範囲情報");
			DebugAddLog("範囲情報の数:" + DefRanges.Count.ToString());

			for (int i = 0; i < DefRanges.Count; i++)
			{
				DebugAddLog("-----");
				DebugAddLog("[" + (i + 1).ToString() + "] 住所コード:" + DefRanges[i].AddressCode + "  住所名:" + DefRanges[i].AddressName);
				DebugAddLog("[" + (i + 1).ToString() + "] 西側境界座標経度:" + DefRanges[i].PosWestLon);
				DebugAddLog("[" + (i + 1).ToString() + "] 東側境界座標経度:" + DefRanges[i].PosEastLon);
				DebugAddLog("[" + (i + 1).ToString() + "] 北側境界座標緯度:" + DefRanges[i].PosNorthLat);
				DebugAddLog("[" + (i + 1).ToString() + "] 南側境界座標緯度:" + DefRanges[i].PosSouthLat);
				DebugAddLog("-----");
			}

			DebugAddLog("＊＊＊比較開始＊＊＊");
			bool fOk = false;

			// In mode 1, fOk starts false and the first agreeing range sets it. In mode 2, it
			// starts true and the first disagreeing range clears it. So an empty DefRanges gives
			// an error in mode 1 and no error in mode 2.
			if (gRangeCheckType == 1)
			{
				DebugAddLog("範囲チェックモード:1(既定値)複数の住所コードの範囲で1つでも一致していればOK");
				for (int i = 0; i < DefRanges.Count; i++)
				{
					bool fR = ChkPosRange(i, SeikaRange, DefRanges[i]);
					if (fR)
					{
						fOk = true;
						DebugAddLog("[" + (i + 1).ToString() + "]つめのデータが範囲内のためエラーではありません");
						break;
					}
				}
			}
			else if(gRangeCheckType == 2)
			{
				DebugAddLog("範囲チェックモード:2すべての住所コードの範囲にかかっていればOK");
				fOk = true;
				for (int i = 0; i < DefRanges.Count; i++)
				{
					bool fR = ChkPosRange(i, SeikaRange, DefRanges[i]);
					if (!fR)
					{
						fOk = false;
						DebugAddLog("[" + (i + 1).ToString() + "]つめのデータが範囲外のためエラーとします");
						break;
					}
				}
			}


			if (fOk)
			{
				DebugAddLog("チェック結果：正常");
			}
			else
			{
				DebugAddLog("チェック結果：エラー");
				DebugAddLog("エラーメッセージ「住所コードの範囲と境界座標範囲が一致しません。」を出力");
			}
			// SaveResultData takes an error flag, so the result is negated before it is written.
			SaveResultData(!fOk);

			DebugAddLog("＊＊＊処理終了＊＊＊------------------------------------------");
			return true;
		}

		/// <summary>
		/// Writes "True" or "False" into the existing ResultError node. If the result file or that
		/// node is missing, SetXmlSingleData writes nothing.
		/// </summary>
		public void SaveResultData(bool berror)
		{
			string Data = (berror ? "True" : "False");
			SetXmlSingleData(gResultFile, "//ResultError", Data);
		}

		public void InitDebugLog()
		{
			if (File.Exists(gDebugFile))
			{
				File.Delete(gDebugFile);
			}
		}
		/// <summary>
		/// Each call opens the log, appends one UTF-8 line and closes the file again, so lines
		/// already written stay on disk even if a later step throws.
		/// </summary>
		public void DebugAddLog(string msg)
		{
			StreamWriter sw = new StreamWriter(gDebugFile, true, System.Text.Encoding.UTF8);
			sw.Write("[" + DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") + "]"  + msg + "\r\n");
			sw.Close();

		}

		//Defする側の2つの数値が成果品側の座標の数値と矛盾していないかどうかを総当たり
		private bool ChkPosRange(int acnt, AddressData seikaAdr, AddressCodeData defAdr)
		{
			DebugAddLog("-----");
			DebugAddLog("[" + (acnt + 1).ToString() + "] 住所コード:" + defAdr.AddressCode + "  住所名:" + defAdr.AddressName);

			// PsInt is used only to build log text, and it expects whole-number strings. For
			// example, "0123" is logged as "123".
			DebugAddLog("西側境界座標経度:" + PsInt(seikaAdr.PosWestLon)
				+ " 範囲(" + PsInt(defAdr.PosWestLon) + "～" + PsInt(defAdr.PosEastLon) + ")"
				+ " と 南側境界座標緯度:" + PsInt(seikaAdr.PosSouthLat)
				+ " 範囲(" + PsInt(defAdr.PosSouthLat) + "～" + PsInt(defAdr.PosNorthLat) + ")");
			// ChkBw takes its bounds as (min, max), so a defined west value that is numerically
			// larger than its east value can never match on longitude.
			bool fWC = ChkBw(defAdr.PosWestLon, defAdr.PosEastLon, seikaAdr.PosWestLon);
			bool fSL = ChkBw(defAdr.PosSouthLat, defAdr.PosNorthLat, seikaAdr.PosSouthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("東側境界座標経度:" + PsInt(seikaAdr.PosEastLon)
				+ " 範囲(" + PsInt(defAdr.PosWestLon) + "～" + PsInt(defAdr.PosEastLon) + ")"
				+ " と 南側境界座標緯度:" + PsInt(seikaAdr.PosSouthLat)
				+ " 範囲(" + PsInt(defAdr.PosSouthLat) + "～" + PsInt(defAdr.PosNorthLat) + ")");
			
			fWC = ChkBw(defAdr.PosWestLon, defAdr.PosEastLon,  seikaAdr.PosEastLon);
			fSL = ChkBw(defAdr.PosSouthLat, defAdr.PosNorthLat, seikaAdr.PosSouthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("西側境界座標経度:" + PsInt(seikaAdr.PosWestLon) 
				+ " 範囲(" + PsInt(defAdr.PosWestLon) + "～" + PsInt(defAdr.PosEastLon) + ")"
				+ " と 北側境界座標緯度:" + PsInt(seikaAdr.PosNorthLat)
				+ " 範囲(" + PsInt(defAdr.PosSouthLat) + "～" + PsInt(defAdr.PosNorthLat) + ")");

			fWC = ChkBw(defAdr.PosWestLon, defAdr.PosEastLon, seikaAdr.PosWestLon);
			fSL = ChkBw(defAdr.PosSouthLat, defAdr.PosNorthLat, seikaAdr.PosNorthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("東側境界座標経度:" + PsInt(seikaAdr.PosEastLon) 
				+ " 範囲(" + PsInt(defAdr.PosWestLon) + "～" + PsInt(defAdr.PosEastLon) + ")"
				+ " と 北側境界座標緯度:" + PsInt(seikaAdr.PosNorthLat) 
				+ " 範囲(" + PsInt(defAdr.PosSouthLat) + "～" + PsInt(defAdr.PosNorthLat) + ")");
			
			fWC = ChkBw(defAdr.PosWestLon, defAdr.PosEastLon, seikaAdr.PosEastLon);
			fSL = ChkBw(defAdr.PosSouthLat, defAdr.PosNorthLat, seikaAdr.PosNorthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}

			DebugAddLog("西側境界座標経度:" + PsInt(defAdr.PosWestLon) 
				+ " 範囲(" + PsInt(seikaAdr.PosWestLon) + "～" + PsInt(seikaAdr.PosEastLon) + ")"
				+ " と 南側境界座標緯度:" + PsInt(defAdr.PosSouthLat) 
				+ " 範囲(" + PsInt(seikaAdr.PosSouthLat) + "～" + PsInt(seikaAdr.PosNorthLat) + ")");
			// From here the roles swap: the index box supplies the bounds, and the defined range's
			// corners are the values tested.
			fWC = ChkBw(seikaAdr.PosWestLon, seikaAdr.PosEastLon, defAdr.PosWestLon);
			fSL = ChkBw(seikaAdr.PosSouthLat, seikaAdr.PosNorthLat, defAdr.PosSouthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("東側境界座標経度:" + PsInt(defAdr.PosEastLon) 
				+ " 範囲(" + PsInt(seikaAdr.PosWestLon) + "～" + PsInt(seikaAdr.PosEastLon) + ")"
				+ " と 南側境界座標緯度:" + PsInt(defAdr.PosSouthLat) 
				+ " 範囲(" + PsInt(seikaAdr.PosSouthLat) + "～" + PsInt(seikaAdr.PosNorthLat) + ")");
			fWC = ChkBw(seikaAdr.PosWestLon, seikaAdr.PosEastLon, defAdr.PosEastLon);
			fSL = ChkBw(seikaAdr.PosSouthLat, seikaAdr.PosNorthLat, defAdr.PosSouthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("西側境界座標経度:" + PsInt(defAdr.PosWestLon) 
				+ " 範囲(" + PsInt(seikaAdr.PosWestLon) + "～" + PsInt(seikaAdr.PosEastLon) + ")"
				+ " と 北側境界座標緯度:" + PsInt(defAdr.PosNorthLat) 
				+ " 範囲(" + PsInt(seikaAdr.PosSouthLat) + "～" + PsInt(seikaAdr.PosNorthLat) + ")");
			fWC = ChkBw(seikaAdr.PosWestLon, seikaAdr.PosEastLon, defAdr.PosWestLon);
			fSL = ChkBw(seikaAdr.PosSouthLat, seikaAdr.PosNorthLat, defAdr.PosNorthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");
			
			DebugAddLog("東側境界座標経度:" + PsInt(defAdr.PosEastLon) 
				+ " 範囲(" + PsInt(seikaAdr.PosWestLon) + "～" + PsInt(seikaAdr.PosEastLon) + ")"
				+ " と 北側境界座標緯度:" + PsInt(defAdr.PosNorthLat) 
				+ " 範囲(" + PsInt(seikaAdr.PosSouthLat) + "～" + PsInt(seikaAdr.PosNorthLat) + ")");
			fWC = ChkBw(seikaAdr.PosWestLon, seikaAdr.PosEastLon, defAdr.PosEastLon);
			fSL = ChkBw(seikaAdr.PosSouthLat, seikaAdr.PosNorthLat, defAdr.PosNorthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("西側境界座標経度:" + PsInt(defAdr.PosWestLon)
				+ " 範囲(" + PsInt(seikaAdr.PosWestLon) + "～" + PsInt(seikaAdr.PosEastLon) + ")"
				+ " と 南側境界座標緯度:" + PsInt(seikaAdr.PosSouthLat)
				+ " 範囲(" + PsInt(defAdr.PosSouthLat) + "～" + PsInt(defAdr.PosNorthLat) + ")");
			// Mixed test: the defined west longitude must lie in the index longitude span, and the
			// index south latitude must lie in the defined latitude span.
			fWC = ChkBw(seikaAdr.PosWestLon, seikaAdr.PosEastLon, defAdr.PosWestLon);
			fSL = ChkBw(defAdr.PosSouthLat, defAdr.PosNorthLat, seikaAdr.PosSouthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");

			DebugAddLog("西側境界座標経度:" + PsInt(seikaAdr.PosWestLon)
				+ " 範囲(" + PsInt(defAdr.PosWestLon) + "～" + PsInt(defAdr.PosEastLon) + ")"
				+ " と 南側境界座標緯度:" + PsInt(defAdr.PosSouthLat)
				+ " 範囲(" + PsInt(seikaAdr.PosSouthLat) + "～" + PsInt(seikaAdr.PosNorthLat) + ")");
			fWC = ChkBw(defAdr.PosWestLon, defAdr.PosEastLon, seikaAdr.PosWestLon);
			fSL = ChkBw(seikaAdr.PosSouthLat, seikaAdr.PosNorthLat, defAdr.PosSouthLat);
			if (fWC && fSL)
			{
				DebugAddLog("  →判定:○範囲内");
				return true;
			}
			DebugAddLog("  →判定:×範囲外");


			return false;

		}

		private string PsInt(string numstr)
		{
			return Int32.Parse(numstr).ToString();
		}

		/// <summary>
		/// Parses all three strings as doubles using the current culture and includes both ends.
		/// For example, ("100","200","200") is true and ("100","200","200.5") is false. An empty or
		/// non-numeric string throws FormatException.
		/// </summary>
		public bool ChkBw(String mindata, String maxdata, String chkdata)
		{
			double minval = double.Parse(mindata);
			double maxval = double.Parse(maxdata);
			double chkval = double.Parse(chkdata);

			return minval <= chkval && chkval <= maxval;
		}

		public string AppPath()
		{
			return Application.StartupPath;
		}

		public string RepChgValData(string orgstr)
		{
			return orgstr.Replace("%AppPath%", AppPath());
		}

		public string GetXmlIniData(string tag)
		{
			return GetXmlSingleData(gIniFile, tag);
		}
		/// <summary>
		/// Loads the whole file on every call and returns the InnerText of the first XPath match.
		/// It returns "" when the node is absent or when loading or the XPath fails, so callers
		/// cannot tell an empty value from a missing one.
		/// </summary>
		public string GetXmlSingleData(string xmlfile, string tag)
		{
			string outval = "";
			XmlDocument doc = new XmlDocument();

			try
			{
				doc.Load(xmlfile);

				XmlNode node = doc.SelectSingleNode(tag);
				if (node == null)
					return "";
				outval = node.InnerText;
			}
			catch (Exception ex)
			{
				System.Diagnostics.Debug.Print(ex.Message);
				return "";
			}

			return outval;
		}

		/// <summary>
		/// Returns an empty list when no node matches or loading fails.
		/// </summary>
		public List<string> GetXmlSelectNodes(string xmlfile, string tag)
		{
			// Values come back in document order, one InnerText per matching node.
			List<string> outval = new List<string>();
			XmlDocument doc = new XmlDocument();

			try
			{
				doc.Load(xmlfile);

				XmlNodeList nodes = doc.SelectNodes(tag);
				if (nodes.Count == 0)
					return outval;
				foreach (XmlNode node in nodes)
				{
					outval.Add(node.InnerText);
				}
			}
			catch (Exception ex)
			{
				System.Diagnostics.Debug.Print(ex.Message);
				return outval;
			}

			return outval;
		}

		/// <summary>
		/// Only rewrites a node that already exists, and saves the file only after the text has
		/// been set. Exceptions are printed to debug output and swallowed.
		/// </summary>
		public void SetXmlSingleData(string xmlfile, string tag, string vval)
		{
			XmlDocument doc = new XmlDocument();

			try
			{
				doc.Load(xmlfile);

				//1つのノードを取得する
				XmlNode root = doc.SelectSingleNode(tag);
				if (root == null)
					return;
				root.InnerText = vval;
				doc.Save(xmlfile);

			}
			catch (Exception ex)
			{
				System.Diagnostics.Debug.Print(ex.Message);
			}
		}

		public string GetSeikaIndexFilename(string rootpath)
		{
			// Uses the first file name that Directory.GetFiles returns for the pattern. An empty
			// return value means no index file was found.
			string[] files = Directory.GetFiles(rootpath, "IND*.XML");
			if (files.Count() == 0)
				return "";
			return Path.GetFileName(files[0]);
		}

		/// <summary>
		/// Reads the whole file, splits it on CRLF with blank lines dropped, then splits each row
		/// on commas without any quote handling. The columns are code, name, west, east, north,
		/// south, then optionally minx, maxx, miny, maxy. For example, "13101,Name,100,200,80,50"
		/// gives a range with null grid values.
		/// </summary>
		public List<AddressCodeData> GetDefAddressCodeData(string deffile, List<string> AcodeList)
		{
			List<AddressCodeData> outdata = new List<AddressCodeData>();

			StreamReader sr = new StreamReader(deffile, Encoding.GetEncoding("Shift_JIS"));
			string alldata = sr.ReadToEnd();
			sr.Close();

			string[] rows = alldata.Split(new[] { "\r\n" }, StringSplitOptions.RemoveEmptyEntries);
			for (int i = 0; i < rows.Count(); i++)
			{
				string[] fields = rows[i].Split(new[] { "," }, StringSplitOptions.None);
				for (int c = 0; c < AcodeList.Count; c++)
				{
					if (fields.Count() >= 6 && fields[0] == AcodeList[c])
					{
						// Rows with ten or more columns also give minx to maxy; shorter rows leave
						// them null. Rows with fewer than six columns give no range.
						if (fields.Count() < 10)
						{
							AddressCodeData newadr = new AddressCodeData(
								fields[0], fields[1], fields[2], fields[3], fields[4], fields[5],
								null, null, null, null
								);

							outdata.Add(newadr);
						}
						else
						{
							AddressCodeData newadr = new AddressCodeData(
								fields[0], fields[1], fields[2], fields[3], fields[4], fields[5],
								fields[6], fields[7], fields[8], fields[9]
								);

							outdata.Add(newadr);
						}
						// Stops at the first matching code, so each row is added at most once even
						// if the code list holds duplicates.
						break;
					}
				}

			}
			return outdata;
		}

	}

	/// <summary>
	/// Extends a coordinate box with the CSV row's address code and name.
	/// </summary>
	public class AddressCodeData : AddressData
	{
		public string AddressCode { get; set; }
		public string AddressName { get; set; }

		public AddressCodeData(
			string _code, string _name,
			string _west, string _east, string _north, string _south,
			string _minx, string _maxx, string _miny, string _maxy) : base(
				_west, _east, _north, _south, _minx,_maxx, _miny, _maxy)
		{
			AddressCode = _code;
			AddressName = _name;
		}
	}

	/// <summary>
	/// Coordinates are kept as strings and parsed only when they are compared or logged. The grid
	/// fields PosMinX to PosMaxY are stored but not read by the range check.
	/// </summary>
	public class AddressData
	{
		public string PosWestLon { get; set;} 	    //西側境界座標経度
		public string PosEastLon { get; set; }		//東側境界座標経度
		public string PosNorthLat { get; set; }		//北側境界座標緯度
		public string PosSouthLat { get; set; }     //南側境界座標緯度

		public string PosMinX { get; set; }         //西北列1行番号
		public string PosMaxX { get; set; }         //西北列最大行番号
		public string PosMinY { get; set; }         //東南列1行番号
		public string PosMaxY { get; set; }         //東南列最大行番号

		/// <summary>
		/// The default constructor starts every field as an empty string. StartMain fills the four
		/// boundaries from the index afterwards.
		/// </summary>
		public AddressData()
		{
			this.PosWestLon = "";
			this.PosEastLon = "";
			this.PosNorthLat = "";
			this.PosSouthLat = "";
			this.PosMinX = "";
			this.PosMaxX = "";
			this.PosMinY = "";
			this.PosMaxY = "";
		}

		public AddressData(string _west, string _east, string _north, string _south, string _minx, string _maxx, string _miny, string _maxy)
		{
			this.PosWestLon = _west;
			this.PosEastLon = _east;
			this.PosNorthLat = _north;
			this.PosSouthLat = _south;
			this.PosMinX = _minx;
			this.PosMaxX = _maxx;
			this.PosMinY = _miny;
			this.PosMaxY = _maxy;
		}
	}

	/// <summary>
	/// Main does not create or show this form. The run happens entirely inside StartMain.
	/// </summary>
	public class Form1 : Form
	{
		private System.ComponentModel.IContainer components = null;
		public Form1()
		{
			InitializeComponent();
		}
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(800, 450);
			this.Text = "Form1";
		}
	}

	static class Program
	{
		/// <summary>
		/// アプリケーションのメイン エントリ ポイントです。
		/// </summary>
		[STAThread]
		static void Main()
		{
			ClsMain cmain = new ClsMain();

			// StartMain runs synchronously with no message loop, and its return value is ignored.
			cmain.StartMain();

			Application.Exit();
		}
	}
}
