using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Windows.Forms;
using UserC;

namespace MultiMaMoS
{
    public partial class Form1 : Form
    {
        private void Button4_Click(object sender, EventArgs e)
        {
            GlowneOkno();
        }

        /// <summary>
        /// The main view: the device group gives way to the readings group and the four panels,
        /// each bound to the device assigned to it. The start button is enabled by Timer3.
        /// </summary>
        private void GlowneOkno()
        {
            GroupBox1.Visible = false;
            GroupBox2.Visible = true;
            TableLayoutPanel1.Visible = true;
            FormBorderStyle = FormBorderStyle.Sizable;
            MaximizeBox = true;
            MinimizeBox = true;
            Bounds = Screen.PrimaryScreen.WorkingArea;
            PodepnijPanel(UserControl11, mMain.MAC1);
            PodepnijPanel(UserControl12, mMain.MAC2);
            PodepnijPanel(UserControl13, mMain.MAC3);
            PodepnijPanel(UserControl14, mMain.MAC4);
            btnStartStop.Visible = true;
            btnStartStop.Enabled = false;
            Timer3.Enabled = true;
        }

        /// <summary>
        /// A panel whose MAC is not in the tree shows "---" and takes no readings. A device added
        /// by hand is not in the broadcast ping results, so its panel pings it directly.
        /// </summary>
        private void PodepnijPanel(UserControl1 panel, string MAC)
        {
            panel.wlMACAddress = MAC;
            panel.wlIpAddress = "---";
            foreach (TreeNode tn in rNode.Nodes)
            {
                if (Operators.CompareString(tn.Nodes[1].Text, MAC, false) == 0)
                {
                    panel.wlIpAddress = tn.Nodes[0].Text;
                    panel.wlNotBroadcast = tn.Nodes[2].Text == "Manual";
                    modINI.WriteIni(MAC, "LastUsedOn", Strings.Format(DateAndTime.Now, "yyyy-MM-dd HH:mm"), mMain.StrPlikIni);
                }
            }
        }

        /// <summary>
        /// Back to the device view with a new search.
        /// </summary>
        private void PokazOknoRescan()
        {
            GroupBox2.Visible = false;
            TableLayoutPanel1.Visible = false;
            GroupBox1.Visible = true;
            Width = GroupBox1.Width + 20;
            Height = GroupBox1.Height + 40 + 40;
            FormBorderStyle = FormBorderStyle.Fixed3D;
            MaximizeBox = false;
            MinimizeBox = false;
            refresh();
        }

        /// <summary>
        /// Writes the results the panels sent since the last tick, an empty record for a panel
        /// that sent none, then asks the panels for the next readings.
        /// </summary>
        private void tmrOdczyty_Tick(object sender, EventArgs e)
        {
            if (bolPrzyszlyNowe)
            {
                WynikiBM1 = bolPrzyszlyNowe1 ? WynikiBM1tym : new ClsWynikiBin();
                WynikiBM2 = bolPrzyszlyNowe2 ? WynikiBM2tym : new ClsWynikiBin();
                WynikiBM3 = bolPrzyszlyNowe3 ? WynikiBM3tym : new ClsWynikiBin();
                WynikiBM4 = bolPrzyszlyNowe4 ? WynikiBM4tym : new ClsWynikiBin();
                DodajWynikiBIN();
                bolPrzyszlyNowe = false;
                bolPrzyszlyNowe1 = false;
                bolPrzyszlyNowe2 = false;
                bolPrzyszlyNowe3 = false;
                bolPrzyszlyNowe4 = false;
            }

            NrPomiaru += 1;
            UserControl14.wlNrPomiaru = NrPomiaru;
            UserControl13.wlNrPomiaru = NrPomiaru;
            UserControl12.wlNrPomiaru = NrPomiaru;
            UserControl11.wlNrPomiaru = NrPomiaru;
            Button1_Click(sender, e);
        }

        private void UserControl11_PrzyszlyWynikiBin(object sender, EventArgs e)
        {
            WynikiBM1tym = (ClsWynikiBin)sender;
            bolPrzyszlyNowe1 = true;
            bolPrzyszlyNowe = true;
        }

        private void UserControl12_PrzyszlyWynikiBin(object sender, EventArgs e)
        {
            WynikiBM2tym = (ClsWynikiBin)sender;
            bolPrzyszlyNowe2 = true;
            bolPrzyszlyNowe = true;
        }

        private void UserControl13_PrzyszlyWynikiBin(object sender, EventArgs e)
        {
            WynikiBM3tym = (ClsWynikiBin)sender;
            bolPrzyszlyNowe3 = true;
            bolPrzyszlyNowe = true;
        }

        private void UserControl14_PrzyszlyWynikiBin(object sender, EventArgs e)
        {
            WynikiBM4tym = (ClsWynikiBin)sender;
            bolPrzyszlyNowe4 = true;
            bolPrzyszlyNowe = true;
        }

        /// <summary>
        /// Today's log name goes to PowinnaNazwaPliku; false when StrXLSXplik is another day's.
        /// </summary>
        private bool CzyPlikZapisowAktualny()
        {
            PowinnaNazwaPliku = Strings.Format(DateAndTime.Now.Date, "yyyy-MM-dd") + ".awf";
            return KrotkaNazwaPliku(mMain.StrXLSXplik) == PowinnaNazwaPliku;
        }
    }
}
