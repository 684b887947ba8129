/*
 * Turns device text messages into clsSEC records, matches MAC values against the four stored in
 * mMain, and drives the tree view and radio buttons. It also starts and stops the periodic reading
 * timer and appends each round of results for WynikiBM1 to WynikiBM4 to a binary record file.
 * parsingMsg splits a message into two-letter tagged fields, and tv_AfterSelect later reads such a
 * record back from a tree node's Tag, using ZaznaczRadio to mark which stored MAC the node belongs
 * to. btnOdczyty refuses to start readings when no user control has an address. DodajWynikiBIN
 * first rolls over a stale record file, exporting the old one through modExportXLSX, then appends
 * one timestamped block per result set.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;
using System.Windows.Forms;

namespace MultiMaMoS
{
    public partial class Form1 : System.Windows.Forms.Form
    {
        /// <summary>
        /// Builds a clsSEC from a multi-line message in which each line is a two-character tag
        /// followed directly by its data. For example, the line "VRabc" stores name "VR" and data
        /// "abc" in sec.VR. Fields whose tag never appears keep whatever state a new clsSEC gives
        /// them.
        /// </summary>
        clsSEC parsingMsg(string msg)
        {
            // A fresh record is returned even for an empty message, so callers never get null from
            // this method.
            var sec = new clsSEC();
            if (msg.Length > 0)
            {
                // Only the exact CRLF pair is a separator. Text split by bare LF stays one long
                // line, so only its first two characters are read as a tag.
                var m = Strings.Split(msg, "\r\n", -1, CompareMethod.Binary);
                for (int i = 0; i < m.Length; i++)
                {
                    // Lines of two characters or fewer carry no data and are skipped, which also
                    // guards the Substring calls below against short lines.
                    if (m[i].Length > 2)
                    {
                        // s is everything after the two-character tag, and ID is the tag itself.
                        // The comparison below is exact and case-sensitive, so "vr" does not match
                        // "VR".
                        string s = m[i].Substring(2, m[i].Length - 2);
                        string ID = m[i].Substring(0, 2);
                        // A tag with no matching case is silently ignored. If a tag repeats, each
                        // later line overwrites the data of the earlier one, so the last
                        // occurrence wins.
                        switch (ID)
                        {
                            // Every case follows the same pattern: the field named after the tag
                            // gets that tag as its name and the remaining text as its data. A new
                            // tag needs both a case here and a matching field on clsSEC.
                            case "MC":
                                {
                                    sec.MC.name = "MC";
                                    sec.MC.data = s;
                                    break;
                                }
                            case "VR":
                                {
                                    sec.VR.name = "VR";
                                    sec.VR.data = s;
                                    break;
                                }

                            case "MN":
                                {
                                    sec.MN.name = "MN";
                                    sec.MN.data = s;
                                    break;
                                }
                            case "ST":
                                {
                                    sec.ST.name = "ST";
                                    sec.ST.data = s;
                                    break;
                                }
                            case "IM":
                                {
                                    sec.IM.name = "IM";
                                    sec.IM.data = s;
                                    break;
                                }
                            case "OP":
                                {
                                    sec.OP.name = "OP";
                                    sec.OP.data = s;
                                    break;
                                }
                            case "DD":
                                {
                                    sec.DD.name = "DD";
                                    sec.DD.data = s;
                                    break;
                                }
                            case "CP":
                                {
                                    sec.CP.name = "CP";
                                    sec.CP.data = s;
                                    break;
                                }
                            case "PO":
                                {
                                    sec.PO.name = "PO";
                                    sec.PO.data = s;
                                    break;
                                }
                            case "DG":
                                {
                                    sec.DG.name = "DG";
                                    sec.DG.data = s;
                                    break;
                                }
                            case "KA":
                                {
                                    sec.KA.name = "KA";
                                    sec.KA.data = s;
                                    break;
                                }
                            case "KI":
                                {
                                    sec.KI.name = "KI";
                                    sec.KI.data = s;
                                    break;
                                }
                            case "KE":
                                {
                                    sec.KE.name = "KE";
                                    sec.KE.data = s;
                                    break;
                                }
                            case "RI":
                                {
                                    sec.RI.name = "RI";
                                    sec.RI.data = s;
                                    break;
                                }
                            case "LI":
                                {
                                    sec.LI.name = "LI";
                                    sec.LI.data = s;
                                    break;
                                }
                            case "SM":
                                {
                                    sec.SM.name = "SM";
                                    sec.SM.data = s;
                                    break;
                                }

                            case "GW":
                                {
                                    sec.GW.name = "GW";
                                    sec.GW.data = s;
                                    break;
                                }

                            case "DS":
                                {
                                    sec.DS.name = "DS";
                                    sec.DS.data = s;
                                    break;
                                }

                            case "PI":
                                {
                                    sec.PI.name = "PI";
                                    sec.PI.data = s;
                                    break;
                                }

                            case "PP":
                                {
                                    sec.PP.name = "PP";
                                    sec.PP.data = s;
                                    break;
                                }
                            case "DP":
                                {
                                    sec.DP.name = "DP";
                                    sec.DP.data = s;
                                    break;
                                }
                            case "DI":
                                {
                                    sec.DI.name = "DI";
                                    sec.DI.data = s;
                                    break;
                                }
                            case "DW":
                                {
                                    sec.DW.name = "DW";
                                    sec.DW.data = s;
                                    break;
                                }
                            case "DH":
                                {
                                    sec.DH.name = "DH";
                                    sec.DH.data = s;
                                    break;
                                }
                            case "LP":
                                {
                                    sec.LP.name = "LP";
                                    sec.LP.data = s;
                                    break;
                                }

                            case "RP":
                                {
                                    sec.RP.name = "RP";
                                    sec.RP.data = s;
                                    break;
                                }
                            case "RH":
                                {
                                    sec.RH.name = "RH";
                                    sec.RH.data = s;
                                    break;
                                }
                            case "BR":
                                {
                                    sec.BR.name = "BR";
                                    sec.BR.data = s;
                                    break;
                                }
                            case "DB":
                                {
                                    sec.DB.name = "DB";
                                    sec.DB.data = s;
                                    break;
                                }
                            case "PR":
                                {
                                    sec.PR.name = "PR";
                                    sec.PR.data = s;
                                    break;
                                }
                            case "SB":
                                {
                                    sec.SB.name = "SB";
                                    sec.SB.data = s;
                                    break;
                                }
                            case "FL":
                                {
                                    sec.FL.name = "FL";
                                    sec.FL.data = s;
                                    break;
                                }
                            case "IT":
                                {
                                    sec.IT.name = "IT";
                                    sec.IT.data = s;
                                    break;
                                }
                            case "PT":
                                {
                                    sec.PT.name = "PT";
                                    sec.PT.data = s;
                                    break;
                                }
                            case "PS":
                                {
                                    sec.PS.name = "PS";
                                    sec.PS.data = s;
                                    break;
                                }
                            case "PD":
                                {
                                    sec.PD.name = "PD";
                                    sec.PD.data = s;
                                    break;
                                }
                            case "TE":
                                {
                                    sec.TE.name = "TE";
                                    sec.TE.data = s;
                                    break;
                                }
                            case "SS":
                                {
                                    sec.SS.name = "SS";
                                    sec.SS.data = s;
                                    break;
                                }

                            case "NP":
                                {
                                    sec.NP.name = "NP";
                                    sec.NP.data = s;
                                    break;
                                }

                            case "SP":
                                {
                                    sec.SP.name = "SP";
                                    sec.SP.data = s;
                                    break;
                                }

                            case "LG":
                                {
                                    sec.LG.name = "LG";
                                    sec.LG.data = s;
                                    break;
                                }

                            case "ER":
                                {
                                    sec.ER.name = "ER";
                                    sec.ER.data = s;
                                    break;
                                }

                            case "UN":
                                {
                                    sec.UN.name = "UN";
                                    sec.UN.data = s;
                                    break;
                                }
                        }
                    }
                }
            }

            // Returned record holds only the fields whose tags were present in the message.
            return sec;
        }
        /// <summary>
        /// Maps a MAC value to its slot number: 1 to 4 for mMain.MAC1 to MAC4, 0 when none matches.
        /// The comparisons run in order, so if two stored MACs are equal the lower slot number
        /// wins. The VB object comparison runs with text comparison off, so it is binary and
        /// case-sensitive.
        /// </summary>
        int ZnajdzNrMamosaWgMAC(object MACstr)
        {
            if (Operators.ConditionalCompareObjectEqual(MACstr, mMain.MAC1, false)) return 1; else if (Operators.ConditionalCompareObjectEqual(MACstr, mMain.MAC2, false)) return 2; else if (Operators.ConditionalCompareObjectEqual(MACstr, mMain.MAC3, false)) return 3; else if (Operators.ConditionalCompareObjectEqual(MACstr, mMain.MAC4, false)) return 4; else return 0;
        }
        /// <summary>
        /// Checks the radio button whose stored MAC equals TheMAC and unchecks the others among
        /// RadioButton1 to RadioButton4. RadioButton5 is checked exactly when none of the first
        /// four ended up checked, so it stands for a MAC not among the four stored ones.
        /// </summary>
        void ZaznaczRadio(object TheMAC)
        {
            RadioButton1.Checked = Operators.ConditionalCompareObjectEqual(TheMAC, mMain.MAC1, false);
            RadioButton2.Checked = Operators.ConditionalCompareObjectEqual(TheMAC, mMain.MAC2, false);
            RadioButton3.Checked = Operators.ConditionalCompareObjectEqual(TheMAC, mMain.MAC3, false);
            RadioButton4.Checked = Operators.ConditionalCompareObjectEqual(TheMAC, mMain.MAC4, false);
            // The non-short-circuit OR reads all four Checked states after they have been assigned
            // above, so the result reflects this call's comparisons.
            RadioButton5.Checked = !(RadioButton1.Checked | RadioButton2.Checked | RadioButton3.Checked | RadioButton4.Checked);
        }

        /// <summary>
        /// Reacts to a tree selection by the level of the selected node. A root node (level 0)
        /// hides all five radio buttons. A level-1 node is used directly, and for a level-2 node
        /// its parent is used. In both of those cases the radios are shown and the chosen node
        /// supplies the MAC and the record.
        /// </summary>
        void tv_AfterSelect(object sender, TreeViewEventArgs e)
        {
            int p = tv.SelectedNode.Level;
            TreeNode SelNode = null;
            if (p == 0)
            {
                // Runs the radio update before hiding the buttons, so the hidden buttons keep the
                // state computed for the value passed here.
                ZaznaczRadio("");
                RadioButton1.Visible = false;
                RadioButton2.Visible = false;
                RadioButton3.Visible = false;
                RadioButton4.Visible = false;
                RadioButton5.Visible = false;
            }

            else
            {
                RadioButton1.Visible = true;
                RadioButton2.Visible = true;
                RadioButton3.Visible = true;
                RadioButton4.Visible = true;
                RadioButton5.Visible = true;
                switch (p)
                {
                    // A level-1 node is remembered in WybranaGalaz as the currently selected
                    // branch.
                    case 1: // zaznaczono MAC
                        {
                            SelNode = tv.SelectedNode;
                            WybranaGalaz = SelNode;
                            break;
                        }

                    // For a level-2 node the parent level-1 node holds the data, and WybranaGalaz
                    // is cleared so that no branch counts as selected.
                    case 2: // zaznaczono wartość wyniku
                        {
                            SelNode = tv.SelectedNode.Parent;
                            WybranaGalaz = null;
                            break;
                        }
                }

                // The text of the node's second child is the value compared against the stored
                // MACs. The Tag must hold the clsSEC record for that branch, because the cast
                // fails for any other type.
                ZaznaczRadio(SelNode.Nodes[1].Text);
                Sec = (clsSEC)SelNode.Tag;
            }
        }

        /// <summary>
        /// Forwards the event from UserControl12 to FindAllMamoss.
        /// </summary>
        private void UserControl12_seekMaMoS(object sender, System.EventArgs e)
        {
            FindAllMamoss();
        }

        /// <summary>
        /// Toggles the reading timer tmrOdczyty and keeps the rest of the form consistent with it.
        /// Starting is refused when all four user controls show "---" as their address. In that
        /// case the user may choose to open the rescan window, and either way the timer stays off.
        /// Stopping is never blocked by this check.
        /// </summary>
        private void btnOdczyty()
        {
            if (!tmrOdczyty.Enabled)
            {
                // The non-short-circuit & evaluates all four addresses. The whole condition is
                // true only when every control reports "---".
                if (UserControl11.wlIpAddress == "---" & UserControl12.wlIpAddress == "---" & UserControl13.wlIpAddress == "---" & UserControl14.wlIpAddress == "---")
                {
                    if (Interaction.MsgBox(mMain.arrLang["strMain_006"], MsgBoxStyle.YesNo | MsgBoxStyle.Question, mMain.arrLang["strMain_007"]) == MsgBoxResult.Yes)
                    {
                        PokazOknoRescan();
                        return;
                    }

                    return;
                }
            }

            // After the toggle, Button7 to Button11 are enabled only while readings are stopped.
            // The progress bar is shown only while they run.
            tmrOdczyty.Enabled = !tmrOdczyty.Enabled;
            Button7.Enabled = !tmrOdczyty.Enabled;
            Button8.Enabled = !tmrOdczyty.Enabled;
            Button9.Enabled = !tmrOdczyty.Enabled;
            Button10.Enabled = !tmrOdczyty.Enabled;
            Button11.Enabled = !tmrOdczyty.Enabled;
            ProgressBar1.Visible = tmrOdczyty.Enabled;
            // Each start resets intProgressTick to 1 and turns on tmrProgress.
            if (tmrOdczyty.Enabled)
            {
                tmrProgress.Enabled = true;
                intProgressTick = 1;
            }

            // Each of the four user controls gets the same running flag, so all of them switch
            // state together.
            UserControl14.wlIdaOdczyty = tmrOdczyty.Enabled;
            UserControl13.wlIdaOdczyty = tmrOdczyty.Enabled;
            UserControl12.wlIdaOdczyty = tmrOdczyty.Enabled;
            UserControl11.wlIdaOdczyty = tmrOdczyty.Enabled;
        }

        /// <summary>
        /// Button2 shares the start and stop logic with every other caller of btnOdczyty.
        /// </summary>
        private void Button2_Click(object sender, System.EventArgs e)
        {
            btnOdczyty();
        }

        /// <summary>
        /// Returns the part of a path after its last backslash. InStr is 1-based, so the position
        /// it returns is also the 0-based index just past the backslash, and Substring drops
        /// everything up to and including it. For example, "C:\a\b.awf" gives InStr 3, then
        /// "a\b.awf", then InStr 2, then "b.awf". A string with no backslash comes back unchanged.
        /// </summary>
        public string KrotkaNazwaPliku(string Plik)
        {
            while (Strings.InStr(Plik, @"\", CompareMethod.Binary) != 0)
                Plik = Plik.Substring(Strings.InStr(Plik, @"\", CompareMethod.Binary));
            return Plik;
        }

        /// <summary>
        /// Appends one round of readings to the current record file named by mMain.StrXLSXplik. It
        /// may first roll that file over to a new name when CzyPlikZapisowAktualny returns false.
        /// Any exception stops the method, restores the cursor and shows the message. In that case
        /// nothing further is written, and any steps already done stay done.
        /// </summary>
        private void DodajWynikiBIN()
        {
            try
            {
                // Rollover runs only when an older record file exists. That file loses its
                // attributes (it is kept hidden while in use) and is moved into strXLSXFolder
                // under its short name, replacing a file of that name.
                if (!CzyPlikZapisowAktualny())
                {
                    if (File.Exists(mMain.StrXLSXplik))
                    {
                        File.SetAttributes(mMain.StrXLSXplik, FileAttributes.Normal);
                        string strPlikXLS = mMain.strXLSXFolder + @"\" + KrotkaNazwaPliku(mMain.StrXLSXplik);
                        // The spreadsheet path is the moved file's path with each occurrence of
                        // "awf" replaced by "xlsx". Replace starts at position 1 and its count of
                        // -1 means no limit.
                        string strPlikXLSX = Strings.Replace(strPlikXLS, "awf", "xlsx", 1, -1, CompareMethod.Binary);
                        if (File.Exists(strPlikXLS))
                            File.Delete(strPlikXLS);
                        File.Move(mMain.StrXLSXplik, strPlikXLS);
                        // TempFile is copied over the spreadsheet path.
                        // modExportXLSX.PobierzPomiary then receives both the moved record file
                        // and that copy, and the wait cursor stays on while it runs.
                        File.Copy(TempFile, strPlikXLSX, true);
                        Cursor = Cursors.WaitCursor;
                        modExportXLSX.PobierzPomiary(strPlikXLS, strPlikXLSX);
                        // The export folder comes from the INI key MainSettings/LastExportFolder.
                        // When the key is absent, the fallback is a folder named after the
                        // application under mMain.StrPubDok.
                        mMain.LastExportFolder = modINI.ReadIni("MainSettings", "LastExportFolder", mMain.StrPlikIni, mMain.StrPubDok + @"\" + Application.ProductName + @"\");
                        bool bolISDIR = Directory.Exists(mMain.LastExportFolder);
                        // The spreadsheet is moved to the export folder only if that folder
                        // exists; otherwise it stays next to the moved record file. A trailing
                        // backslash is added when missing so the file name joins cleanly.
                        // File.Move throws if the target already exists, which ends in the catch
                        // block.
                        if (bolISDIR)
                        {
                            var strSciezkaNowegoPliku = mMain.LastExportFolder;
                            if (strSciezkaNowegoPliku.Substring(Strings.Len(strSciezkaNowegoPliku) - 1) != @"\")
                                strSciezkaNowegoPliku += @"\";
                            FileInfo newFile = new FileInfo(strPlikXLSX);
                            var strKeepXLSX = strSciezkaNowegoPliku + newFile.Name;
                            File.Move(strPlikXLSX, strKeepXLSX);
                            File.SetAttributes(strKeepXLSX, FileAttributes.Normal);
                        }
                        Cursor  = Cursors.Default;
                    }
                    // Whether or not an old file was found, a stale record file is replaced by a
                    // new path in the temporary folder, named by PowinnaNazwaPliku.
                    mMain.StrXLSXplik = mMain.strXLSXTymFolder + @"\" + PowinnaNazwaPliku;
                }

                // When the temporary folder is missing, btnOdczyty is called to toggle the
                // readings and the user is told that the folder is required.
                if (!Directory.Exists(mMain.strXLSXTymFolder))
                {
                    btnOdczyty();
                    Interaction.MsgBox("Folder " + mMain.strXLSXTymFolder + " not found." + Constants.vbCrLf + "Is necessary for the program to run.", MsgBoxStyle.OkOnly);
                }
                // FileMode.Append creates the file if it does not exist and positions writes at
                // its end. Each call therefore adds exactly one round to whatever is already
                // there.
                using (var WriteBIN = new BinaryWriter(File.Open(mMain.StrXLSXplik, FileMode.Append)))
                {
                    var PlikInfo = new FileInfo(mMain.StrXLSXplik);
                    // The file is set hidden again after each open. The size label shows the file
                    // length divided by 280, with no decimals; for example, a 5600-byte file gives
                    // 20 before formatting.
                    if (PlikInfo.Exists)
                    {
                        File.SetAttributes(mMain.StrXLSXplik, FileAttributes.Hidden);
                        LblFileSize.Text = Strings.Format(PlikInfo.Length / 280.0d, "# ##0");
                    }
                    else // zachodzi przypadkowo
                    {
                        LblFileSize.Text = "---";
                    }

                    // The timestamp is the first non-zero DataCzas among WynikiBM1 to WynikiBM4,
                    // checked in that order. If all four are zero, the current time is used as an
                    // OLE Automation date. Which set supplied it does not matter, because the same
                    // value is written for all four.
                    double CzasCzas = WynikiBM1.DataCzas;
                    if (CzasCzas == 0.0d)
                        CzasCzas = WynikiBM2.DataCzas;
                    if (CzasCzas == 0.0d)
                        CzasCzas = WynikiBM3.DataCzas;
                    if (CzasCzas == 0.0d)
                        CzasCzas = WynikiBM4.DataCzas;
                    if (CzasCzas == 0.0d)
                        CzasCzas = DateTime.Now.ToOADate();
                    // Each of the four blocks written below has the same field order: timestamp,
                    // Ip1-4, MAC1-6, Name1-4, Valu1-4, UnDP1-4, Satat and Vac01-10. BinaryWriter
                    // writes no field markers or lengths for fixed-size types, so the file can be
                    // read back only by following this exact order with the same field types.
                    WriteBIN.Write(CzasCzas);
                    WriteBIN.Write(WynikiBM1.Ip1);
                    WriteBIN.Write(WynikiBM1.Ip2);
                    WriteBIN.Write(WynikiBM1.Ip3);
                    WriteBIN.Write(WynikiBM1.Ip4);
                    WriteBIN.Write(WynikiBM1.MAC1);
                    WriteBIN.Write(WynikiBM1.MAC2);
                    WriteBIN.Write(WynikiBM1.MAC3);
                    WriteBIN.Write(WynikiBM1.MAC4);
                    WriteBIN.Write(WynikiBM1.MAC5);
                    WriteBIN.Write(WynikiBM1.MAC6);
                    WriteBIN.Write(WynikiBM1.Name1);
                    WriteBIN.Write(WynikiBM1.Name2);
                    WriteBIN.Write(WynikiBM1.Name3);
                    WriteBIN.Write(WynikiBM1.Name4);
                    WriteBIN.Write(WynikiBM1.Valu1);
                    WriteBIN.Write(WynikiBM1.Valu2);
                    WriteBIN.Write(WynikiBM1.Valu3);
                    WriteBIN.Write(WynikiBM1.Valu4);
                    WriteBIN.Write(WynikiBM1.UnDP1);
                    WriteBIN.Write(WynikiBM1.UnDP2);
                    WriteBIN.Write(WynikiBM1.UnDP3);
                    WriteBIN.Write(WynikiBM1.UnDP4);
                    WriteBIN.Write(WynikiBM1.Satat);
                    WriteBIN.Write(WynikiBM1.Vac01);
                    WriteBIN.Write(WynikiBM1.Vac02);
                    WriteBIN.Write(WynikiBM1.Vac03);
                    WriteBIN.Write(WynikiBM1.Vac04);
                    WriteBIN.Write(WynikiBM1.Vac05);
                    WriteBIN.Write(WynikiBM1.Vac06);
                    WriteBIN.Write(WynikiBM1.Vac07);
                    WriteBIN.Write(WynikiBM1.Vac08);
                    WriteBIN.Write(WynikiBM1.Vac09);
                    WriteBIN.Write(WynikiBM1.Vac10);
                    // The second block repeats the shared timestamp so every block can be read on
                    // its own with the same layout.
                    WriteBIN.Write(CzasCzas);       // drugi pomiar
                    WriteBIN.Write(WynikiBM2.Ip1);
                    WriteBIN.Write(WynikiBM2.Ip2);
                    WriteBIN.Write(WynikiBM2.Ip3);
                    WriteBIN.Write(WynikiBM2.Ip4);
                    WriteBIN.Write(WynikiBM2.MAC1);
                    WriteBIN.Write(WynikiBM2.MAC2);
                    WriteBIN.Write(WynikiBM2.MAC3);
                    WriteBIN.Write(WynikiBM2.MAC4);
                    WriteBIN.Write(WynikiBM2.MAC5);
                    WriteBIN.Write(WynikiBM2.MAC6);
                    WriteBIN.Write(WynikiBM2.Name1);
                    WriteBIN.Write(WynikiBM2.Name2);
                    WriteBIN.Write(WynikiBM2.Name3);
                    WriteBIN.Write(WynikiBM2.Name4);
                    WriteBIN.Write(WynikiBM2.Valu1);
                    WriteBIN.Write(WynikiBM2.Valu2);
                    WriteBIN.Write(WynikiBM2.Valu3);
                    WriteBIN.Write(WynikiBM2.Valu4);
                    WriteBIN.Write(WynikiBM2.UnDP1);
                    WriteBIN.Write(WynikiBM2.UnDP2);
                    WriteBIN.Write(WynikiBM2.UnDP3);
                    WriteBIN.Write(WynikiBM2.UnDP4);
                    WriteBIN.Write(WynikiBM2.Satat);
                    WriteBIN.Write(WynikiBM2.Vac01);
                    WriteBIN.Write(WynikiBM2.Vac02);
                    WriteBIN.Write(WynikiBM2.Vac03);
                    WriteBIN.Write(WynikiBM2.Vac04);
                    WriteBIN.Write(WynikiBM2.Vac05);
                    WriteBIN.Write(WynikiBM2.Vac06);
                    WriteBIN.Write(WynikiBM2.Vac07);
                    WriteBIN.Write(WynikiBM2.Vac08);
                    WriteBIN.Write(WynikiBM2.Vac09);
                    WriteBIN.Write(WynikiBM2.Vac10);
                    // The third block uses the same layout and the same timestamp.
                    WriteBIN.Write(CzasCzas);     // trzeci pomiar
                    WriteBIN.Write(WynikiBM3.Ip1);
                    WriteBIN.Write(WynikiBM3.Ip2);
                    WriteBIN.Write(WynikiBM3.Ip3);
                    WriteBIN.Write(WynikiBM3.Ip4);
                    WriteBIN.Write(WynikiBM3.MAC1);
                    WriteBIN.Write(WynikiBM3.MAC2);
                    WriteBIN.Write(WynikiBM3.MAC3);
                    WriteBIN.Write(WynikiBM3.MAC4);
                    WriteBIN.Write(WynikiBM3.MAC5);
                    WriteBIN.Write(WynikiBM3.MAC6);
                    WriteBIN.Write(WynikiBM3.Name1);
                    WriteBIN.Write(WynikiBM3.Name2);
                    WriteBIN.Write(WynikiBM3.Name3);
                    WriteBIN.Write(WynikiBM3.Name4);
                    WriteBIN.Write(WynikiBM3.Valu1);
                    WriteBIN.Write(WynikiBM3.Valu2);
                    WriteBIN.Write(WynikiBM3.Valu3);
                    WriteBIN.Write(WynikiBM3.Valu4);
                    WriteBIN.Write(WynikiBM3.UnDP1);
                    WriteBIN.Write(WynikiBM3.UnDP2);
                    WriteBIN.Write(WynikiBM3.UnDP3);
                    WriteBIN.Write(WynikiBM3.UnDP4);
                    WriteBIN.Write(WynikiBM3.Satat);
                    WriteBIN.Write(WynikiBM3.Vac01);
                    WriteBIN.Write(WynikiBM3.Vac02);
                    WriteBIN.Write(WynikiBM3.Vac03);
                    WriteBIN.Write(WynikiBM3.Vac04);
                    WriteBIN.Write(WynikiBM3.Vac05);
                    WriteBIN.Write(WynikiBM3.Vac06);
                    WriteBIN.Write(WynikiBM3.Vac07);
                    WriteBIN.Write(WynikiBM3.Vac08);
                    WriteBIN.Write(WynikiBM3.Vac09);
                    WriteBIN.Write(WynikiBM3.Vac10);
                    // The fourth and last block of the round uses the same layout and the same
                    // timestamp.
                    WriteBIN.Write(CzasCzas);     // czwarty pomiar
                    WriteBIN.Write(WynikiBM4.Ip1);
                    WriteBIN.Write(WynikiBM4.Ip2);
                    WriteBIN.Write(WynikiBM4.Ip3);
                    WriteBIN.Write(WynikiBM4.Ip4);
                    WriteBIN.Write(WynikiBM4.MAC1);
                    WriteBIN.Write(WynikiBM4.MAC2);
                    WriteBIN.Write(WynikiBM4.MAC3);
                    WriteBIN.Write(WynikiBM4.MAC4);
                    WriteBIN.Write(WynikiBM4.MAC5);
                    WriteBIN.Write(WynikiBM4.MAC6);
                    WriteBIN.Write(WynikiBM4.Name1);
                    WriteBIN.Write(WynikiBM4.Name2);
                    WriteBIN.Write(WynikiBM4.Name3);
                    WriteBIN.Write(WynikiBM4.Name4);
                    WriteBIN.Write(WynikiBM4.Valu1);
                    WriteBIN.Write(WynikiBM4.Valu2);
                    WriteBIN.Write(WynikiBM4.Valu3);
                    WriteBIN.Write(WynikiBM4.Valu4);
                    WriteBIN.Write(WynikiBM4.UnDP1);
                    WriteBIN.Write(WynikiBM4.UnDP2);
                    WriteBIN.Write(WynikiBM4.UnDP3);
                    WriteBIN.Write(WynikiBM4.UnDP4);
                    WriteBIN.Write(WynikiBM4.Satat);
                    WriteBIN.Write(WynikiBM4.Vac01);
                    WriteBIN.Write(WynikiBM4.Vac02);
                    WriteBIN.Write(WynikiBM4.Vac03);
                    WriteBIN.Write(WynikiBM4.Vac04);
                    WriteBIN.Write(WynikiBM4.Vac05);
                    WriteBIN.Write(WynikiBM4.Vac06);
                    WriteBIN.Write(WynikiBM4.Vac07);
                    WriteBIN.Write(WynikiBM4.Vac08);
                    WriteBIN.Write(WynikiBM4.Vac09);
                    WriteBIN.Write(WynikiBM4.Vac10);
                    // Close flushes the data to disk, and the using block disposes the writer
                    // again; a second dispose has no further effect.
                    WriteBIN.Close();
                }
            }

            catch (Exception ex)
            {
                // Resets the cursor because an exception during the export may leave the wait
                // cursor on.
                Cursor = Cursors.Default;
                Interaction.MsgBox(ex.Message, MsgBoxStyle.Exclamation);
            }
        }

        /// <summary>
        /// Opens the current record file, reads at most its first 20 bytes into a local array, then
        /// closes the reader and releases the stream. Nothing leaves the method. Opening with
        /// FileMode.Open throws if the file does not exist, and no handler here catches it.
        /// </summary>
        public void ReadBinaryII()
        {
            string strStrXLSXplik = mMain.StrXLSXplik;
            var fs = new FileStream(strStrXLSXplik, FileMode.Open);
            var br = new BinaryReader(fs);
            fs.Position = 0L;
            byte[] filebyte = br.ReadBytes(20);
            br.Close();
            fs.Dispose();
        }

        /// <summary>
        /// Opens the file at path and reads it in chunks of bufferSize bytes until Read returns 0,
        /// reusing one buffer for every chunk. Errors inside the loop are caught and dropped. A
        /// failure in File.Open itself comes before the try block and reaches the caller.
        /// </summary>
        public void CopyBinaryFile(string path, int bufferSize)
        {
            var sourceStream = File.Open(path, FileMode.Open);
            try
            {
                var buffer = new byte[bufferSize];
                while (sourceStream.Read(buffer, 0, bufferSize) > 0)
                {
                    object o = buffer;
                }

                sourceStream.Close();
            }

            catch (Exception ex)
            {
            }
        }
    }
}
