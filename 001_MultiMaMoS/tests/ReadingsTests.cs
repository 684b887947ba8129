using ClosedXML.Excel;
using System;
using System.Collections;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using UserC;
using Xunit;

namespace MultiMaMoS.Tests
{
    /// <summary>The readings log, its export, the day rollover and the assignment of devices to panels.</summary>
    public class ReadingsTests
    {
        static readonly Type MMain = typeof(Form1).Assembly.GetType("MultiMaMoS.mMain");
        const string Produkt = "MultiMaMoS";
        static readonly string Szablon = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources", "Template.xlsx");

        /// <summary>A Form1 whose folders and INI live in a new temporary folder, as mMain lays them out.</summary>
        static Form1 NowaForma(out string dok)
        {
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            dok = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            Priv.Set(MMain, "StrPubDok", dok);
            Priv.Set(MMain, "strXLSXFolder", dok + "\\" + Produkt + "\\XLSX");
            Priv.Set(MMain, "strXLSXTymFolder", dok + "\\" + Produkt + "\\TempXLSX");
            Priv.Set(MMain, "StrXLSXplik", dok + "\\" + Produkt + "\\TempXLSX\\" + DateTime.Now.ToString("yyyy-MM-dd") + ".awf");
            Priv.Set(MMain, "StrPlikIni", dok + "\\" + Produkt + "\\MultiMaMoS.ini");
            Priv.Call(MMain, "mStructureDataCheck");
            Priv.Set(MMain, "arrLang", new Hashtable { { "strStatus01", "Phase 0" } });
            var f = new Form1();
            var h = f.Handle;
            Priv.Set(f, "TempFile", Szablon);
            Priv.Set(f, "rNode", Priv.Call(f, "tvAddRootNode", Priv.Get(f, "tv"), "Devices found:"));
            return f;
        }

        /// <summary>O2 20.9 % (one decimal) from 127.0.0.11, status 0, relay 1 on.</summary>
        static ClsWynikiBin Wynik()
        {
            return new ClsWynikiBin { DataCzas = new DateTime(2026, 1, 2, 3, 4, 5).ToOADate(), Ip1 = 127, Ip4 = 11, MAC1 = 2, MAC6 = 0x11, Name1 = 0, Valu1 = 209, UnDP1 = 0x0101, Valu2 = 32768, Vac01 = 0x0105 };
        }

        static void Tik(Form1 f) => Priv.Call(f, "tmrOdczyty_Tick", f, EventArgs.Empty);

        static string Plik(string s) => s.Replace('\\', Path.DirectorySeparatorChar);

