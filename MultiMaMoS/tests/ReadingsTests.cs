/*
 * Exercises Form1's readings log, its export to workbooks, the change of day, the assignment of
 * devices to panels and the autostart. Each test builds its own Form1 in a fresh temporary folder
 * through NowaForma. Private members of Form1 and mMain are reached by name through Priv.Get, Set
 * and Call, and event handlers and timer ticks are invoked directly instead of waiting for them.
 * Where a handler opens a message box or a dialog, Okna.Odpowiadaj wraps the call: it answers with
 * the given button text, gathers the message texts into the list and passes the dialog to the
 * optional action.
 */
using ClosedXML.Excel;
using System;
using System.Collections;
using System.Collections.Generic;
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
        /// <summary>
        /// mMain is declared without an access modifier and so is internal; it is therefore fetched
        /// by name from Form1's assembly.
        /// </summary>
        static readonly Type MMain = typeof(Form1).Assembly.GetType("MultiMaMoS.mMain");
        const string Produkt = "MultiMaMoS";
        /// <summary>
        /// The workbook template next to the test binaries; it serves both as Form1's TempFile and
        /// as the blank that export targets are copied from.
        /// </summary>
        static readonly string Szablon = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources", "Template.xlsx");

        /// <summary>A Form1 whose folders and INI live in a new temporary folder, as mMain lays them out.</summary>
        static Form1 NowaForma(out string dok)
        {
            // Installed before Form1 is built, so that anything capturing
            // SynchronizationContext.Current when it is created, as clsSckTCP and clsSckUDP do,
            // posts its events to this thread.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            // A random folder name keeps the logs and INI of each test apart from those of the
            // others.
            dok = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
            // These lines repeat the path layout of mMain.Main, with "MultiMaMoS" as the product
            // name.
            Priv.Set(MMain, "StrPubDok", dok);
            Priv.Set(MMain, "strXLSXFolder", dok + "\\" + Produkt + "\\XLSX");
            Priv.Set(MMain, "strXLSXTymFolder", dok + "\\" + Produkt + "\\TempXLSX");
            // Today's date in the name means a tick writes the same file that the day-change check
            // treats as current.
            Priv.Set(MMain, "StrXLSXplik", dok + "\\" + Produkt + "\\TempXLSX\\" + DateTime.Now.ToString("yyyy-MM-dd") + ".awf");
            Priv.Set(MMain, "StrPlikIni", dok + "\\" + Produkt + "\\MultiMaMoS.ini");
            Priv.Call(MMain, "mStructureDataCheck");
            // Form1's constructor reads arrLang, so it must be set first. "Phase 0" is the text
            // that later shows up in column 14 of the export.
            Priv.Set(MMain, "arrLang", new Hashtable { { "strStatus01", "Phase 0" } });
            var f = new Form1();
            // Reading Handle forces the window handle to be created without showing the form.
            var h = f.Handle;
            Priv.Set(f, "TempFile", Szablon);
            // The root node under which tvAddNode places the device nodes in the panel-assignment
            // tests.
            Priv.Set(f, "rNode", Priv.Call(f, "tvAddRootNode", Priv.Get(f, "tv"), "Devices found:"));
            return f;
        }

        /// <summary>O2 20.9 % (one decimal) from 127.0.0.11, status 0, relay 1 on.</summary>
        static ClsWynikiBin Wynik()
        {
            // Only Ip1 and Ip4 are set, so the address reads 127.0.0.11. Valu1 209 shown with one
            // decimal gives the 20.9 checked in the sheet. DataCzas is the OLE date that reappears
            // in column 1 of the panel 2 sheet.
            return new ClsWynikiBin { DataCzas = new DateTime(2026, 1, 2, 3, 4, 5).ToOADate(), Ip1 = 127, Ip4 = 11, MAC1 = 2, MAC6 = 0x11, Name1 = 0, Valu1 = 209, UnDP1 = 0x0101, Valu2 = 32768, Vac01 = 0x0105 };
        }

        /// <summary>
        /// Runs the readings timer's handler once, at once and on this thread.
        /// </summary>
        static void Tik(Form1 f) => Priv.Call(f, "tmrOdczyty_Tick", f, EventArgs.Empty);

        /// <summary>
        /// Paths are built with "\\" as mMain builds them; this swaps in the platform separator
        /// before file-system checks.
        /// </summary>
        static string Plik(string s) => s.Replace('\\', Path.DirectorySeparatorChar);

        /// <summary>The folder dialog: chooses folder and presses OK.</summary>
        static Action<Form> WybierzFolder(string folder) => d =>
        {
            ((FolderBrowserDialog)Priv.Get(d, "owner")).SelectedPath = folder;
            Okna.Nacisnij(d, "OK");
        };

        /// <summary>
        /// A "?" default tells a missing LastExportFolder key apart from any real folder.
        /// </summary>
        static string LastExportFolder() => (string)Priv.Call(typeof(Form1).Assembly.GetType("MultiMaMoS.modINI"), "ReadIni", "MainSettings", "LastExportFolder", Priv.Get(MMain, "StrPlikIni"), "?");

        [Fact]
        public void TickWritesOneRecordOnlyWhenAPanelAnsweredAndExportFillsTheSheets()
        {
            var f = NowaForma(out var dok);
            string log = Plik((string)Priv.Get(MMain, "StrXLSXplik"));

            // With no panel result waiting, the tick must not even create the log file.
            Tik(f);
            Assert.False(File.Exists(log));

            Priv.Call(f, "UserControl11_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            Tik(f);
            // One record is 280 bytes, so this length means exactly one record was written.
            Assert.Equal(280, new FileInfo(log).Length);
            Assert.Equal(2L, Priv.Get(f, "NrPomiaru"));
            // The result was used up by the first tick, so a second tick without a new result
            // leaves the length at 280.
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
                // Row 2 carries the gas name "O2" as well as row 3.
                Assert.Equal("O2", ws.Cell(2, 2).GetString());
                var ws2 = wb.Worksheet("MaMoS #2");
                Assert.Equal(new DateTime(2026, 1, 2, 3, 4, 5), ws2.Cell(3, 1).GetDateTime());
                // Panel 2 never answered, yet its sheet still has the record's time in row 3 while
                // its reading cell stays empty.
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
            // Renaming today's log to an older date and pointing StrXLSXplik at it makes the next
            // tick see a change of day.
            File.Move(Plik(dzis), Plik(tym + "\\2020-01-01.awf"));
            Priv.Set(MMain, "StrXLSXplik", tym + "\\2020-01-01.awf");
            Priv.Call(f, "UserControl12_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            // The tick must first export the old log to 2020-01-01.xlsx in the product folder,
            // then delete it, then switch StrXLSXplik back to today's name. Only after that does
            // it write the new record, so today's file holds a single 280-byte record.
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
            // Two zero-filled logs of one record each: one from an earlier day and one from today.
            File.WriteAllBytes(Path.Combine(tym, "2020-01-01.awf"), new byte[280]);
            File.WriteAllBytes(Path.Combine(tym, DateTime.Now.ToString("yyyy-MM-dd") + ".awf"), new byte[280]);

            // The .awf of the earlier day is moved into the XLSX folder and exported as a
            // time-stamped 2020-01-01_*.xlsx. Today's log stays in TempXLSX.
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
            // Selects a node and then fires the MouseUp of RadioButton1 to RadioButton5, which is
            // how a panel is chosen for the selected device.
            Action<TreeNode, int> wybierz = (n, radio) =>
            {
                tv.SelectedNode = n;
                Priv.Call(f, "RadioButton" + radio + "_MouseUp", f, null);
            };

            // With the root node selected, no device is chosen, so MAC1 keeps its no-device value.
            wybierz(rNode, 1);
            Assert.Equal("FF:FF:FF:FF:FF:FF", Priv.Get(MMain, "MAC1"));
            wybierz(a, 1);
            wybierz(b, 2);
            Assert.Equal("02:00:00:00:00:11", Priv.Get(MMain, "MAC1"));
            Assert.Equal("02:00:00:00:00:12", Priv.Get(MMain, "MAC2"));
            // Selecting the child node of a still assigns device a, so the radio button acts on
            // the device the child belongs to.
            wybierz(a.Nodes[0], 3);
            Assert.Equal(new[] { 3, 2 }, new[] { a.ImageIndex, b.ImageIndex });
            // Giving panel 3 to b puts a's image back to 0, while b's image shows 3. b also stays
            // on panel 2, as the bound panels below confirm.
            wybierz(b, 3);
            Assert.Equal(new[] { 0, 3 }, new[] { a.ImageIndex, b.ImageIndex });
            // RadioButton5 removes a from panel 1, so MAC1 goes back to the no-device value;
            // RadioButton4 then puts a on panel 4.
            wybierz(a, 5);
            Assert.Equal("FF:FF:FF:FF:FF:FF", Priv.Get(MMain, "MAC1"));
            wybierz(a, 4);

            Priv.Call(f, "GlowneOkno");
            var panele = new[] { "UserControl11", "UserControl12", "UserControl13", "UserControl14" };
            // Panel 1 has no device and shows "---"; b is bound to both panels 2 and 3.
            Assert.Equal(new[] { "---", "127.0.0.12", "127.0.0.12", "127.0.0.11" }, Array.ConvertAll(panele, p => ((UserControl1)Priv.Get(f, p)).wlIpAddress));
            var ini = typeof(Form1).Assembly.GetType("MultiMaMoS.modINI");
            // Binding also writes LastUsedOn into an INI section named after the device's MAC.
            Assert.NotEqual("?", Priv.Call(ini, "ReadIni", "02:00:00:00:00:11", "LastUsedOn", Priv.Get(MMain, "StrPlikIni"), "?"));
        }

        /// <summary>
        /// Export: today's log goes as .xlsx into the folder chosen in the folder dialog ("No" to
        /// opening it), the time-stamped copy is removed and the folder is remembered in the INI, also
        /// after closing.
        /// </summary>
        [Fact]
        public void ExportPutsTodaysLogIntoTheChosenFolderAndRemembersIt()
        {
            var f = NowaForma(out var dok);
            Priv.Call(f, "UserControl11_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            Tik(f);
            string cel = Directory.CreateDirectory(Path.Combine(dok, "eksport")).FullName;
            // "No" answers the question about opening the export, and the folder dialog picks cel.
            using (Okna.Odpowiadaj("No", new List<string>(), WybierzFolder(cel)))
                Priv.Call(f, "Button8_Click", f, EventArgs.Empty);

            string xlsx = Assert.Single(Directory.GetFiles(cel, DateTime.Now.ToString("yyyy-MM-dd") + "_*.xlsx"));
            using (var wb = new XLWorkbook(xlsx))
                Assert.Equal("O2", wb.Worksheet("MaMoS #1").Cell(3, 2).GetString());
            // The time-stamped copy in the XLSX folder has been removed after the export.
            Assert.Empty(Directory.GetFiles(Plik((string)Priv.Get(MMain, "strXLSXFolder"))));
            // Closing keeps it for the next start.
            Priv.Call(f, "Form1_Closing", f, new System.ComponentModel.CancelEventArgs());
            // After closing, the INI holds the folder with a trailing backslash. Straight after
            // Button11 it holds the bare path, as the next test checks.
            Assert.Equal(cel + "\\", LastExportFolder());
        }

        /// <summary>
        /// View archive files: the file dialog offers the language's archive filter; a chosen file
        /// that does not exist gives the message.
        /// </summary>
        [Fact]
        public void ArchiveDialogOffersArchiveFilesAndAMissingFileGivesTheMessage()
        {
            var f = NowaForma(out var dok);
            var lang = (Hashtable)Priv.Get(MMain, "arrLang");
            // The dialog's filter and the missing-file message come from these language keys.
            lang["strMain_011"] = "Excel files (*.xlsx)|*.xlsx";
            lang["strMain_014"] = "File not found:";
            string brak = Path.Combine(dok, "brak.xlsx"), filtr = null;
            var komunikaty = new List<string>();
            using (Okna.Odpowiadaj("OK", komunikaty, d =>
            {
                var dialog = (OpenFileDialog)Priv.Get(d, "owner");
                filtr = dialog.Filter;
                dialog.FileName = brak;
                d.DialogResult = DialogResult.OK;
            }))
                Priv.Call(f, "Button7_Click", f, EventArgs.Empty);

            Assert.Equal("Excel files (*.xlsx)|*.xlsx", filtr);
            // The message is the strMain_014 text, a space and the chosen path.
            Assert.Equal(new[] { "File not found: " + brak }, komunikaty);
        }

        /// <summary>Clear today's records: "No" keeps today's log, "Yes" deletes it.</summary>
        [Fact]
        public void ClearDeletesTodaysLogOnlyOnYes()
        {
            var f = NowaForma(out var dok);
            string log = Plik((string)Priv.Get(MMain, "StrXLSXplik"));
            Priv.Call(f, "UserControl11_PrzyszlyWynikiBin", Wynik(), EventArgs.Empty);
            Tik(f);
            // "No" must come first: the log still exists for it to keep, and "Yes" then deletes
            // it.
            foreach (var odpowiedz in new[] { "No", "Yes" })
            {
                using (Okna.Odpowiadaj(odpowiedz, new List<string>()))
                    Priv.Call(f, "Button9_Click", f, EventArgs.Empty);
                Assert.Equal(odpowiedz == "No", File.Exists(log));
            }
        }

        /// <summary>Change the export folder: the chosen folder shows in LblLastExportFolder and goes to the INI.</summary>
        [Fact]
        public void ChosenExportFolderShowsAndGoesToTheIni()
        {
            var f = NowaForma(out var dok);
            string cel = Directory.CreateDirectory(Path.Combine(dok, "eksport")).FullName;
            using (Okna.Odpowiadaj("OK", new List<string>(), WybierzFolder(cel)))
                Priv.Call(f, "Button11_Click", f, EventArgs.Empty);

            Assert.Equal(cel, ((Label)Priv.Get(f, "LblLastExportFolder")).Text);
            Assert.Equal(cel, LastExportFolder());
        }

        /// <summary>
        /// Autostart: Form1_Load reads "autostart" from Environment.GetCommandLineArgs() and then
        /// enables tmrAutostart and Timer2. tmrAutostart waits for the end of discovery
        /// (bolPierwszyEtap, set by OznaczUzywane) and then binds the panels in the main view;
        /// Timer2 starts the readings.
        /// </summary>
        [Fact]
        public void AutostartContinuesWhenDiscoveryEndsAndStartsTheReadings()
        {
            var f = NowaForma(out var dok);
            var sec = new clsSEC();
            sec.LI.data = "127.0.0.11";
            sec.MC.data = "02:00:00:00:00:11";
            Priv.Call(f, "tvAddNode", Priv.Get(f, "tv"), Priv.Get(f, "rNode"), sec, false);
            // MAC1 names the device just added, so the autostart binds panel 1 to it.
            Priv.Set(MMain, "MAC1", sec.MC.data);
            var panel = (UserControl1)Priv.Get(f, "UserControl11");
            using (Okna.Odpowiadaj("No", new List<string>()))
            {
                // While bolPierwszyEtap is false, discovery is not over and the tick binds
                // nothing.
                Priv.Call(f, "tmrAutostart_Tick", f, EventArgs.Empty);
                Assert.NotEqual("127.0.0.11", panel.wlIpAddress);
                // Sets bolPierwszyEtap directly, as OznaczUzywane does at the end of discovery.
                Priv.Set(f, "bolPierwszyEtap", true);
                Priv.Call(f, "tmrAutostart_Tick", f, EventArgs.Empty);
                Assert.Equal("127.0.0.11", panel.wlIpAddress);

                // The Timer2 tick starts the readings timer and marks the panel as reading.
                Priv.Call(f, "Timer2_Tick", f, EventArgs.Empty);
                Assert.True(((System.Windows.Forms.Timer)Priv.Get(f, "tmrOdczyty")).Enabled);
                Assert.True(panel.wlIdaOdczyty);
            }
            // Disposes the form, whose timers were enabled by this test.
            f.Dispose();
        }
    }
}
