/*
 * Builds a language menu from clsLang.lstJezyki and reapplies every visible text when a language
 * is picked. The chosen item's text becomes mMain.strJezyk, the table is reloaded through
 * clsLang.Language_LoadActive, and subLoadLangs then reads mMain.arrLang and passes it to the four
 * panels. On closing, the four device slots and the global settings are written to the INI file at
 * mMain.StrPlikIni.
 */
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Windows.Forms;
using UserC;

namespace MultiMaMoS
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// One menu item per language file found by clsLang.Language_ReadAvailable.
        /// </summary>
        private void subAddMenuLang()
        {
            // The menu is put on the strip before it is filled, and every item shares one click
            // handler that reads the item's text.
            MenuStrip1.Items.Add(mnuJezyki);
            foreach (string jezyk in clsLang.lstJezyki)
                mnuJezyki.DropDownItems.Add(jezyk, null, mnuJezyk_Click);
        }

        private void mnuJezyk_Click(object sender, EventArgs e)
        {
            // The language is set first, then the table is reloaded, then the texts are reapplied,
            // so subLoadLangs reads the new table.
            mMain.strJezyk = ((ToolStripItem)sender).Text;
            clsLang.Language_LoadActive(true);
            subLoadLangs();
        }

        /// <summary>
        /// The form's own texts are keyed by control name; the panels get the new table and
        /// reload theirs.
        /// </summary>
        private void subLoadLangs()
        {
            mnuJezyki.Text = Conversions.ToString(mMain.arrLang["mMenuStr_028"]);
            // The key depends on whether readings run, so a reload during readings shows the stop
            // text.
            btnStartStop.Text = Conversions.ToString(mMain.arrLang[tmrOdczyty.Enabled ? "btnStartStopStop" : "btnStartStopStart"]);
            rNode.Text = Conversions.ToString(mMain.arrLang["strMain_003"]);
            // Each control's Name is its key in arrLang, so a control added here needs a matching
            // key.
            foreach (Control c in new Control[] { Button2, Button3, Button4, Button5, Button6, Button7, Button8, Button9, Button10, Button11, Button12, Button13,
                                                  Label1, Label2, Label3, Label4, Label6, GroupBox1, GroupBox3, GroupBox4, GroupBox5, GroupBox6 })
                c.Text = Conversions.ToString(mMain.arrLang[c.Name]);

            foreach (UserControl1 panel in new[] { UserControl11, UserControl12, UserControl13, UserControl14 })
            {
                panel.wlTablJezyka = mMain.arrLang;
                // The table is assigned before the reload flag is set.
                panel.wlPrzeladojJezyk = true;
            }
        }

        /// <summary>
        /// Saves what mMain.subReadSettings and Form1_Load read back, and names each assigned
        /// device after its panel's label.
        /// </summary>
        private void Form1_Closing(object sender, CancelEventArgs e)
        {
            string[] macs = { mMain.MAC1, mMain.MAC2, mMain.MAC3, mMain.MAC4 };
            UserControl1[] panele = { UserControl11, UserControl12, UserControl13, UserControl14 };
            // Index i pairs macs[i] with panele[i], and nr is i + 1: slot 1 writes MAC1,
            // strNazMod1 and the section CTR11Visible.
            for (int i = 0; i < 4; i++)
            {
                string nr = Conversions.ToString(i + 1);
                modINI.WriteIni("MainSettings", "MAC" + nr, macs[i], mMain.StrPlikIni);
                modINI.WriteIni("MainSettings", "strNazMod" + nr, panele[i].wlEtykieta, mMain.StrPlikIni);
                modINI.WriteIni("MainSettings", "strKolMod" + nr, panele[i].wlKolor.Name, mMain.StrPlikIni);
                modINI.WriteIni("CTR1" + nr + "Visible", "intVisibleG0", Conversions.ToString(panele[i].intVisibleG0), mMain.StrPlikIni);
                modINI.WriteIni("CTR1" + nr + "Visible", "intVisibleG1", Conversions.ToString(panele[i].intVisibleG1), mMain.StrPlikIni);
                modINI.WriteIni("CTR1" + nr + "Visible", "intVisibleG2", Conversions.ToString(panele[i].intVisibleG2), mMain.StrPlikIni);
                modINI.WriteIni("CTR1" + nr + "Visible", "intVisibleG3", Conversions.ToString(panele[i].intVisibleG3), mMain.StrPlikIni);
                // For this MAC value, no DeviceName entry is written.
                if (macs[i] != "FF:FF:FF:FF:FF:FF")
                    modINI.WriteIni(macs[i], "DeviceName", panele[i].wlEtykieta, mMain.StrPlikIni);
            }
            // These global settings are written once, after all four slots.
            modINI.WriteIni("MainSettings", "intPeriod", Conversions.ToString(mMain.intPeriod), mMain.StrPlikIni);
            modINI.WriteIni("MainSettings", "MaxLines", Conversions.ToString(mMain.MaxLines), mMain.StrPlikIni);
            modINI.WriteIni("MainSettings", "NetworkInterfaceIndex", Conversions.ToString(modINI.NetworkInterfaceIndex), mMain.StrPlikIni);
        }
    }
}
