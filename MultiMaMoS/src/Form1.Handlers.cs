/*
 * Form1's handlers tie the device tree, the settings controls and the network sockets to the
 * shared fields in mMain. The radio buttons 1–4 assign the device under tv's selected node to one
 * of the slots MAC1–MAC4, mark that node with icon 1–4 and remove the same icon from every other
 * child of rNode; RadioButton5 undoes an assignment. Several timers poll state to update the
 * start/stop button and progress bar, or fire once to defer work. The export handlers turn .awf
 * files into time-stamped .xlsx workbooks: TempFile is copied as the template,
 * modExportXLSX.PobierzPomiary fills it, and the result is moved to LastExportFolder, which is
 * kept in the INI file. A search goes out over sckUDP or, for a manual address, over sckTCP, where
 * cmdState selects what sckTCP_Connected sends and sckTCP_DataArrival parses the reply into Sec
 * and the tree.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Net;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using UserC;

namespace MultiMaMoS
{
    public partial class Form1 : Form
    {

        /// <summary>
        /// Resets every direct child of rNode whose SelectedImageIndex is 1 back to icon 0, so a
        /// single node carries marker 1 once RadioButton1 sets it. Only SelectedImageIndex is
        /// tested, but both indexes are reset. Nodes below the direct children are not visited.
        /// </summary>
        private void UsunImage1()
        {
            foreach (TreeNode r in rNode.Nodes)
            {
                if (r.SelectedImageIndex == 1)
                {
                    r.ImageIndex = 0;
                    r.SelectedImageIndex = 0;
                }
            }
        }

        /// <summary>
        /// Same as UsunImage1, for marker 2; RadioButton2_MouseUp calls it before marking a new
        /// node.
        /// </summary>
        private void UsunImage2()
        {
            foreach (TreeNode r in rNode.Nodes)
            {
                if (r.SelectedImageIndex == 2)
                {
                    r.ImageIndex = 0;
                    r.SelectedImageIndex = 0;
                }
            }
        }

        /// <summary>
        /// Same as UsunImage1, for marker 3; RadioButton3_MouseUp calls it.
        /// </summary>
        private void UsunImage3()
        {
            foreach (TreeNode r in rNode.Nodes)
            {
                if (r.SelectedImageIndex == 3)
                {
                    r.ImageIndex = 0;
                    r.SelectedImageIndex = 0;
                }
            }
        }

        /// <summary>
        /// Same as UsunImage1, for marker 4; RadioButton4_MouseUp calls it.
        /// </summary>
        private void UsunImage4()
        {
            foreach (TreeNode r in rNode.Nodes)
            {
                if (r.SelectedImageIndex == 4)
                {
                    r.ImageIndex = 0;
                    r.SelectedImageIndex = 0;
                }
            }
        }

        /// <summary>
        /// Assigns slot 1 to the device under the selection. The device node is the selected node
        /// at level 1, or its parent at level 2. Its identifier is the text of its second child,
        /// Nodes[1]. At level 0 all five radios are cleared and MAC1 stays unchanged. Any exception
        /// is swallowed, for example when nothing is selected or the device node has fewer than two
        /// children.
        /// </summary>
        private void RadioButton1_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                // A selection at level 3 or deeper matches no case. MAC_T then keeps this all-FF
                // default, and that value is still written to MAC1.
                string MAC_T = "FF:FF:FF:FF:FF:FF";
                switch (tv.SelectedNode.Level)
                {
                    case 0:
                        {
                            RadioButton1.Checked = false;
                            RadioButton2.Checked = false;
                            RadioButton3.Checked = false;
                            RadioButton4.Checked = false;
                            RadioButton5.Checked = false;
                            return;
                        }

                    case 1:
                        {
                            // The old marker is cleared before the new one is set. In the reverse
                            // order, UsunImage1 would find the freshly marked node and reset it to
                            // 0.
                            UsunImage1();
                            MAC_T = tv.SelectedNode.Nodes[1].Text;
                            tv.SelectedNode.ImageIndex = 1;
                            tv.SelectedNode.SelectedImageIndex = 1;
                            break;
                        }

                    case 2:
                        {
                            UsunImage1();
                            MAC_T = tv.SelectedNode.Parent.Nodes[1].Text;
                            tv.SelectedNode.Parent.ImageIndex = 1;
                            tv.SelectedNode.Parent.SelectedImageIndex = 1;
                            break;
                        }
                }
                RadioButton1.Checked = true;
                RadioButton2.Checked = false;
                RadioButton3.Checked = false;
                RadioButton4.Checked = false;
                RadioButton5.Checked = false;
                // The assignment is stored in the shared slot. tv.Refresh repaints the changed
                // icons straight away.
                mMain.MAC1 = MAC_T;
                tv.Refresh();
            }
            catch (Exception ex)
            {
            }
        }


        /// <summary>
        /// Follows the flow of RadioButton1_MouseUp for slot 2, using icon 2 and mMain.MAC2.
        /// </summary>
        private void RadioButton2_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                string MAC_T = "FF:FF:FF:FF:FF:FF";
                switch (tv.SelectedNode.Level)
                {
                    case 0:
                        {
                            RadioButton1.Checked = false;
                            RadioButton2.Checked = false;
                            RadioButton3.Checked = false;
                            RadioButton4.Checked = false;
                            RadioButton5.Checked = false;
                            return;
                        }

                    case 1:
                        {
                            UsunImage2();
                            MAC_T = tv.SelectedNode.Nodes[1].Text;
                            tv.SelectedNode.ImageIndex = 2;
                            tv.SelectedNode.SelectedImageIndex = 2;
                            break;
                        }

                    case 2:
                        {
                            UsunImage2();
                            MAC_T = tv.SelectedNode.Parent.Nodes[1].Text;
                            tv.SelectedNode.Parent.ImageIndex = 2;
                            tv.SelectedNode.Parent.SelectedImageIndex = 2;
                            break;
                        }
                }
                RadioButton1.Checked = false;
                RadioButton2.Checked = true;
                RadioButton3.Checked = false;
                RadioButton4.Checked = false;
                RadioButton5.Checked = false;
                mMain.MAC2 = MAC_T;
                tv.Refresh();
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Follows the flow of RadioButton1_MouseUp for slot 3, using icon 3 and mMain.MAC3.
        /// </summary>
        private void RadioButton3_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                string MAC_T = "FF:FF:FF:FF:FF:FF";
                switch (tv.SelectedNode.Level)
                {
                    case 0:
                        {
                            RadioButton1.Checked = false;
                            RadioButton2.Checked = false;
                            RadioButton3.Checked = false;
                            RadioButton4.Checked = false;
                            RadioButton5.Checked = false;
                            return;
                        }

                    case 1:
                        {
                            UsunImage3();
                            MAC_T = tv.SelectedNode.Nodes[1].Text;
                            tv.SelectedNode.ImageIndex = 3;
                            tv.SelectedNode.SelectedImageIndex = 3;
                            break;
                        }

                    case 2:
                        {
                            UsunImage3();
                            MAC_T = tv.SelectedNode.Parent.Nodes[1].Text;
                            tv.SelectedNode.Parent.ImageIndex = 3;
                            tv.SelectedNode.Parent.SelectedImageIndex = 3;
                            break;
                        }
                }
                RadioButton1.Checked = false;
                RadioButton2.Checked = false;
                RadioButton3.Checked = true;
                RadioButton4.Checked = false;
                RadioButton5.Checked = false;
                mMain.MAC3 = MAC_T;
                tv.Refresh();
            }
            catch (Exception ex)
            {
            }
        }


        /// <summary>
        /// Follows the flow of RadioButton1_MouseUp for slot 4, using icon 4 and mMain.MAC4.
        /// </summary>
        private void RadioButton4_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                string MAC_T = "FF:FF:FF:FF:FF:FF";
                switch (tv.SelectedNode.Level)
                {
                    case 0:
                        {
                            RadioButton1.Checked = false;
                            RadioButton2.Checked = false;
                            RadioButton3.Checked = false;
                            RadioButton4.Checked = false;
                            RadioButton5.Checked = false;
                            return;
                        }

                    case 1:
                        {
                            UsunImage4();
                            MAC_T = tv.SelectedNode.Nodes[1].Text;
                            tv.SelectedNode.ImageIndex = 4;
                            tv.SelectedNode.SelectedImageIndex = 4;
                            break;
                        }

                    case 2:
                        {
                            UsunImage4();
                            MAC_T = tv.SelectedNode.Parent.Nodes[1].Text;
                            tv.SelectedNode.Parent.ImageIndex = 4;
                            tv.SelectedNode.Parent.SelectedImageIndex = 4;
                            break;
                        }
                }
                RadioButton1.Checked = false;
                RadioButton2.Checked = false;
                RadioButton3.Checked = false;
                RadioButton4.Checked = true;
                RadioButton5.Checked = false;
                mMain.MAC4 = MAC_T;
                tv.Refresh();
            }
            catch (Exception ex)
            {
            }
        }


        /// <summary>
        /// Sets the wlConnect flag on the four user controls 11–14 in one step.
        /// </summary>
        private void Button1_Click_1(object sender, EventArgs e)
        {
            UserControl14.wlConnect = true;
            UserControl13.wlConnect = true;
            UserControl12.wlConnect = true;
            UserControl11.wlConnect = true;
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void Button5_Click(object sender, EventArgs e)
        {
            // Closing saves the settings before the application ends.
            Close();
            // ProjectData.EndApp ends the whole process after the form has closed, even if other
            // forms are still open.
            ProjectData.EndApp();
        }

        private void RadioButton3_CheckedChanged(object sender, EventArgs e)
        {

        }

        private void RadioButton4_CheckedChanged(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Polls tmrOdczyty on each tick and mirrors its state on btnStartStop. While readings run,
        /// the button shows the localized stop text on crimson; otherwise it shows the start text
        /// on green.
        /// </summary>
        private void tmrRefresh_Tick(object sender, EventArgs e)
        {
            if (tmrOdczyty.Enabled)
            {
                btnStartStop.Text = Conversions.ToString(mMain.arrLang["btnStartStopStop"]);
                btnStartStop.BackColor = Color.Crimson;
            }
            else
            {
                btnStartStop.Text = Conversions.ToString(mMain.arrLang["btnStartStopStart"]);
                btnStartStop.BackColor = Color.SeaGreen;
            }
        }

        /// <summary>
        /// Lets the user pick a file, starting in LastExportFolder, and opens it with the program
        /// the shell associates with it.
        /// </summary>
        private void Button7_Click(object sender, EventArgs e)
        {
            OpenFileDialog1.InitialDirectory = mMain.LastExportFolder;
            OpenFileDialog1.Filter = Conversions.ToString(mMain.arrLang["strMain_011"]);
            // FileName is cleared first so that a cancelled dialog returns an empty name instead
            // of the previous pick, and the method then returns.
            OpenFileDialog1.FileName = "";
            OpenFileDialog1.ShowDialog();
            string strPlik = OpenFileDialog1.FileName;
            if (string.IsNullOrEmpty(strPlik))
                return;
            if (File.Exists(strPlik))
                Process.Start(strPlik, "");
            else
            {
                // The file was deleted or moved after being picked, so the message strMain_014 is
                // shown followed by the path.
                Interaction.MsgBox(Operators.ConcatenateObject(Operators.ConcatenateObject(mMain.arrLang["strMain_014"], " "), strPlik), MsgBoxStyle.Exclamation, mMain.arrLang["strMain_012"]);
            }
        }


        /// <summary>
        /// Exports every .awf file in strXLSXTymFolder that has not been exported yet. For each one
        /// it copies TempFile to a time-stamped .xlsx in strXLSXFolder and fills it from the .awf.
        /// It then moves the .awf into strXLSXFolder, so a later run no longer lists it. Finally it
        /// moves the workbook on to LastExportFolder when that folder exists. No try block is used,
        /// so any file error leaves the loop and reaches the caller.
        /// </summary>
        private void ExportWszystkichAWF()
        {
            DirectoryInfo objDirInfo = new DirectoryInfo(mMain.strXLSXTymFolder);
            var arrFile = objDirInfo.GetFiles("*.awf");
            string myDate = Strings.Format(DateAndTime.Now.Date, "yyyy-MM-dd");
            int numTmr = 0;
            // The splash progress is set up only when there is at least one file; showInfo then
            // shows the running count 1, 2, 3, and so on.
            if (arrFile.Count() > 0)
                My.MyProject.Forms.frmSplash.progrInit(arrFile.Count());
            foreach (var objFile in arrFile)
            {
                numTmr += 1;
                My.MyProject.Forms.frmSplash.showInfo(Conversions.ToString(numTmr));
                // A matching workbook means this file is already done. For ABC.awf the search
                // pattern is ABC*.xlsx, top level of strXLSXFolder only.
                if (Directory.GetFiles(mMain.strXLSXFolder, Strings.Replace(objFile.Name, ".awf", "", 1, -1, CompareMethod.Binary) + "*.xlsx", SearchOption.TopDirectoryOnly).Length > 0)
                {
                    continue;
                }

                // Files whose text contains today's date in yyyy-MM-dd form are skipped, so the
                // current day's file is left in the temp folder.
                if (Strings.InStr(objFile.ToString(), myDate, CompareMethod.Binary) > 0)
                    continue;
                // The suffix comes from the current time. At 14:05:09, ABC.awf becomes
                // ABC_14_05_09.xlsx. Replace is binary, so it is case-sensitive and replaces every
                // ".awf" in the name.
                string strAddToFilename = "_" + DateTime.Parse(Conversions.ToString(DateAndTime.Now)).ToString("HH_mm_ss") + ".xlsx";
                string Fsrc = mMain.strXLSXFolder + "\\" + objFile.Name;
                string Fdst = mMain.strXLSXFolder + "\\" + Strings.Replace(objFile.Name, ".awf", strAddToFilename, 1, -1, CompareMethod.Binary);
                // TempFile serves as the starting workbook and overwrites any file of the same
                // name.
                File.Copy(TempFile, Fdst, true);
                modExportXLSX.PobierzPomiary(objFile.DirectoryName + "\\" + objFile.Name, Fdst);
                File.Move(objFile.DirectoryName + "\\" + objFile.Name, mMain.strXLSXFolder + "\\" + objFile.Name);
                // LastExportFolder is reread from the INI file for each file. The default is
                // StrPubDok\ProductName\.
                mMain.LastExportFolder = modINI.ReadIni("MainSettings", "LastExportFolder", mMain.StrPlikIni, mMain.StrPubDok + "\\" + Application.ProductName + "\\");
                bool bolISDIR = Directory.Exists(mMain.LastExportFolder);
                if (bolISDIR)
                {
                    string strFolder = mMain.LastExportFolder;
                    // This runs only for an existing folder, so the string is not empty and
                    // Substring(Len-1) reads its last character.
                    if (strFolder.Substring(checked(Strings.Len(strFolder) - 1)) != "\\")
                        strFolder = strFolder + "\\";
                    var kr = new FileInfo(Fdst);
                    string Fdst2 = strFolder + kr.Name;
                    // File.Move throws if a file of that name is already in the target folder.
                    // When the folder does not exist, the workbook stays in strXLSXFolder.
                    File.Move(Fdst, Fdst2);
                    File.SetAttributes(Fdst2, FileAttributes.Normal);
                }
            }
        }

        /// <summary>
        /// Exports today's .awf on request. It rebuilds the three folder paths from StrPubDok and
        /// copies today's temp file to a time-stamped .awf in the XLSX folder. It then asks for a
        /// target folder and fills an .xlsx from the copy. It moves the workbook to the chosen
        /// folder, deletes the copy and saves the folder to the INI file. Errors reset the cursor
        /// and are shown in a message box.
        /// </summary>
        private void Button8_Click(object sender, EventArgs e)
        {
            try
            {
                string strSampleFN = Strings.Format(DateAndTime.Now.Date, "yyyy-MM-dd") + ".awf";
                mMain.strXLSXFolder = mMain.StrPubDok + "\\" + Application.ProductName + "\\XLSX";
                mMain.strXLSXTymFolder = mMain.StrPubDok + "\\" + Application.ProductName + "\\TempXLSX";
                mMain.StrXLSXplik = mMain.strXLSXTymFolder + "\\" + strSampleFN;
                string Fsrc = mMain.StrXLSXplik;
                var kn = new FileInfo(Fsrc);
                string strAddToFilename = "_" + DateTime.Parse(Conversions.ToString(DateAndTime.Now)).ToString("HH_mm_ss") + ".";
                // kn.Name has one dot, before the extension, so the time is inserted there. At
                // 14:05:09, D.awf becomes D_14_05_09.awf. Every dot would be replaced if there
                // were more.
                string Fdst = mMain.strXLSXFolder + "\\" + Strings.Replace(kn.Name, ".", strAddToFilename, 1, -1, CompareMethod.Binary);
                // Copy has no overwrite flag, so it throws if a copy stamped with the same second
                // already exists; the catch then shows the error.
                File.Copy(mMain.StrXLSXplik, Fdst);
                // The workbook path swaps the text awf for xlsx in the whole path, for example
                // …\XLSX\D_14_05_09.xlsx.
                string Fdst2 = Fdst.Replace("awf", "xlsx");
                // Fdst3 keeps the .awf copy's path because Fdst is reassigned to the final
                // workbook location later.
                string Fdst3 = Fdst;
                FolderBrowserDialog1.Description = Conversions.ToString(mMain.arrLang["strMain_015"]);
                mMain.LastExportFolder = modINI.ReadIni("MainSettings", "LastExportFolder", mMain.StrPlikIni, mMain.StrPubDok + "\\" + Application.ProductName + "\\");
                LblLastExportFolder.Text = mMain.LastExportFolder;
                bool bolISDIR = Directory.Exists(mMain.LastExportFolder);
                if (bolISDIR)
                    FolderBrowserDialog1.SelectedPath = mMain.LastExportFolder;
                else
                {
                    FolderBrowserDialog1.SelectedPath = "17";
                }

                if (FolderBrowserDialog1.ShowDialog() != DialogResult.OK)
                {
                    // The time-stamped copy made for this export is not left behind.
                    File.Delete(Fdst3);
                    return;
                }
                string strFolder = FolderBrowserDialog1.SelectedPath;
                if (string.IsNullOrEmpty(strFolder))
                    return;
                // The template is copied before filling. PobierzPomiary then reads the .awf copy
                // (Fdst) and writes into the workbook (Fdst2).
                File.Copy(TempFile, Fdst2, true);
                Cursor = Cursors.WaitCursor;
                modExportXLSX.PobierzPomiary(Fdst, Fdst2);
                if (strFolder.Substring(checked(Strings.Len(strFolder) - 1)) != "\\")
                    strFolder = strFolder + "\\";
                kn = new FileInfo(Fdst2);
                Fdst = strFolder + kn.Name;
                File.Move(Fdst2, Fdst);
                File.SetAttributes(Fdst, FileAttributes.Normal);
                File.Delete(Fdst3);
                // The folder is stored only after the workbook has been moved, so a failed export
                // leaves the saved folder unchanged.
                modINI.WriteIni("MainSettings", "LastExportFolder", strFolder, mMain.StrPlikIni);

                Cursor = Cursors.Default;
                if (Interaction.MsgBox(mMain.arrLang["strMain_016"], MsgBoxStyle.OkCancel | MsgBoxStyle.AbortRetryIgnore | MsgBoxStyle.Information | MsgBoxStyle.DefaultButton2, mMain.arrLang["strMain_017"]) == MsgBoxResult.Yes)
                    Process.Start(Fdst, "");
            }
            catch (Exception ex)
            {
                // The catch restores the cursor because WaitCursor may have been set before the
                // failure.
                Cursor = Cursors.Default;
                Interaction.MsgBox(ex.Message, MsgBoxStyle.Exclamation, mMain.arrLang["strMain_018"]);
            }
        }

        /// <summary>
        /// Applies the period in seconds from ComboBox1 to the progress bar maximum and to the
        /// reading interval in milliseconds; for example, 5 gives 5000 ms. Non-numeric text makes
        /// Conversions.ToInteger throw, and the checked product throws OverflowException above
        /// 2147483 seconds. Neither exception is caught here.
        /// </summary>
        private void Button6_Click(object sender, EventArgs e)
        {
            mMain.intPeriod = Conversions.ToInteger(ComboBox1.Text);
            ProgressBar1.Maximum = mMain.intPeriod;
            tmrOdczyty.Interval = checked(mMain.intPeriod * 1000);
        }

        /// <summary>
        /// After a Yes, it stops the reading timer and deletes StrXLSXplik on a named worker
        /// thread. Join blocks the UI thread until the deletion has finished, so the handler
        /// returns only afterwards.
        /// </summary>
        private void Button9_Click(object sender, EventArgs e)
        {
            try
            {
                if (Interaction.MsgBox(mMain.arrLang["strMain_019"], MsgBoxStyle.YesNo | MsgBoxStyle.Question | MsgBoxStyle.DefaultButton2, null) == MsgBoxResult.Yes)
                {
                    if (tmrOdczyty.Enabled)
                        tmrOdczyty.Enabled = false;
                    if (File.Exists(mMain.StrXLSXplik))
                    {
                        var t1 = new Thread(KasujTymczasoweZapisy);
                        t1.Name = "KasujTymczasoweZapisy";
                        t1.Start();
                        t1.Join();
                    }
                }
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.Message, MsgBoxStyle.Exclamation, mMain.arrLang["strMain_020"]);
            }
        }

        private void KasujTymczasoweZapisy()
        {
            File.Delete(mMain.StrXLSXplik);
        }

        /// <summary>
        /// Advances the progress bar once per tick while readings run. With intPeriod 5 the values
        /// go 1, 2, 3, 4, 5, 1, and so on. If Maximum is lower than intPeriod, the value is held at
        /// Maximum. When readings stop, the bar shows 0, but intProgressTick keeps its last value.
        /// </summary>
        private void tmrProgress_Tick(object sender, EventArgs e)
        {
            if (!tmrOdczyty.Enabled)
                ProgressBar1.Value = 0;
            else
            {
                intProgressTick = checked(intProgressTick + 1);
                if (intProgressTick > mMain.intPeriod)
                    intProgressTick = 1;
                else if (intProgressTick > ProgressBar1.Maximum) intProgressTick = ProgressBar1.Maximum;
                ProgressBar1.Value = intProgressTick;
            }
        }

        private void Button2_Click_1(object sender, EventArgs e)
        {
            refresh();
        }

        /// <summary>
        /// Clears the device nodes under rNode and sends a new UDP search. It then starts
        /// TabelkaMamosow on a background thread without waiting for it. Nothing happens while
        /// rNode is null.
        /// </summary>
        private void refresh()
        {
            if (!(rNode is null))
            {
                rNode.Nodes.Clear();
                ButPingUDP();
                var t1 = new Thread(TabelkaMamosow);
                t1.Name = "TabelkaMamosow";
                t1.Start();
            }
        }

        /// <summary>
        /// Stores the grid cell that was clicked last. For a header click DataGridView reports -1
        /// as the index.
        /// </summary>
        private void DataGridView1_CellMouseUp(object sender, DataGridViewCellMouseEventArgs e)
        {
            WybranyWiersz = e.RowIndex;
            WybranaKolumna = e.ColumnIndex;
        }

        /// <summary>
        /// Applies the new period in the same way as Button6_Click. The combo is then disabled
        /// until Button6_Click_1 enables it and opens it again.
        /// </summary>
        private void ComboBox1_SelectedIndexChanged(object sender, EventArgs e)
        {
            ComboBox1.Enabled = false;
            mMain.intPeriod = Conversions.ToInteger(ComboBox1.Text);
            ProgressBar1.Maximum = mMain.intPeriod;
            tmrOdczyty.Interval = checked(mMain.intPeriod * 1000);
        }

        /// <summary>
        /// Pushes the line limit to mMain and to all four user controls. The combo stays disabled
        /// until Button10_Click enables it again.
        /// </summary>
        private void ComboBox2_SelectedIndexChanged(object sender, EventArgs e)
        {
            mMain.MaxLines = Conversions.ToInteger(ComboBox2.SelectedItem);

            ComboBox2.Enabled = false;
            UserControl14.MaxLines = mMain.MaxLines;
            UserControl13.MaxLines = mMain.MaxLines;
            UserControl12.MaxLines = mMain.MaxLines;
            UserControl11.MaxLines = mMain.MaxLines;
        }

        /// <summary>
        /// Removes the assignment of the selected device. Its node goes back to icon 0, and any of
        /// MAC1–MAC4 that equals the device's identifier is reset to all-FF. The same level rules
        /// and swallowed exceptions apply as for RadioButton1_MouseUp.
        /// </summary>
        private void RadioButton5_MouseUp(object sender, MouseEventArgs e)
        {
            try
            {
                string MAC_T = "FF:FF:FF:FF:FF:FF";
                switch (tv.SelectedNode.Level)
                {
                    case 0:
                        {
                            RadioButton1.Checked = false;
                            RadioButton2.Checked = false;
                            RadioButton3.Checked = false;
                            RadioButton4.Checked = false;
                            RadioButton5.Checked = false;
                            return;
                        }

                    case 1:
                        {
                            MAC_T = tv.SelectedNode.Nodes[1].Text;
                            tv.SelectedNode.ImageIndex = 0;
                            tv.SelectedNode.SelectedImageIndex = 0;
                            break;
                        }

                    case 2:
                        {
                            MAC_T = tv.SelectedNode.Parent.Nodes[1].Text;
                            tv.SelectedNode.Parent.ImageIndex = 0;
                            tv.SelectedNode.Parent.SelectedImageIndex = 0;
                            break;
                        }
                }
                RadioButton1.Checked = false;
                RadioButton2.Checked = false;
                RadioButton3.Checked = false;
                RadioButton4.Checked = false;
                RadioButton5.Checked = true;
                // CompareString with TextCompare false is a binary, case-sensitive comparison. One
                // device may fill several slots, so all four are checked. For a selection deeper
                // than level 2, MAC_T is all-FF and only slots already at all-FF match.
                if (Operators.CompareString(mMain.MAC1, MAC_T, false) == 0)
                    mMain.MAC1 = "FF:FF:FF:FF:FF:FF";
                if (Operators.CompareString(mMain.MAC2, MAC_T, false) == 0)
                    mMain.MAC2 = "FF:FF:FF:FF:FF:FF";
                if (Operators.CompareString(mMain.MAC3, MAC_T, false) == 0)
                    mMain.MAC3 = "FF:FF:FF:FF:FF:FF";
                if (Operators.CompareString(mMain.MAC4, MAC_T, false) == 0)
                    mMain.MAC4 = "FF:FF:FF:FF:FF:FF";
                tv.Refresh();
            }
            catch (Exception ex)
            {
            }
        }

        private void Button6_Click_1(object sender, EventArgs e)
        {
            ComboBox1.Enabled = true;
            ComboBox1.DroppedDown = true;
        }

        private void Button10_Click(object sender, EventArgs e)
        {
            ComboBox2.Enabled = true;
            ComboBox2.DroppedDown = true;
        }

        /// <summary>
        /// Lets the user choose the export folder, preset to LastExportFolder or, if that folder is
        /// missing, to StrPubDok\ProductName\.
        /// </summary>
        private void Button11_Click(object sender, EventArgs e)
        {
            try
            {
                FolderBrowserDialog1.Description = Conversions.ToString(mMain.arrLang["strMain_021"]);
                bool bolISD = Directory.Exists(mMain.LastExportFolder);
                if (bolISD)
                    FolderBrowserDialog1.SelectedPath = mMain.LastExportFolder;
                else
                {
                    FolderBrowserDialog1.SelectedPath = mMain.StrPubDok + "\\" + Application.ProductName + "\\";
                }

                // The dialog result is not checked. After Cancel, SelectedPath still holds the
                // preset folder, and that folder is stored.
                FolderBrowserDialog1.ShowDialog();
                string strFolder = FolderBrowserDialog1.SelectedPath;
                if (string.IsNullOrEmpty(strFolder))
                    return;
                mMain.LastExportFolder = strFolder;
                LblLastExportFolder.Text = strFolder;
                modINI.WriteIni("MainSettings", "LastExportFolder", strFolder, mMain.StrPlikIni);
            }
            catch (Exception ex)
            {
                Interaction.MsgBox(ex.Message, MsgBoxStyle.Exclamation, mMain.arrLang["strMain_022"]);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
        private void Button5_Click_1(object sender, EventArgs e)
        {
            // Ends the process directly, without calling Close first as Button5_Click does.
            ProjectData.EndApp();
        }

        private void Button1_Click_2(object sender, EventArgs e)
        {
            FormBorderStyle = FormBorderStyle.Sizable;
        }

        /// <summary>
        /// Starts a UDP search. mMain.dicPing is replaced with a new empty dictionary each time.
        /// sckUDP is rebound to uzywajIP only if a network card was picked since the last search,
        /// and the flag is then cleared. Timer1 is started last, so its tick hands the dictionary
        /// to the controls after the send.
        /// </summary>
        private void ButPingUDP()
        {
            mMain.dicPing = new Dictionary<string, string>();
            if (bolBylaZmianaBindAdresu)
                sckUDP.Bind(0, uzywajIP, false);
            bolBylaZmianaBindAdresu = false;
            byte[] b = Sec.SeachMsgBytes(SchPwd, true);
            sckUDP.SendTo(b, udpRep);
            Timer1.Enabled = true;
        }

        /// <summary>
        /// Fires once per search because it disables itself. All four controls get the same
        /// dictionary instance, not copies.
        /// </summary>
        private void Timer1_Tick(object sender, EventArgs e)
        {
            Timer1.Enabled = false;
            UserControl11.wlDicPing = mMain.dicPing;
            UserControl12.wlDicPing = mMain.dicPing;
            UserControl13.wlDicPing = mMain.dicPing;
            UserControl14.wlDicPing = mMain.dicPing;
        }


        private void Button1_Click_3(object sender, EventArgs e)
        {
            ButPingUDP();
        }

        private void Button12_Click(object sender, EventArgs e)
        {
            getinterfaces();
        }


        /// <summary>
        /// Selects the local address in ListaAdresow at the combo's index and stores that index in
        /// modINI. It also sets the flag that makes the next ButPingUDP rebind sckUDP.
        /// </summary>
        private void ComboBox11_SelectedIndexChanged(object sender, EventArgs e)
        {
            bolBylaZmianaBindAdresu = true;
            uzywajIP = ListaAdresow[cmbListNIC.SelectedIndex];
            modINI.NetworkInterfaceIndex = cmbListNIC.SelectedIndex;
            Label5.Text = uzywajIP.ToString();
        }

        /// <summary>
        /// Keeps the table 200 px shorter and 20 px narrower than the form.
        /// </summary>
        private void Form1_Resize(object sender, EventArgs e)
        {
            TableLayoutPanel1.Height = checked(this.Height - 200);
            TableLayoutPanel1.Width = checked(this.Width - 20);
        }

        /// <summary>
        /// Shows a status text in Label5 and the title bar, stores it in strOstatniaInfo and forces
        /// a repaint while pumping messages. It then calls refresh, so every call also clears the
        /// tree and starts a new search.
        /// </summary>
        public void showInfo(string arg)
        {
            strOstatniaInfo = arg;
            Label5.Text = arg;
            Text = arg;
            this.Update();
            Label5.Update();
            Application.DoEvents();
            refresh();
            Label5.Refresh();
            this.Invalidate();
        }

        private void Form1_MaximizedBoundsChanged(object sender, EventArgs e)
        {
            Interaction.Beep();
        }

        private void Button14_Click(object sender, EventArgs e)
        {
            ExportWszystkichAWF();
        }

        /// <summary>
        /// Selects the first top-level node of tv.
        /// </summary>
        private void Button13_Click(object sender, EventArgs e)
        {
            tv.SelectedNode = tv.Nodes[0];
        }

        /// <summary>
        /// Runs GlowneOkno once, on the first tick after bolPierwszyEtap becomes true. The guard
        /// flag is set before the call, so a later tick never starts it again. The timer itself
        /// keeps ticking.
        /// </summary>
        private void tmrAutostart_Tick(object sender, EventArgs e)
        {
            if (!bolPierwszyEtapNieSprawdzaj)
            {
                if (bolPierwszyEtap)
                {
                    bolPierwszyEtapNieSprawdzaj = true;
                    GlowneOkno();
                }
            }
        }

        /// <summary>
        /// One-shot: the timer disables itself, then starts the readings.
        /// </summary>
        private void Timer2_Tick(object sender, EventArgs e)
        {
            Timer2.Enabled = false;
            btnOdczyty();
        }

        private void cmbListNIC_MouseUp(object sender, MouseEventArgs e)
        {
        }

        /// <summary>
        /// Updates the address in the same way as ComboBox11_SelectedIndexChanged, then calls
        /// refresh so the search runs on the new card at once.
        /// </summary>
        private void cmbListNIC_SelectedValueChanged(object sender, EventArgs e)
        {
            bolBylaZmianaBindAdresu = true;
            uzywajIP = ListaAdresow[cmbListNIC.SelectedIndex];
            modINI.NetworkInterfaceIndex = cmbListNIC.SelectedIndex;
            Label5.Text = uzywajIP.ToString();
            refresh();
        }

        /// <summary>
        /// DoubleBuffered is a protected Control property, so reflection with Instance | NonPublic
        /// is used to find it on the control's runtime type and set it to true.
        /// </summary>
        public void EnableDoubleBuffered(UserControl dgv)
        {
            var t = dgv.GetType();
            var pi = t.GetProperty("DoubleBuffered", BindingFlags.Instance | BindingFlags.NonPublic);
            pi.SetValue(dgv, true, null);
        }

        /// <summary>
        /// After the frmRecznyAdres dialog, a non-empty directIP is searched over TCP. If a device
        /// node's first child text already equals directIP, a message is shown and nothing is sent.
        /// Otherwise it connects, sets cmdState and pumps messages in 51 steps of 10 ms, about half
        /// a second, to let the connect and reply events run. It then disconnects.
        /// </summary>
        private void Button13_Click_1(object sender, EventArgs e)
        {
            My.MyProject.Forms.frmRecznyAdres.ShowDialog(this);
            if (!string.IsNullOrEmpty(directIP))
            {
                foreach (TreeNode tn in rNode.Nodes)
                {
                    if (tn.Nodes[0].Text == directIP)
                    {
                        Interaction.MsgBox(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject(Operators.ConcatenateObject(mMain.arrLang["strMain_027"], " "), directIP), " "), mMain.arrLang["strMain_028"]), MsgBoxStyle.OkOnly, null);
                        return;
                    }
                }

                // IPAddress.Parse throws on text that is not an address, and this handler has no
                // catch.
                var RemoteIPEndPoint = new IPEndPoint(IPAddress.Parse(directIP), directPort);
                // connect to the remote host
                sckTCP.Connect(RemoteIPEndPoint);
                // request for data and set the state to 1
                cmdState = S_SEARCH;
                int i = 0;
                do
                {
                    Application.DoEvents();
                    Thread.Sleep(10);
                    i += 1;
                }
                while (i <= 50);
                // disconnect after getting the data
                sckTCP.Disconnect();
            }
        }

        /// <summary>
        /// Sends the command chosen by cmdState when the TCP connection is made. The reset, upload
        /// and factory-reset messages are built from Sec.MC.data and Sec.SP.data, which are taken
        /// from the last reply parsed in sckTCP_DataArrival. cmdState is set back to S_NULL, so a
        /// later connection without a new command sends nothing.
        /// </summary>
        private void sckTCP_Connected()
        {
            switch (cmdState)
            {
                case S_SEARCH:
                    {
                        byte[] b = Sec.SeachMsgBytes(SchPwd, false);
                        sckTCP.Send(b.Length, b);
                        isSchOk = false;
                        break;
                    }

                case S_SET:
                    {
                        sckTCP.Send(bSetMsg.Length, bSetMsg);
                        break;
                    }

                case S_RESET:
                    {
                        byte[] b = Reset(Sec.MC.data, Sec.SP.data);
                        sckTCP.Send(b.Length, b);
                        break;
                    }

                case S_UPLOAD:
                    {
                        // The checked cast throws OverflowException when fLen is above
                        // int.MaxValue.
                        byte[] b = Sec.UploadMsg(Sec.MC.data, Sec.SP.data, checked((int)fLen));
                        sckTCP.Send(b.Length, b);
                        break;
                    }

                case S_FACTORY:
                    {
                        byte[] b = FactoryReset(Sec.MC.data, Sec.SP.data);
                        sckTCP.Send(b.Length, b);
                        break;
                    }
            }

            cmdState = S_NULL;
        }

        /// <summary>
        /// Parses a TCP reply. Input that is null, shorter than 12 bytes or claims more bytes than
        /// the buffer holds is ignored. The first 10 bytes are dropped and the rest is read as
        /// ASCII, so at least two characters remain for the "PW" test; a 30-byte reply gives 20
        /// characters. Only text starting with "PW" is handled.
        /// </summary>
        private void sckTCP_DataArrival(int len, byte[] dat)
        {
            if (dat is null || len < 12 || len > dat.Length)
                return;
            byte[] rcvData = new byte[len];
            Array.ConstrainedCopy(dat, 0, rcvData, 0, len);
            var data = new byte[len - 10];
            Array.ConstrainedCopy(rcvData, 10, data, 0, len - 10);
            string tymSTr = Encoding.ASCII.GetString(data);
            if (tymSTr.Substring(0, 2) == "PW")
            {
                if (!isUploadCmd)
                {
                    // Sec is replaced with the parsed reply, which changes the values that later
                    // reset, upload and factory commands send. A non-empty ER is shown as a
                    // message. Otherwise, only an MC value of exactly 17 characters adds a node to
                    // the tree.
                    Sec = parsingMsg(tymSTr);
                    if (Sec.ER.data.Length > 0)
                        Interaction.MsgBox(Sec.ER.data, MsgBoxStyle.OkOnly);
                    else
                    {
                        if (Sec.MC.data.Length == 17)
                        {
                            if (isSchOk)
                                isSchOk = false;
                            tvAddNode(tv, rNode, Sec, true);
                        }
                    }
                }
                else
                {
                    // isUploadCmd is cleared before parsing, so even a malformed reply ends upload
                    // mode.
                    isUploadCmd = false;
                    string dataDwl = tymSTr.Replace("PW", "");
                    dataDwl = dataDwl.Replace(Sec.SP.data, "").Trim();
                    // After "PW" and Sec.SP.data are removed, the rest is read as host:port, with
                    // "FW" stripped from the host part. For example, "FWhost:8080" gives the host
                    // "host" and the port 8080.
                    string[] dataParts = dataDwl.Split(':');
                    if (dataParts.Length < 2)
                        return;
                    string dataIP = dataParts[0];
                    dataIP = dataIP.Replace("FW", "");
                    long dataPort;
                    // The port must parse and lie within IPEndPoint.MinPort to MaxPort, otherwise
                    // the reply is dropped. This also keeps the checked int cast below from
                    // overflowing.
                    if (!long.TryParse(dataParts[1].Trim(), out dataPort) || dataPort < IPEndPoint.MinPort || dataPort > IPEndPoint.MaxPort)
                        return;
                    // The host is resolved with DNS and the first address returned is used for the
                    // upload connection.
                    var RemoteIPEndPoint = new IPEndPoint(Dns.GetHostEntry(dataIP).AddressList[0], checked((int)dataPort));
                    // connect to the remote host
                    sckTcpUp.Connect(RemoteIPEndPoint);
                    isUploading = true;
                }
            }
        }

        /// <summary>
        /// Shows any sckTCP error in a modal message box titled "TCP Error".
        /// </summary>
        private void sckTCP_SocketError(Exception err)
        {
            MessageBox.Show(err.Message, "TCP Error", MessageBoxButtons.OK, MessageBoxIcon.Hand);
        }

        private void Button14_Click_1(object sender, EventArgs e)
        {
            MyPing();
        }

        /// <summary>
        /// Sends one ping with a 500 timeout and 32 data bytes to a fixed host. It returns false
        /// only when clsPing.Ping returns -1; Button14_Click_1 discards the result.
        /// </summary>
        private bool MyPing()
        {
            var p = new clsPing();
            p.TimeOut = 500L;
            p.DataSize = 32;
            p.HostStr = "10.1.0.19";
            long Rtt = p.Ping();
            if (Rtt == -1L)
                return false;
            else
            {
                return true;
            }
        }

        /// <summary>
        /// One-shot: it enables btnStartStop again and disables itself.
        /// </summary>
        private void Timer3_Tick(object sender, EventArgs e)
        {
            btnStartStop.Enabled = true;
            Timer3.Enabled = false;
        }
    }
}
