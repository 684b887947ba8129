/*
 * Checks modINI's INI reading and writing, and the settings round trip through mMain, using real
 * files in a temporary folder for each test. The constructor points mMain's document, XLSX and INI
 * paths into that folder, and Dispose deletes it. Settings leave through the form's closing
 * handler or the language menu and come back through subReadSettings and ReadIni, so each test
 * first writes, then clears or replaces the values in memory, and then reads them back.
 */
using System;
using System.Collections;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Xunit;

namespace MultiMaMoS.Tests
{
    /// <summary>mMain's settings are static: test classes that set them share this collection so they never run at once.</summary>
    [Collection("mMain")]
    public class SettingsTests : IDisposable
    {
        static Type Mod(string name) => typeof(Form1).Assembly.GetType("MultiMaMoS." + name);
        static readonly Type INI = Mod("modINI"), MAIN = Mod("mMain"), LANG = Mod("clsLang");

        /// <summary>
        /// A new GUID per instance gives each test its own folder, since xUnit builds a fresh
        /// instance for every test.
        /// </summary>
        readonly string dir = Path.Combine(Path.GetTempPath(), "mms_set_" + Guid.NewGuid().ToString("N"));
        string Ini => Path.Combine(dir, "MultiMaMoS.ini");

        public SettingsTests()
        {
            Directory.CreateDirectory(dir);
            Priv.Set(MAIN, "StrPubDok", dir);
            Priv.Set(MAIN, "strXLSXFolder", Path.Combine(dir, "XLSX"));
            Priv.Set(MAIN, "strXLSXTymFolder", Path.Combine(dir, "TempXLSX"));
            // The tests read this INI back; the XLSX paths are set so that mStructureDataCheck
            // creates its folders under dir.
            Priv.Set(MAIN, "StrPlikIni", Ini);
        }

        public void Dispose() => Directory.Delete(dir, true);

        static void Write(string sec, string key, string val, string path) => Priv.Call(INI, "WriteIni", sec, key, val, path);
        /// <summary>
        /// A missing file, section or key returns def, which is "0" unless given; Ini_RoundTrips
        /// uses both cases.
        /// </summary>
        static string Read(string sec, string key, string path, string def = "0") => (string)Priv.Call(INI, "ReadIni", sec, key, path, def);

        [Fact]
        public void Ini_RoundTrips()
        {
            // A separate file, so the settings INI stays untouched.
            var p = Path.Combine(dir, "t.ini");
            Assert.Equal("dflt", Read("A", "x", p, "dflt"));       // no file yet
            Write("A", "x", "1", p);                                 // new file
            Write("B", "x", "2", p);                                 // new section, same name
            Write("a", "X", "3", p);                                 // replaced, section and name case ignored
            Write("A", "path", @"C:\[x]\y", p);                      // brackets in a value
            Write("A", "xname", "4", p);                             // a name ending like another
            Assert.Equal("3", Read("A", "x", p));
            Assert.Equal("2", Read("b", "X", p));
            Assert.Equal(@"C:\[x]\y", Read("A", "path", p));
            Assert.Equal("4", Read("A", "xname", p));
            Assert.Equal("0", Read("A", "missing", p));
            // The write with a lower-case section updated the existing section instead of adding a
            // second one.
            Assert.Equal(1, File.ReadAllLines(p).Count(l => l.Trim() == "[A]"));
        }

