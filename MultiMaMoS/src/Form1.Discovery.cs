/*
 * Handles the form's start-up and the discovery of devices over UDP. Form1_Load reads settings and
 * language data, lists the network adapters, binds the UDP socket, sends a first ping and starts a
 * background thread. sckUDP_DataArrival strips the 10-byte header from each reply and does one of
 * three things: it records a ping, it adds a tree node for the device's MAC and passes the device
 * to four user controls, or, while an upload command is pending, it opens a TCP connection to the
 * address in the reply. The Invoke-based helpers move control updates onto the UI thread. Reset
 * and FactoryReset build command frames that start with the MAC header from prefix_MA.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Net;
using System.Net.NetworkInformation;
using System.Runtime.CompilerServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using UserC;

namespace MultiMaMoS
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Reads up to six manual addresses, keys IP0 to IP5 in the MANUAL section. The default "0"
        /// means a missing key is skipped. Each address gets a TCP connect to bPort with cmdState
        /// set to S_SEARCH, then a wait, then a disconnect. IPAddress.Parse throws FormatException
        /// on a malformed entry, which ends the whole loop.
        /// </summary>
        private void subDodajManualne()
        {
            for (int i = 0; i <= 5; i++)
            {
                var IpAdd = modINI.ReadIni("MANUAL", "IP" + i, mMain.StrPlikIni, "0");
                if (string.Compare(IpAdd, "0") != 0)
                {
                    var ep = new IPEndPoint(IPAddress.Parse(IpAdd), bPort);
                    sckTCP.Connect(ep);
                    cmdState = S_SEARCH;
                    var j = 0;
                    do
                    {
                        // DoEvents keeps UI and socket events running during the wait on the UI
                        // thread. j runs from 0 to 50, so there are 51 passes, about 510 ms of
                        // sleep, before the disconnect.
                        Application.DoEvents();
                        Thread.Sleep(10);
                        j++;
                    }
                    while (j <= 50);
                    sckTCP.Disconnect();
                }
            }
        }

        /// <summary>
        /// For each device node under rNode, the MAC in child node 1 is used as the INI section for
        /// LastUsedOn. The default "?" marks a device that was never used: the node and its first
        /// two children turn pink and the tooltip is strMain_001. Any other value gives the tooltip
        /// strMain_002 followed by a space and the stored value. Every exception is swallowed, so a
        /// node with fewer than two children stops the pass and leaves bolPierwszyEtap unset.
        /// </summary>
        private void OznaczUzywane()
        {
            try
            {
                string LastUsed;
                // With no devices, h is -1 and the loop does not run.
                int h = rNode.Nodes.Count - 1;
                for (int i = 0; i <= h; i++)
                {
                    LastUsed = modINI.ReadIni(rNode.Nodes[i].Nodes[1].Text, "LastUsedOn", mMain.StrPlikIni, "?");
                    if (string.Compare(LastUsed, "?") == 0) // ' Nie bylo uzywane
                    {
                        rNode.Nodes[i].BackColor = Color.Pink;
                        rNode.Nodes[i].ToolTipText = Conversions.ToString(mMain.arrLang["strMain_001"]);
                        rNode.Nodes[i].Nodes[0].BackColor = Color.Pink;
                        rNode.Nodes[i].Nodes[1].BackColor = Color.Pink;
                    }
                    else
                    {
                        rNode.Nodes[i].ToolTipText = Conversions.ToString(Operators.ConcatenateObject(Operators.ConcatenateObject(mMain.arrLang["strMain_002"], " "), LastUsed));
                    }
                }

                // Invoke runs the selection on the thread that owns tv. Nodes[0] is the root
                // created in Form1_Load.
                tv.Invoke(new SimpleCallback(() =>
                {
                    tv.SelectedNode = tv.Nodes[0];
                }));
               
                // Reached only when nothing above threw, so other code can treat this flag as
                // "marking finished".
                bolPierwszyEtap = true;
            }
            catch (Exception)
            {
            }
        }




        /// <summary>
        /// Rebuilds cmbListNIC and ListaAdresow together, one entry each per adapter, so one index
        /// picks both an adapter and its address. For adapters with more than one unicast address,
        /// the address at index 1 is taken. Label5 ends up showing the text for the last adapter
        /// processed. Then the saved NetworkInterfaceIndex is selected if it is in range.
        /// </summary>
        private void getinterfaces()
        {
            string IpSt = "---";
            IPAddress ipad = IPAddress.Any;
            NetworkInterface[] nics = NetworkInterface.GetAllNetworkInterfaces();

            cmbListNIC.Items.Clear();
            ListaAdresow.Clear();

            if (nics.Length < 0 | nics == null)
                return;

            foreach (NetworkInterface adapter in nics)
            {
                // InStr returns a 1-based position, or 0 when the text is absent. The Binary
                // compare is case-sensitive, so only names containing "Loop" with that exact
                // casing are skipped.
                if (Strings.InStr(adapter.Name, "Loop", Microsoft.VisualBasic.CompareMethod.Binary) > 0 )
                {
                    continue;
                }
                IPInterfaceProperties properties = adapter.GetIPProperties();
                if (properties.UnicastAddresses.Count > 1)
                {
                    ipad = properties.UnicastAddresses[1].Address;
                    IpSt = properties.UnicastAddresses[1].Address.ToString();
                }
                cmbListNIC.Items.Add(adapter.Name + " [" + adapter.Description + "]");
                Label5.Text = IpSt;
                ListaAdresow.Add(ipad);
            }


          
                // A saved index past the end, for example 3 with two adapters, falls back to the
                // first adapter and shows GroupBox6 so the user can choose.
                if (modINI.NetworkInterfaceIndex > ListaAdresow.Count - 1)
                {
                    GroupBox6.Visible = true;
                    cmbListNIC.SelectedIndex = 0;
                }
                else
                {
                    if (ListaAdresow.Count > 0 & modINI.NetworkInterfaceIndex <= ListaAdresow.Count)
                        cmbListNIC.SelectedIndex = modINI.NetworkInterfaceIndex;
                    // With a single adapter there is nothing to choose, so the chooser is hidden.
                    if (ListaAdresow.Count == 1)
                        GroupBox6.Visible = false;
                    else
                    {
                        GroupBox6.Visible = true;
                    }
                }
            
        }


        /// <summary>
        /// A first argument equal to "autostart" in any case enables Timer2 now and tmrAutostart
        /// once the form is shown. The form stays hidden until setup ends. Settings and languages
        /// are loaded before the period combo and the timer read intPeriod. The UDP socket is bound
        /// before ButPingUDP runs.
        /// </summary>
        private void Form1_Load(object sender, EventArgs e)
        {
            var arg = Environment.GetCommandLineArgs();
            if (arg.Length > 1)
                if (string.Compare(Strings.LCase(arg[1]), "autostart") == 0)
                    bolAutoStart = true;
            if (bolAutoStart)
                Timer2.Enabled = true;

            Visible =  false;
            getinterfaces();

            Panel11.BackColor = BackColor;
            UserControl11.wlTablJezyka = mMain.arrLang;
            UserControl12.wlTablJezyka = mMain.arrLang;
            UserControl13.wlTablJezyka = mMain.arrLang;
            UserControl14.wlTablJezyka = mMain.arrLang;

            // Each reload flag is set only after its language table is assigned, so the reload
            // uses the new table.
            UserControl11.wlPrzeladojJezyk = true;
            UserControl12.wlPrzeladojJezyk = true;
            UserControl13.wlPrzeladojJezyk = true;
            UserControl14.wlPrzeladojJezyk = true;

            ComboBox1.Items.Add("5");
            ComboBox1.Items.Add("10");
            ComboBox1.Items.Add("20");
            ComboBox1.Items.Add("30");
            ComboBox1.Items.Add("60");
            ComboBox2.Items.Add("25");
            ComboBox2.Items.Add("50");
            ComboBox2.Items.Add("100");
            ComboBox2.Items.Add("200");
            ComboBox2.Items.Add("360");

            // The width is the group box plus twice its left offset plus 20. Size is set again
            // further down once the layout is final.
            this.Size = new Size(GroupBox1.Size.Width + 2 * GroupBox1.Location.X + 20, GroupBox1.Size.Height + 50);
            mMain.mStructureDataCheck();
            mMain.subReadSettings();
            clsLang.Language_LoadActive(false);
            clsLang.Language_ReadAvailable();
            subAddMenuLang();

            // FindStringExact returns -1 when intPeriod is not one of 5, 10, 20, 30 or 60, which
            // leaves the combo with no selection. The timer gets the period in milliseconds: 10
            // seconds gives 10000.
            ComboBox1.SelectedIndex = ComboBox1.FindStringExact(Conversions.ToString(mMain.intPeriod));
            tmrOdczyty.Interval = mMain.intPeriod * 1000;
            // rNode is the parent that tvAddNode, OznaczUzywane and RemoveOneNode work under. Its
            // shown text is replaced inside tvAddRootNode.
            rNode = tvAddRootNode(tv, "Devices found:");

            // Discovery messages go to DiscoveryAddress from the INI, by default the limited
            // broadcast address, on bPort.
            udpRep = new IPEndPoint(IPAddress.Parse(modINI.ReadIni("MainSettings", "DiscoveryAddress", mMain.StrPlikIni, IPAddress.Broadcast.ToString())), bPort);

            // Clearing bolBylaZmianaBindAdresu stops FindAllMamoss from binding again until the
            // address is flagged as changed.
            sckUDP.Bind(0, uzywajIP, false);  //  bindujemy automatycznie
            bolBylaZmianaBindAdresu = false;

            UserControl11.wlNumerModulu = "1";  // aby loguwał informacje 
            UserControl12.wlNumerModulu = "2";  // aby loguwał informacje
            UserControl13.wlNumerModulu = "3";  // aby loguwał informacje
            UserControl14.wlNumerModulu = "4";  // aby loguwał informacje

            UserControl11.wlEtykieta = mMain.strNazMod1;
            UserControl12.wlEtykieta = mMain.strNazMod2;
            UserControl13.wlEtykieta = mMain.strNazMod3;
            UserControl14.wlEtykieta = mMain.strNazMod4;

            UserControl11.wlKolor = Color.FromName(mMain.strKolMod1);
            UserControl12.wlKolor = Color.FromName(mMain.strKolMod2);
            UserControl13.wlKolor = Color.FromName(mMain.strKolMod3);
            UserControl14.wlKolor = Color.FromName(mMain.strKolMod4);

            // Conversions.ToInteger throws on non-numeric INI text, and that would abort the rest
            // of Load.
            UserControl11.intVisibleG0 = Conversions.ToInteger(modINI.ReadIni("CTR11Visible", "intVisibleG0", mMain.StrPlikIni, "511"));
            UserControl11.intVisibleG1 = Conversions.ToInteger(modINI.ReadIni("CTR11Visible", "intVisibleG1", mMain.StrPlikIni, "511"));
            UserControl11.intVisibleG2 = Conversions.ToInteger(modINI.ReadIni("CTR11Visible", "intVisibleG2", mMain.StrPlikIni, "511"));
            UserControl11.intVisibleG3 = Conversions.ToInteger(modINI.ReadIni("CTR11Visible", "intVisibleG3", mMain.StrPlikIni, "511"));
            UserControl11.wlWidoczneKolumny = true;

            UserControl12.intVisibleG0 = Conversions.ToInteger(modINI.ReadIni("CTR12Visible", "intVisibleG0", mMain.StrPlikIni, "511"));
            UserControl12.intVisibleG1 = Conversions.ToInteger(modINI.ReadIni("CTR12Visible", "intVisibleG1", mMain.StrPlikIni, "511"));
            UserControl12.intVisibleG2 = Conversions.ToInteger(modINI.ReadIni("CTR12Visible", "intVisibleG2", mMain.StrPlikIni, "511"));
            UserControl12.intVisibleG3 = Conversions.ToInteger(modINI.ReadIni("CTR12Visible", "intVisibleG3", mMain.StrPlikIni, "511"));
            UserControl12.wlWidoczneKolumny = true;

            UserControl11.wlWidoczneKolumny = true;

            UserControl13.intVisibleG0 = Conversions.ToInteger(modINI.ReadIni("CTR13Visible", "intVisibleG0", mMain.StrPlikIni, "511"));
            UserControl13.intVisibleG1 = Conversions.ToInteger(modINI.ReadIni("CTR13Visible", "intVisibleG1", mMain.StrPlikIni, "511"));
            UserControl13.intVisibleG2 = Conversions.ToInteger(modINI.ReadIni("CTR13Visible", "intVisibleG2", mMain.StrPlikIni, "511"));
            UserControl13.intVisibleG3 = Conversions.ToInteger(modINI.ReadIni("CTR13Visible", "intVisibleG3", mMain.StrPlikIni, "511"));
            UserControl13.wlWidoczneKolumny = true;

            UserControl14.intVisibleG0 = Conversions.ToInteger(modINI.ReadIni("CTR14Visible", "intVisibleG0", mMain.StrPlikIni, "511"));
            UserControl14.intVisibleG1 = Conversions.ToInteger(modINI.ReadIni("CTR14Visible", "intVisibleG1", mMain.StrPlikIni, "511"));
            UserControl14.intVisibleG2 = Conversions.ToInteger(modINI.ReadIni("CTR14Visible", "intVisibleG2", mMain.StrPlikIni, "511"));
            UserControl14.intVisibleG3 = Conversions.ToInteger(modINI.ReadIni("CTR14Visible", "intVisibleG3", mMain.StrPlikIni, "511"));
            UserControl14.wlWidoczneKolumny = true;


            subLoadLangs();
            ButPingUDP();
            // TabelkaMamosow runs on its own named thread. As a foreground thread it could keep
            // the process alive, so Form1_Closed ends the application explicitly.
            var t1 = new Thread(new ThreadStart(TabelkaMamosow));
            t1.Name = "TabelkaMamosow";
            t1.Start();

            UserControl11.MaxLines = mMain.MaxLines;
            UserControl12.MaxLines = mMain.MaxLines;
            UserControl13.MaxLines = mMain.MaxLines;
            UserControl14.MaxLines = mMain.MaxLines;

            ComboBox2.Text = Conversions.ToString(mMain.MaxLines);

            GroupBox1.Visible = true;
            GroupBox2.Visible = false;
            TableLayoutPanel1.Visible = false;
            Width = GroupBox1.Width + 20;
            // Leaves 80 pixels below the group box for the title bar and frame.
            Height = GroupBox1.Height + 40 + 40;
            FormBorderStyle = FormBorderStyle.Fixed3D;
            MaximizeBox = false;
            MinimizeBox = false;
            ControlBox = true;
            MinimizeBox = false;
            MaximizeBox = false;
            Text = Text + " v.: " + Application.ProductVersion + (bolAutoStart ? " - Autostart" : "");
            // Centres the form on the primary work area using GroupBox1's size. For a 1920-pixel
            // width and a 600-pixel box, X is 960 - 300 = 660.
            Location = new Point((int)Math.Round(Screen.PrimaryScreen.WorkingArea.Width / 2d - GroupBox1.Width / 2d), (int)Math.Round(Screen.PrimaryScreen.WorkingArea.Height / 2d - GroupBox1.Height / 2d));
            LblLastExportFolder.Text = mMain.LastExportFolder;

            // Uses the same number as the reading period in seconds.
            ProgressBar1.Maximum = mMain.intPeriod;
            ExportWszystkichAWF();
            Visible = true;
            if (bolAutoStart)
                tmrAutostart.Enabled = true;
            EnableDoubleBuffered(UserControl11);
            EnableDoubleBuffered(UserControl12);
            EnableDoubleBuffered(UserControl13);
            EnableDoubleBuffered(UserControl14);
        }

        [MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
        private void Form1_Closed(object sender, EventArgs e)
        {
            // EndApp closes the process as a whole, which also stops TabelkaMamosow and any other
            // thread still running.
            ProjectData.EndApp();
        }
        private void Button1_Click(object sender, EventArgs e)
        {
            // Gives all four module controls the current time through wlReadOuts, one after
            // another.
            UserControl14.wlReadOuts = DateTime.Now;
            UserControl13.wlReadOuts = DateTime.Now;
            UserControl12.wlReadOuts = DateTime.Now;
            UserControl11.wlReadOuts = DateTime.Now;
        }

        private void Button3_Click(object sender, EventArgs e)
        {
            FindAllMamoss();
        }

        /// <summary>
        /// Binds again only if the bind address was flagged as changed, then sends the search
        /// message built from SchPwd to udpRep. Replies arrive later through sckUDP_DataArrival.
        /// </summary>
        private void FindAllMamoss()
        {
            byte[] dat;
            if (bolBylaZmianaBindAdresu)
            {
                sckUDP.Bind(0, uzywajIP, false);  //  bindujemy automatycznie
            }
            bolBylaZmianaBindAdresu = false;
            dat = Sec.SeachMsgBytes(SchPwd, false);
            sckUDP.SendTo(dat, udpRep);
        }
        /// <summary>
        /// Builds the 10-byte address header: "M", "A", six MAC bytes, then CR LF. The same length
        /// is stripped from replies in sckUDP_DataArrival. "00:1A:2B:3C:4D:5E" gives bytes 0x00
        /// 0x1A 0x2B 0x3C 0x4D 0x5E, because "&amp;H1A" is parsed as the VB hex literal 26. Text
        /// that does not split into exactly six parts gives six 0xFF bytes instead. Six parts with
        /// bad hex make ToByte throw.
        /// </summary>
        internal byte[] prefix_MA(string mac)
        {
            var mbArr = new byte[10];
            mbArr[0] = (byte)'M';
            mbArr[1] = (byte)'A';

            var splMac = Strings.Split(mac, ":");
            if (splMac.Length == 6)
            {
                for (short i = 0; i <= 5; i++)
                    mbArr[2 + i] = Conversions.ToByte("&H" + splMac[i]);
            }
            else
            {
                // masowe MULTICAST i BROADCAST
                for (short i = 0; i <= 5; i++)
                    mbArr[2 + i] = 0xFF;

            }

            mbArr[8] = (byte)'\r';
            mbArr[9] = (byte)'\n';

            return mbArr;
        }

        /// <summary>
        /// An empty name adds a placeholder node. Otherwise the TopNode's text is replaced by
        /// strMain_003; when the tree starts empty, TopNode is the new node, so the caller's name
        /// is not what is shown.
        /// </summary>
        private TreeNode tvAddRootNode(TreeView tView, string sName)
        {
            if (sName.Length > 0)
            {
                // Create the node.            
                TreeNode root = tView.Nodes.Add(sName);
                tView.TopNode.Text = Conversions.ToString(mMain.arrLang["strMain_003"]);
                return root;
            }
            else
            {
                return tView.Nodes.Add("Invalid node name!");
            }
        }

        /// <summary>
        /// Removes nd from pNode and returns a status line: the node's text, a space, then the
        /// localised strMain_004.
        /// </summary>
        private string RemoveOneNode(TreeView tView, TreeNode pNode, TreeNode nd)
        {
            pNode.Nodes.Remove(nd);

            return (Conversions.ToString(Operators.ConcatenateObject(nd.Text + " ", mMain.arrLang["strMain_004"])));
        }

        private void RemoveAllNodes(TreeNode pNode)
        {
            pNode.Nodes.Clear();
        }

        /// <summary>
        /// ToolStripProgressBar is not a Control, so InvokeRequired is checked on the ProgressBar
        /// it hosts. On another thread, the method calls itself again through the form's blocking
        /// Invoke. A value outside Minimum to Maximum makes the assignment throw
        /// ArgumentOutOfRangeException.
        /// </summary>
        private void setVsBarVal(ToolStripProgressBar vs, int value)
        {
            if (vs.ProgressBar.InvokeRequired)
            {
                var d = new SetVsBarCallback(setVsBarVal);
                Invoke(d, new object[] { vs, value });
            }
            else
            {
                vs.Value = value;
            }
        }
        /// <summary>
        /// Uses the same marshalling as setVsBarVal. Only Maximum changes, so Value is not reset
        /// here.
        /// </summary>
        private void InitVsBar(ToolStripProgressBar vs, int maxVal)
        {
            if (vs.ProgressBar.InvokeRequired)
            {
                var d = new InitVsBarCallback(InitVsBar);
                Invoke(d, new object[] { vs, maxVal });
            }
            else
            {
                vs.ProgressBar.Maximum = maxVal;
            }
        }
        private void SetText(Control ctrl, string text)
        {
            // InvokeRequired required compares the thread ID of the 
            // calling thread to the thread ID of the creating thread. 
            // If these threads are different, it returns true. 
            if (ctrl.InvokeRequired)
            {
                // The second call runs on the UI thread, where InvokeRequired is false and the
                // text is set. Invoke blocks the caller until that happens.
                var d = new SetTextCallback(SetText);
                Invoke(d, new object[] { ctrl, text });
            }
            else
            {
                ctrl.Text = text;
            }
        }
        private void SetProgressBarStyle(ToolStripProgressBar pb, bool isMarquee)
        {
            
        }
        /// <summary>
        /// Replaces or adds a device by MAC on the UI thread. The first existing child whose MAC
        /// matches is removed, then a new node is added. The node takes its text from the INI
        /// DeviceName and its image and selected-image index from ZnajdzNrMamosaWgMAC. Its children
        /// are LI data, MAC and the origin, "Manual" or "Broadcast", and its Tag holds nSec.
        /// </summary>
        private void tvAddNode(TreeView tView, TreeNode pNode, clsSEC nSec, bool bolReczny = false)
        {
            TreeNode tNod;
            var ct = 0;
            var flgRepeat = false;

            // InvokeRequired required compares the thread ID of the 
            // calling thread to the thread ID of the creating thread. 
            // If these threads are different, it returns true. 
            if (tView.InvokeRequired)
            {
                var d = new tvAddNodeCallback(tvAddNode);
                Invoke(d, new object[] { tView, pNode, nSec, bolReczny });
            }
            else

            {
                // Only the first node whose MAC child (node 1) equals the MAC is removed. The loop
                // breaks at once because removing from the collection during foreach would
                // invalidate the enumerator.
                foreach (TreeNode nodes in pNode.Nodes)
                {
                    // If Node Exists
                    if (string.Compare(nodes.Nodes[1].Text, nSec.MC.data, false) == 0)
                    {
                        flgRepeat = true;
                        ct += 1;
                        pNode.Nodes.Remove(nodes);
                        break;
                    }
                }

               
                    // The key counts the nodes after the removal: with three devices, a repeat
                    // reply removes one and the new key is "Node #2". The child order 0 LI, 1 MAC,
                    // 2 origin is the order the MAC match above and OznaczUzywande rely on.
                    tNod = pNode.Nodes.Add("Node #" + Conversions.ToString(pNode.Nodes.Count), UstalNazweMamosaWgMacAdresuZIni(nSec.MC.data), ZnajdzNrMamosaWgMAC(nSec.MC.data), ZnajdzNrMamosaWgMAC(nSec.MC.data));
                    tNod.Nodes.Add(nSec.LI.data); // dane 
                    tNod.Nodes.Add(nSec.MC.data); // dane 
                    
                    if (bolReczny)
                        tNod.Nodes.Add("Manual");     // dane 
                    else
                    {
                        tNod.Nodes.Add("Broadcast");     // dane 
                    }
                    tNod.Tag = nSec;
                    if (pNode.Nodes.Count > 0)
                        pNode.Expand();
            }
        }
        /// <summary>
        /// The MAC is the INI section. A device with no DeviceName gets the localised strMain_005.
        /// </summary>
        private string UstalNazweMamosaWgMacAdresuZIni(string MAC)
        {
            return modINI.ReadIni(MAC, "DeviceName", mMain.StrPlikIni, Conversions.ToString(mMain.arrLang["strMain_005"]));
        }

        /// <summary>
        /// Append mode adds the text and scrolls to the caret, so the newest output stays visible.
        /// Otherwise the whole text is replaced. It uses the same Invoke pattern as SetText.
        /// </summary>
        private void SetRtbTxt(RichTextBox rtb, string text, bool isAppend)
        {
            // InvokeRequired required compares the thread ID of the 
            // calling thread to the thread ID of the creating thread. 
            // If these threads are different, it returns true. 
            if (rtb.InvokeRequired)
            {
                var d = new SetRtbTxtCallback(SetRtbTxt);
                Invoke(d, new object[] { rtb, text, isAppend });
            }
            else
            {
                if (isAppend)
                {
                    rtb.AppendText(text);
                    rtb.ScrollToCaret();
                }
                else
                {
                    rtb.Text = text;
                }
            }
        }

        /// <summary>
        /// Enables or disables a control from any thread through the same blocking Invoke pattern.
        /// </summary>
        private void setCtrlState(Control ctrl, bool enabled)
        {
            if (ctrl.InvokeRequired)
            {
                var d = new SetCtrlStateCallback(setCtrlState);
                Invoke(d, new object[] { ctrl, enabled });
            }
            else
            {
                ctrl.Enabled = enabled;
            }
        }

        /// <summary>
        /// Hands the same clsSEC instance to all four module controls.
        /// </summary>
        private void wypelnijListy(clsSEC nSec)
        {
            UserControl11.wlMamosList = nSec;
            UserControl12.wlMamosList = nSec;
            UserControl13.wlMamosList = nSec;
            UserControl14.wlMamosList = nSec;

        }
        /// <summary>
        /// Copies the first len bytes and drops frames too short for the 10-byte header. It decodes
        /// the rest as ASCII and handles only text starting with "PW". isUploadCmd decides whether
        /// the reply is treated as discovery or as an answer to an upload command.
        /// </summary>
        private void sckUDP_DataArrival(int len, byte[] dat)
        {
            var rcvData = new byte[len];
            Array.ConstrainedCopy(dat, 0, rcvData, 0, len);
            if (len < 10)       // nie ma znaczenia naglowka i stopki
                return;
            // A 10-byte frame gives empty data, which then fails the "PW" check and is ignored.
            var data = new byte[len - 10];
            Array.ConstrainedCopy(rcvData, 10, data, 0, len - 10);
            string strdata = Encoding.ASCII.GetString(data);

            if (strdata.Length >= 2 && string.Compare(strdata.Substring(0, 2), "PW") == 0)
                if (!isUploadCmd) // nie wysylalem jakiejs komendy do urzadzenia
                {
                    clsSEC foundSec = parsingMsg(strdata);
                    // An empty SP field marks a ping reply: the MAC is mapped to LI in dicPing.
                    // Only the first reply per MAC is stored, and the ContainsKey check keeps Add
                    // from throwing on repeats.
                    if (foundSec.SP.data.Length == 0)
                    {
                        if (!mMain.dicPing.ContainsKey(foundSec.MC.data))
                            mMain.dicPing.Add(foundSec.MC.data, foundSec.LI.data);
                        return;
                    }
                    // A device error is shown with the " AW2" suffix, and no node is added.
                    if (foundSec.ER.data.Length > 0)
                        Interaction.MsgBox(foundSec.ER.data + " AW2");
                    else
                    {
                        // 17 is the length of six two-digit hex pairs with five colons, such as
                        // "00:1A:2B:3C:4D:5E". Any other length only beeps.
                        if (foundSec.MC.data.Length == 17)
                        {
                            if (isSchOk == true)
                                isSchOk = false;
                            tvAddNode(tv, rNode, foundSec);

                            wypelnijListy(foundSec);
                        }
                        else
                        {
                            Interaction.Beep();
                        }
                    }
                }
                else // Jak wysylalem jakas komende do urzadzenia = normalnie byl Cmd
                {
                    isUploadCmd = false;
                    string s2 = strdata.Replace("PW", "");
                    s2 = s2.Replace(Sec.SP.data, "").Trim();
                    var parms = s2.Split(':');
                    if (parms.Length < 2)
                        return;
                    var upIP = parms[0];
                    upIP = upIP.Replace("FW", "");
                    long upPort;
                    try
                    {
                        // Parsing into a long lets out-of-range numbers such as 70000 be rejected
                        // by the range check below before the cast to int.
                        upPort = Conversions.ToLong(parms[1]);
                    }
                    catch (InvalidCastException)
                    {
                        return;
                    }
                    catch (OverflowException)
                    {
                        return;
                    }
                    if (upPort < IPEndPoint.MinPort || upPort > IPEndPoint.MaxPort)
                        return;
                    IPAddress upAddr;
                    if (!IPAddress.TryParse(upIP, out upAddr))
                        return;

                    var ep = new IPEndPoint(upAddr, (int)upPort);
                    // isUploading is set only after Connect is called with a valid address and a
                    // port from 0 to 65535.
                    sckTcpUp.Connect(ep);
                    isUploading = true;
                }
        }

        private void sckUDP_SocketError(Exception err)
        {
            // Shows the socket exception's message in a blocking error box.
            MessageBox.Show(err.Message, "UDP Error AW", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        /// <summary>
        /// The frame is the prefix_MA header followed by "PW&lt;pwd&gt;\r\nRT\r\n". With pwd "abc",
        /// the command is 11 bytes and the frame 21. Encoding.ASCII turns any non-ASCII password
        /// character into '?'.
        /// </summary>
        private byte[] Reset(string mac, string pwd)
        {
            byte[] preFix = prefix_MA(mac);
            string cmd = "PW" + pwd + "\r\n" + "RT" + "\r\n";
            byte[] RTCmd = Encoding.ASCII.GetBytes(cmd);
            var tmp = new byte[preFix.Length + RTCmd.Length];
            Array.ConstrainedCopy(preFix, 0, tmp, 0, preFix.Length); // adresowanie
            Array.ConstrainedCopy(RTCmd, 0, tmp, preFix.Length, RTCmd.Length); // dane 
            return tmp;
        }
        /// <summary>
        /// Same layout as Reset, with an FR line before RT, so one frame carries both commands in
        /// that order. With pwd "abc", the command is 15 bytes and the frame 25.
        /// </summary>
        private byte[] FactoryReset(string mac, string pwd)
        {
            byte[] preFix = prefix_MA(mac);
            string cmd = "PW" + pwd + "\r\n" + "FR" + "\r\n" + "RT" + "\r\n";
            byte[] FRCmd = Encoding.ASCII.GetBytes(cmd);
            var tmp = new byte[preFix.Length + FRCmd.Length];
            Array.ConstrainedCopy(preFix, 0, tmp, 0, preFix.Length);// adresowanie
            Array.ConstrainedCopy(FRCmd, 0, tmp, preFix.Length, FRCmd.Length); // dane 

            return tmp;
        }
    }
}
