using System.IO;
using System.Linq;
using System.Xml;
using Xunit;

namespace SuiteTests
{
    public class IconCheckTests
    {
        const string Struct = @"<CSResultStruct>
  <Folder Path=""ICON""><File>INDEX_C.XML</File><File>memo.txt</File></Folder>
  <Folder Path=""ICON/EDR-03v102""><File>a.xml</File></Folder>
  <Folder Path=""ICON/EDR-03v103""><File>b.xml</File></Folder>
  <Folder Path=""ICON/BAD""><File>c.xml</File></Folder>
</CSResultStruct>";

        /// Runs the shipped exe with its shipped IconCheckList.xml on a deliverable whose
        /// CSRESULTSTRUCT.XML sits above its DATA folder; gives the Data rows, or null when no
        /// IconCheckRet.xml was written.
        static string[] Run(string mode)
        {
            string dir = SuiteTests.Run.Fresh("007_IconCheck");
            Directory.CreateDirectory(Path.Combine(dir, "SEIKA", "DATA"));
            File.WriteAllText(Path.Combine(dir, "SEIKA", "CSRESULTSTRUCT.XML"), Struct);
            string ini = Path.Combine(dir, "IconCheckIni.xml");
            File.WriteAllText(ini, SuiteTests.Run.Text(ini)
                .Replace("<Mode>CHECK</Mode>", "<Mode>" + mode + "</Mode>")
                .Replace("<SeikaPath></SeikaPath>", "<SeikaPath>" + Path.Combine(dir, "SEIKA", "DATA") + "</SeikaPath>"));
            SuiteTests.Run.Exe(dir, "IconCheck.exe");
            string ret = Path.Combine(dir, "IconCheckRet.xml");
            if (!File.Exists(ret)) return null;
            var doc = new XmlDocument();
            doc.Load(ret);
            return doc.SelectNodes("//ResultData/Data").Cast<XmlNode>().Select(n => n.InnerText).ToArray();
        }

        [Fact]
        public void SpecListNamesEachRecordedSpecOnce()
        {
            Assert.Equal(new[] { "D120004,管理計画（土木）【ICON】" }, Run("SPECLIST"));
        }

        [Fact]
        public void CheckReportsEachRuleKind()
        {
            Assert.Equal(new[]
            {
                "D120052,%1:::ICON_LIST.XML,%4:::ICON",
                "D120054,%1:::memo.txt,%3:::INDEX_C.XML、ICON_LIST.XML,%4:::ICON",
                "D120053,%1:::ORG,%4:::ICON/ORG",
                "D120051,%1:::BAD,%3:::XXX-00v000,%4:::ICON/BAD",
            }, Run("CHECK"));
        }

        [Fact]
        public void AnyOtherModeWritesNoResult()
        {
            Assert.Null(Run("check"));
        }
    }
}
