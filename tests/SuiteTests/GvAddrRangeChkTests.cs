using System.IO;
using System.Xml;
using Xunit;

namespace SuiteTests
{
    public class GvAddrRangeChkTests
    {
        /// Runs the shipped exe with its shipped ini and definition CSV on a deliverable
        /// folder Seika beside it; returns ResultError and the debug log.
        static (string result, string log) Check(string[] codes, string w, string e, string n, string s, int mode = 1, string csv = null)
        {
            string dir = Run.Fresh("004_GvAddrRangeChk");
            if (csv != null) File.WriteAllText(Path.Combine(dir, "GvAddrRangeChkDef.csv"), csv, Run.Sjis);
            string ini = Path.Combine(dir, "GvAddrRangeChkIni.XML");
            File.WriteAllText(ini, Run.Text(ini).Replace("<RangeCheckType>1<", "<RangeCheckType>" + mode + "<"));
            string resultFile = Path.Combine(dir, "GvAddrRangeChkResult.XML");
            File.WriteAllText(resultFile, "<R><ResultError>unset</ResultError></R>");
            Directory.CreateDirectory(Path.Combine(dir, "Seika"));
            string xml = "<?xml version=\"1.0\" encoding=\"utf-8\"?><INDEX><基礎情報>";
            foreach (var c in codes) xml += "<住所コード>" + c + "</住所コード>";
            xml += "<西側境界座標経度>" + w + "</西側境界座標経度><東側境界座標経度>" + e + "</東側境界座標経度>"
                 + "<北側境界座標緯度>" + n + "</北側境界座標緯度><南側境界座標緯度>" + s + "</南側境界座標緯度></基礎情報></INDEX>";
            File.WriteAllText(Path.Combine(dir, "Seika", "INDEX_D.XML"), xml);

            Run.Exe(dir, "GvAddrRangeChk.exe");

            var doc = new XmlDocument();
            doc.Load(resultFile);
            return (doc.SelectSingleNode("//ResultError").InnerText, Run.Text(Path.Combine(dir, "DebugLog.txt")));
        }

        [Fact]
        public void BoundsInsideOrCrossingAListedRangeAreNoError()
        {
            var (result, log) = Check(new[] { "13101" }, "1394400", "1394500", "354100", "354000");
            Assert.Equal("False", result);
            Assert.Contains("[1]つめのデータが範囲内のためエラーではありません", log);
            Assert.Contains("チェック結果：正常", log);
            // 13101 spans 1394340-1394620 by 353950-354220: a wide short and a tall narrow cross.
            Assert.Equal("False", Check(new[] { "13101" }, "1394300", "1394700", "354100", "354000").result);
            Assert.Equal("False", Check(new[] { "13101" }, "1394400", "1394500", "354300", "353900").result);
        }

        [Fact]
        public void AnIndexWithoutCodesAndDefinitionRowsOfOtherLengthsStillGiveAResult()
        {
            Assert.Equal("False", Check(new string[0], "1394400", "1394500", "354100", "354000").result);
            var (result, log) = Check(new[] { "13104", "13101" }, "1394400", "1394500", "354100", "354000",
                csv: "13104,東京都新宿区\r\n13101,東京都千代田区,1394340,1394620,354220,353950,\r\n");
            Assert.Equal("False", result);
            Assert.Contains("範囲情報の数:1", log);
        }

        [Fact]
        public void BoundsOutsideEveryRangeAreAnError()
        {
            var (result, log) = Check(new[] { "13101", "13103" }, "1400000", "1400100", "360000", "355900");
            Assert.Equal("True", result);
            Assert.Contains("範囲情報の数:2", log);
            Assert.Contains("チェック結果：エラー", log);
        }

        [Fact]
        public void Mode2NeedsEveryRangeHit()
        {
            var (result, log) = Check(new[] { "13101", "13102" }, "1394350", "1394400", "354210", "354150", mode: 2);
            Assert.Equal("True", result);
            Assert.Contains("[2]つめのデータが範囲外のためエラーとします", log);
        }

        [Fact]
        public void OnlyCode99999OrBounds99999999EndWithoutError()
        {
            var (result, log) = Check(new[] { "99999", "99999" }, "1400000", "1400100", "360000", "355900");
            Assert.Equal("False", result);
            Assert.Contains("全部の住所コードが99999のためエラーは出力しません", log);

            (result, log) = Check(new[] { "13101" }, "99999999", "99999999", "99999999", "99999999");
            Assert.Equal("False", result);
            Assert.Contains("緯度経度の値が99999999のためエラーは出力しません", log);
        }
    }
}