        [Fact]
        public void Closing_SavesWhatReadSettingsRestores()
        {
            // Creates the INI and the temporary XLSX folder; subReadSettings then finds an empty
            // INI and takes its defaults.
            Priv.Call(MAIN, "mStructureDataCheck");
            Assert.True(File.Exists(Ini) && Directory.Exists(Path.Combine(dir, "TempXLSX")));
            Priv.Call(MAIN, "subReadSettings");                      // defaults from an empty INI
            Assert.Equal("FF:FF:FF:FF:FF:FF", Priv.Get(MAIN, "MAC3"));
            Assert.Equal(10, Priv.Get(MAIN, "intPeriod"));
            Assert.Equal(50, Priv.Get(MAIN, "MaxLines"));
            Assert.Equal("English", Priv.Get(MAIN, "strJezyk"));
            // Fills arrLang before Form1 is built.
            Priv.Call(LANG, "Language_LoadActive", false);

            using (var f = new Form1())
            {
                // The second panel's label and colour are saved under MAC2 and read back as
                // strNazMod2 and strKolMod2.
                var p2 = (UserC.UserControl1)Priv.Get(f, "UserControl12");
                p2.wlEtykieta = "Boiler [2]";
                p2.wlKolor = Color.Red;
                p2.intVisibleG3 = 5;
                Priv.Set(MAIN, "MAC2", "00:11:22:AA:BB:CC");
                Priv.Set(MAIN, "intPeriod", 30);
                Priv.Set(MAIN, "MaxLines", 200);
                Priv.Set(INI, "NetworkInterfaceIndex", 1);
                // Called directly with a fresh CancelEventArgs, so the settings are saved without
                // the form ever being shown.
                Priv.Call(f, "Form1_Closing", f, new System.ComponentModel.CancelEventArgs());
            }
            // Clearing these shows that the values after subReadSettings come from the INI, not
            // from memory.
            Priv.Set(MAIN, "MAC2", "");
            Priv.Set(INI, "NetworkInterfaceIndex", 0);
            Priv.Call(MAIN, "subReadSettings");

            Assert.Equal("00:11:22:AA:BB:CC", Priv.Get(MAIN, "MAC2"));
            Assert.Equal("FF:FF:FF:FF:FF:FF", Priv.Get(MAIN, "MAC1"));
            Assert.Equal("Boiler [2]", Priv.Get(MAIN, "strNazMod2"));
            // The colour is stored by its name.
            Assert.Equal("Red", Priv.Get(MAIN, "strKolMod2"));
            Assert.Equal(30, Priv.Get(MAIN, "intPeriod"));
            Assert.Equal(200, Priv.Get(MAIN, "MaxLines"));
            Assert.Equal(1, Priv.Get(INI, "NetworkInterfaceIndex"));
            Assert.Equal("5", Read("CTR12Visible", "intVisibleG3", Ini));
            Assert.Equal("Boiler [2]", Read("00:11:22:AA:BB:CC", "DeviceName", Ini));
            // Panels still on the broadcast MAC write no DeviceName, so the read returns the
            // default given.
            Assert.Equal("none", Read("FF:FF:FF:FF:FF:FF", "DeviceName", Ini, "none"));   // unassigned panels name nothing
        }

        [Fact]
        public void LanguageMenu_LoadsChoiceIntoFormAndPanels_AndRemembersIt()
        {
            Priv.Call(MAIN, "mStructureDataCheck");
            Priv.Set(MAIN, "strJezyk", "English");
            Priv.Call(LANG, "Language_LoadActive", false);
            // The languages on offer must be exactly English and Polski, in that order.
            Priv.Call(LANG, "Language_ReadAvailable");
            var english = (Hashtable)Priv.Get(MAIN, "arrLang");
            Assert.Equal(new[] { "English", "Polski" }, (System.Collections.Generic.List<string>)Priv.Get(LANG, "lstJezyki"));
            Assert.Equal("Excel files (*.xlsx)|*.xlsx|All files (*.*)|*.*", english["strMain_011"]);

            using (var f = new Form1())
            {
                // What the program has done by then: the panels' Load and the tree's root.
                foreach (var n in new[] { "UserControl11", "UserControl12", "UserControl13", "UserControl14" })
                    Priv.Call(Priv.Get(f, n), "UserControl1_Load", null, EventArgs.Empty);
                // The language switch retitles rNode, so the node must exist.
                Priv.Set(f, "rNode", ((TreeView)Priv.Get(f, "tv")).Nodes.Add("root"));
                Priv.Call(f, "subAddMenuLang");
                var menu = (ToolStripMenuItem)((MenuStrip)Priv.Get(f, "MenuStrip1")).Items[0];
                Assert.Equal("Language", menu.Text);
                // The click loads the Polish table into arrLang, retitles the form and its panels,
                // and stores the choice.
                menu.DropDownItems.Cast<ToolStripItem>().Single(i => i.Text == "Polski").PerformClick();

                var polish = (Hashtable)Priv.Get(MAIN, "arrLang");
                // Both tables define the same keys, so no text goes missing after the switch.
                Assert.Equal(english.Keys.Cast<string>().OrderBy(k => k), polish.Keys.Cast<string>().OrderBy(k => k));
                Assert.Equal(polish["strUnit_008"], polish["strUnit_010"]);
                Assert.Equal("Język", menu.Text);
                Assert.Equal("Zakończ", ((Button)Priv.Get(f, "Button5")).Text);
                Assert.Equal("Start", ((Button)Priv.Get(f, "btnStartStop")).Text);
                Assert.Equal("Znalezione urządzenia:", ((TreeNode)Priv.Get(f, "rNode")).Text);
                var panel = (UserC.UserControl1)Priv.Get(f, "UserControl11");
                Assert.Equal("Ustawienia", ((Button)panel.Controls.Find("Button2", true)[0]).Text);
            }
            // The choice is found under MainSettings in the test INI.
            Assert.Equal("Polski", Read("MainSettings", "Language", Ini));
        }
    }
}