        [Fact]
        public void TickWritesOneRecordOnlyWhenAPanelAnsweredAndExportFillsTheSheets()
        {
            var f = NowaForma(out var dok);
            string log = Plik((string)Priv.Get(MMain, "StrXLSXplik"));

            Tik(f);
            Assert.False(File.Exists(log));

            Priv.Call(f, "UserControl11_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            Tik(f);
            Assert.Equal(280, new FileInfo(log).Length);
            Assert.Equal(2L, Priv.Get(f, "NrPomiaru"));
            Tik(f);
            Assert.Equal(280, new FileInfo(log).Length);

            string xlsx = Path.Combine(dok, "t.xlsx");
            File.Copy(Szablon, xlsx);
            Priv.Call(typeof(Form1).Assembly.GetType("MultiMaMoS.modExportXLSX"), "PobierzPomiary", log, xlsx);
            using (var wb = new XLWorkbook(xlsx))
            {
                var ws = wb.Worksheet("MaMoS #1");
                Assert.Equal("O2", ws.Cell(3, 2).GetString());
                Assert.Equal(20.9, ws.Cell(3, 3).GetDouble(), 6);
                Assert.Equal("%", ws.Cell(3, 4).GetString());
                Assert.Equal("---", ws.Cell(3, 6).GetString());
                Assert.Equal("Phase 0", ws.Cell(3, 14).GetString());
                Assert.Equal("127.0.0.11", ws.Cell(3, 16).GetString());
                Assert.Equal("On", ws.Cell(3, 18).GetString());
                Assert.Equal(5, ws.Cell(3, 21).GetDouble());
                Assert.Equal("O2", ws.Cell(2, 2).GetString());
                var ws2 = wb.Worksheet("MaMoS #2");
                Assert.Equal(new DateTime(2026, 1, 2, 3, 4, 5), ws2.Cell(3, 1).GetDateTime());
                Assert.True(ws2.Cell(3, 2).IsEmpty());
            }
        }

        [Fact]
        public void AnotherDaysLogIsExportedBeforeTodaysRecordIsWritten()
        {
            var f = NowaForma(out var dok);
            string tym = (string)Priv.Get(MMain, "strXLSXTymFolder");
            string dzis = tym + "\\" + DateTime.Now.ToString("yyyy-MM-dd") + ".awf";
            Priv.Call(f, "UserControl11_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            Tik(f);
            File.Move(Plik(dzis), Plik(tym + "\\2020-01-01.awf"));
            Priv.Set(MMain, "StrXLSXplik", tym + "\\2020-01-01.awf");
            Priv.Call(f, "UserControl12_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            Tik(f);

            Assert.Equal(dzis, Priv.Get(MMain, "StrXLSXplik"));
            Assert.Equal(280, new FileInfo(Plik(dzis)).Length);
            Assert.False(File.Exists(Plik(tym + "\\2020-01-01.awf")));
            string eksport = Plik(dok + "\\" + Produkt + "\\2020-01-01.xlsx");
            using (var wb = new XLWorkbook(eksport))
                Assert.Equal("O2", wb.Worksheet("MaMoS #1").Cell(3, 2).GetString());
        }

        [Fact]
        public void OlderLogsAreExportedAtStartAndTodaysIsKept()
        {
            var f = NowaForma(out var dok);
            string tym = Plik((string)Priv.Get(MMain, "strXLSXTymFolder"));
            File.WriteAllBytes(Path.Combine(tym, "2020-01-01.awf"), new byte[280]);
            File.WriteAllBytes(Path.Combine(tym, DateTime.Now.ToString("yyyy-MM-dd") + ".awf"), new byte[280]);

            Priv.Call(f, "ExportWszystkichAWF");

            Assert.Equal(new[] { DateTime.Now.ToString("yyyy-MM-dd") + ".awf" }, Array.ConvertAll(Directory.GetFiles(tym), Path.GetFileName));
            Assert.True(File.Exists(Plik((string)Priv.Get(MMain, "strXLSXFolder") + "\\2020-01-01.awf")));
            Assert.Single(Directory.GetFiles(Plik(dok + "\\" + Produkt), "2020-01-01_*.xlsx"));
        }

        [Fact]
        public void RadioButtonsAssignAndUnassignDevicesAndContinueBindsThePanels()
        {
            var f = NowaForma(out var dok);
            var tv = (TreeView)Priv.Get(f, "tv");
            var rNode = (TreeNode)Priv.Get(f, "rNode");
            foreach (var ip in new[] { "127.0.0.11", "127.0.0.12" })
            {
                var sec = new clsSEC();
                sec.LI.data = ip;
                sec.MC.data = "02:00:00:00:00:" + ip.Substring(8);
                Priv.Call(f, "tvAddNode", tv, rNode, sec, false);
            }
            TreeNode a = rNode.Nodes[0], b = rNode.Nodes[1];
            Action<TreeNode, int> wybierz = (n, radio) =>
            {
                tv.SelectedNode = n;
                Priv.Call(f, "RadioButton" + radio + "_MouseUp", f, null);
            };

            wybierz(rNode, 1);
            Assert.Equal("FF:FF:FF:FF:FF:FF", Priv.Get(MMain, "MAC1"));
            wybierz(a, 1);
            wybierz(b, 2);
            Assert.Equal("02:00:00:00:00:11", Priv.Get(MMain, "MAC1"));
            Assert.Equal("02:00:00:00:00:12", Priv.Get(MMain, "MAC2"));
            wybierz(a.Nodes[0], 3);
            Assert.Equal(new[] { 3, 2 }, new[] { a.ImageIndex, b.ImageIndex });
            wybierz(b, 3);
            Assert.Equal(new[] { 0, 3 }, new[] { a.ImageIndex, b.ImageIndex });
            wybierz(a, 5);
            Assert.Equal("FF:FF:FF:FF:FF:FF", Priv.Get(MMain, "MAC1"));
            wybierz(a, 4);

            Priv.Call(f, "GlowneOkno");
            var panele = new[] { "UserControl11", "UserControl12", "UserControl13", "UserControl14" };
            Assert.Equal(new[] { "---", "127.0.0.12", "127.0.0.12", "127.0.0.11" }, Array.ConvertAll(panele, p => ((UserControl1)Priv.Get(f, p)).wlIpAddress));
            var ini = typeof(Form1).Assembly.GetType("MultiMaMoS.modINI");
            Assert.NotEqual("?", Priv.Call(ini, "ReadIni", "02:00:00:00:00:11", "LastUsedOn", Priv.Get(MMain, "StrPlikIni"), "?"));
        }
    }
}
