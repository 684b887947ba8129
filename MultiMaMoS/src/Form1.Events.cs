/*
 * Connects the form's controls, timers and sockets to the handlers in the other part of Form1, and
 * backs each one with a private field. Every setter that wires events is marked Synchronized, so
 * it holds a lock on the form while it swaps subscriptions; getters take no lock. The four
 * UserControl1 panels send seekMaMoS to one shared handler, but each has its own PrzyszlyWynikiBin
 * handler. The radio buttons react on MouseUp, and the timers mostly poll or fire once. sckTCP
 * drives a connect, send and receive cycle whose outgoing message is chosen by cmdState. Panels,
 * labels, dialogs and sckTcpUp carry no events.
 */
using System.Runtime.CompilerServices;

namespace MultiMaMoS
{
    public partial class Form1
    {
        // The designer assigns every control through these properties; each one moves the
        // event handlers from the old control to the new one, as WithEvents fields do.
        internal virtual System.Windows.Forms.SaveFileDialog SaveFileDialog1 { get { return _SaveFileDialog1; } set { _SaveFileDialog1 = value; } }
        /// <summary>
        /// Panel 1 of the four device views. Its seekMaMoS goes to the handler named after
        /// UserControl12, which all four panels share, so a search request from any panel lands in
        /// the same method. Its PrzyszlyWynikiBin goes to a handler of its own.
        /// </summary>
        internal virtual UserC.UserControl1 UserControl11
        {
            get { return _UserControl11; }
            // Synchronized on an instance setter locks the form object itself. Every wired setter
            // in this file therefore shares one lock, and two threads cannot interleave a detach
            // with an attach. The getter above takes no lock.
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // The old panel is detached first, or a replaced panel would keep raising events
                // into this form. If value is the panel already held, the -= and then the += leave
                // exactly one subscription, not two.
                if (_UserControl11 != null)
                {
                    _UserControl11.seekMaMoS -= UserControl12_seekMaMoS;
                    _UserControl11.PrzyszlyWynikiBin -= UserControl11_PrzyszlyWynikiBin;
                }
                _UserControl11 = value;
                // When value is null, this check fails, so the field ends up null and no handlers
                // are attached.
                if (_UserControl11 != null)
                {
                    _UserControl11.seekMaMoS += UserControl12_seekMaMoS;
                    _UserControl11.PrzyszlyWynikiBin += UserControl11_PrzyszlyWynikiBin;
                }
            }
        }
        /// <summary>
        /// Panel 2. It follows the same pattern as panel 1 and uses the same shared seekMaMoS
        /// handler, with UserControl12_PrzyszlyWynikiBin as its own results handler.
        /// </summary>
        internal virtual UserC.UserControl1 UserControl12
        {
            get { return _UserControl12; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_UserControl12 != null)
                {
                    _UserControl12.seekMaMoS -= UserControl12_seekMaMoS;
                    _UserControl12.PrzyszlyWynikiBin -= UserControl12_PrzyszlyWynikiBin;
                }
                _UserControl12 = value;
                if (_UserControl12 != null)
                {
                    _UserControl12.seekMaMoS += UserControl12_seekMaMoS;
                    _UserControl12.PrzyszlyWynikiBin += UserControl12_PrzyszlyWynikiBin;
                }
            }
        }
        /// <summary>
        /// Panel 4. It is declared before panel 3 here, but order does not matter because each
        /// setter touches only its own field.
        /// </summary>
        internal virtual UserC.UserControl1 UserControl14
        {
            get { return _UserControl14; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_UserControl14 != null)
                {
                    _UserControl14.seekMaMoS -= UserControl12_seekMaMoS;
                    _UserControl14.PrzyszlyWynikiBin -= UserControl14_PrzyszlyWynikiBin;
                }
                _UserControl14 = value;
                if (_UserControl14 != null)
                {
                    _UserControl14.seekMaMoS += UserControl12_seekMaMoS;
                    _UserControl14.PrzyszlyWynikiBin += UserControl14_PrzyszlyWynikiBin;
                }
            }
        }
        /// <summary>
        /// Panel 3. Its results handler is UserControl13_PrzyszlyWynikiBin, and its seekMaMoS goes
        /// to the shared handler.
        /// </summary>
        internal virtual UserC.UserControl1 UserControl13
        {
            get { return _UserControl13; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_UserControl13 != null)
                {
                    _UserControl13.seekMaMoS -= UserControl12_seekMaMoS;
                    _UserControl13.PrzyszlyWynikiBin -= UserControl13_PrzyszlyWynikiBin;
                }
                _UserControl13 = value;
                if (_UserControl13 != null)
                {
                    _UserControl13.seekMaMoS += UserControl12_seekMaMoS;
                    _UserControl13.PrzyszlyWynikiBin += UserControl13_PrzyszlyWynikiBin;
                }
            }
        }
        /// <summary>
        /// The device tree. Root nodes are level 0, device nodes level 1 and detail nodes level 2.
        /// The radio-button handlers read SelectedNode, and Button13_Click setting SelectedNode to
        /// the root also raises AfterSelect.
        /// </summary>
        internal virtual System.Windows.Forms.TreeView tv
        {
            get { return _tv; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_tv != null)
                {
                    _tv.AfterSelect -= tv_AfterSelect;
                }
                _tv = value;
                if (_tv != null)
                {
                    _tv.AfterSelect += tv_AfterSelect;
                }
            }
        }
        /// <summary>
        /// The start/stop button raises Button2_Click, while the Button2 property further down is
        /// wired to Button2_Click_1. tmrRefresh repaints this button's text and colour, and Timer3
        /// enables it.
        /// </summary>
        internal virtual System.Windows.Forms.Button btnStartStop
        {
            get { return _btnStartStop; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_btnStartStop != null)
                {
                    _btnStartStop.Click -= Button2_Click;
                }
                _btnStartStop = value;
                if (_btnStartStop != null)
                {
                    _btnStartStop.Click += Button2_Click;
                }
            }
        }
        /// <summary>
        /// The reading timer. Its Interval comes from ComboBox1 as seconds times 1000, so 10 gives
        /// 10000 ms. tmrRefresh and tmrProgress both poll its Enabled flag, and Button9 turns it
        /// off before deleting the day's temp file.
        /// </summary>
        internal virtual System.Windows.Forms.Timer tmrOdczyty
        {
            get { return _tmrOdczyty; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_tmrOdczyty != null)
                {
                    _tmrOdczyty.Tick -= tmrOdczyty_Tick;
                }
                _tmrOdczyty = value;
                if (_tmrOdczyty != null)
                {
                    _tmrOdczyty.Tick += tmrOdczyty_Tick;
                }
            }
        }
        internal virtual System.Windows.Forms.Button Button4
        {
            get { return _Button4; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button4 != null)
                {
                    _Button4.Click -= Button4_Click;
                }
                _Button4 = value;
                if (_Button4 != null)
                {
                    _Button4.Click += Button4_Click;
                }
            }
        }
        internal virtual System.Windows.Forms.Button Button3
        {
            get { return _Button3; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button3 != null)
                {
                    _Button3.Click -= Button3_Click;
                }
                _Button3 = value;
                if (_Button3 != null)
                {
                    _Button3.Click += Button3_Click;
                }
            }
        }
        internal virtual System.Windows.Forms.Label Label1 { get { return _Label1; } set { _Label1 = value; } }
        /// <summary>
        /// By the radio-button handlers, image 0 marks an unbound device node and images 1 to 4
        /// mark the panel a device is bound to. The list therefore needs at least five images.
        /// </summary>
        internal virtual System.Windows.Forms.ImageList MyImages { get { return _MyImages; } set { _MyImages = value; } }
        internal virtual System.Windows.Forms.GroupBox GroupBox1 { get { return _GroupBox1; } set { _GroupBox1 = value; } }
        /// <summary>
        /// All five radio buttons are wired to MouseUp, not CheckedChanged, so only a real mouse
        /// click binds or unbinds a device. Each handler sets all five Checked flags itself.
        /// </summary>
        internal virtual System.Windows.Forms.RadioButton RadioButton4
        {
            get { return _RadioButton4; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_RadioButton4 != null)
                {
                    _RadioButton4.MouseUp -= RadioButton4_MouseUp;
                }
                _RadioButton4 = value;
                if (_RadioButton4 != null)
                {
                    _RadioButton4.MouseUp += RadioButton4_MouseUp;
                }
            }
        }
        /// <summary>
        /// Binds the selected device's MAC to panel 3 (mMain.MAC3) and marks its node with image 3.
        /// </summary>
        internal virtual System.Windows.Forms.RadioButton RadioButton3
        {
            get { return _RadioButton3; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_RadioButton3 != null)
                {
                    _RadioButton3.MouseUp -= RadioButton3_MouseUp;
                }
                _RadioButton3 = value;
                if (_RadioButton3 != null)
                {
                    _RadioButton3.MouseUp += RadioButton3_MouseUp;
                }
            }
        }
        /// <summary>
        /// Binds to panel 2 (mMain.MAC2) with image 2.
        /// </summary>
        internal virtual System.Windows.Forms.RadioButton RadioButton2
        {
            get { return _RadioButton2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_RadioButton2 != null)
                {
                    _RadioButton2.MouseUp -= RadioButton2_MouseUp;
                }
                _RadioButton2 = value;
                if (_RadioButton2 != null)
                {
                    _RadioButton2.MouseUp += RadioButton2_MouseUp;
                }
            }
        }
        /// <summary>
        /// Binds to panel 1 (mMain.MAC1) with image 1. A root-level selection clears all five
        /// buttons instead.
        /// </summary>
        internal virtual System.Windows.Forms.RadioButton RadioButton1
        {
            get { return _RadioButton1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_RadioButton1 != null)
                {
                    _RadioButton1.MouseUp -= RadioButton1_MouseUp;
                }
                _RadioButton1 = value;
                if (_RadioButton1 != null)
                {
                    _RadioButton1.MouseUp += RadioButton1_MouseUp;
                }
            }
        }
        internal virtual System.Windows.Forms.Panel Panel1 { get { return _Panel1; } set { _Panel1 = value; } }
        internal virtual System.Windows.Forms.Panel Panel2 { get { return _Panel2; } set { _Panel2 = value; } }
        internal virtual System.Windows.Forms.Panel Panel9 { get { return _Panel9; } set { _Panel9 = value; } }
        internal virtual System.Windows.Forms.Panel Panel10 { get { return _Panel10; } set { _Panel10 = value; } }
        internal virtual System.Windows.Forms.Panel Panel7 { get { return _Panel7; } set { _Panel7 = value; } }
        internal virtual System.Windows.Forms.Panel Panel8 { get { return _Panel8; } set { _Panel8 = value; } }
        internal virtual System.Windows.Forms.Panel Panel5 { get { return _Panel5; } set { _Panel5 = value; } }
        internal virtual System.Windows.Forms.Panel Panel6 { get { return _Panel6; } set { _Panel6 = value; } }
        internal virtual System.Windows.Forms.Panel Panel3 { get { return _Panel3; } set { _Panel3 = value; } }
        internal virtual System.Windows.Forms.Panel Panel4 { get { return _Panel4; } set { _Panel4 = value; } }
        /// <summary>
        /// Polls tmrOdczyty on each tick instead of being told when reading starts or stops. After
        /// a change, the button keeps its old text and colour until the next tick.
        /// </summary>
        internal virtual System.Windows.Forms.Timer tmrRefresh
        {
            get { return _tmrRefresh; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_tmrRefresh != null)
                {
                    _tmrRefresh.Tick -= tmrRefresh_Tick;
                }
                _tmrRefresh = value;
                if (_tmrRefresh != null)
                {
                    _tmrRefresh.Tick += tmrRefresh_Tick;
                }
            }
        }
        /// <summary>
        /// Lets the user pick a file, starting in LastExportFolder, and opens it with
        /// Process.Start. A name that no longer exists gets a message box, and a cancelled dialog
        /// does nothing.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button7
        {
            get { return _Button7; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button7 != null)
                {
                    _Button7.Click -= Button7_Click;
                }
                _Button7 = value;
                if (_Button7 != null)
                {
                    _Button7.Click += Button7_Click;
                }
            }
        }
        /// <summary>
        /// Shared with Button7, which resets FileName to an empty string before each show so a
        /// stale name is not taken as a choice.
        /// </summary>
        internal virtual System.Windows.Forms.OpenFileDialog OpenFileDialog1 { get { return _OpenFileDialog1; } set { _OpenFileDialog1 = value; } }
        /// <summary>
        /// Exports today's readings. It makes a time-stamped copy of the .awf, fills a template
        /// copy as .xlsx, and moves the result into a folder the user picks. If the folder dialog
        /// is cancelled, the copy is deleted.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button8
        {
            get { return _Button8; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button8 != null)
                {
                    _Button8.Click -= Button8_Click;
                }
                _Button8 = value;
                if (_Button8 != null)
                {
                    _Button8.Click += Button8_Click;
                }
            }
        }
        /// <summary>
        /// Shared by Button8 and Button11. Each sets its own Description and SelectedPath before
        /// showing it, so neither depends on what the other left behind.
        /// </summary>
        internal virtual System.Windows.Forms.FolderBrowserDialog FolderBrowserDialog1 { get { return _FolderBrowserDialog1; } set { _FolderBrowserDialog1 = value; } }
        internal virtual System.Windows.Forms.GroupBox GroupBox3 { get { return _GroupBox3; } set { _GroupBox3 = value; } }
        internal virtual System.Windows.Forms.GroupBox GroupBox4 { get { return _GroupBox4; } set { _GroupBox4 = value; } }
        internal virtual System.Windows.Forms.GroupBox GroupBox5 { get { return _GroupBox5; } set { _GroupBox5 = value; } }
        internal virtual System.Windows.Forms.GroupBox GroupBox2 { get { return _GroupBox2; } set { _GroupBox2 = value; } }
        internal virtual System.Windows.Forms.Label Label2 { get { return _Label2; } set { _Label2 = value; } }
        /// <summary>
        /// Picking an item sets mMain.intPeriod, ProgressBar1.Maximum and the reading interval
        /// together. The handler then disables the combo, so each new choice needs a press of
        /// Button6 first.
        /// </summary>
        internal virtual System.Windows.Forms.ComboBox ComboBox1
        {
            get { return _ComboBox1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_ComboBox1 != null)
                {
                    _ComboBox1.SelectedIndexChanged -= ComboBox1_SelectedIndexChanged;
                }
                _ComboBox1 = value;
                if (_ComboBox1 != null)
                {
                    _ComboBox1.SelectedIndexChanged += ComboBox1_SelectedIndexChanged;
                }
            }
        }
        /// <summary>
        /// Asks for confirmation, stops the reading timer, and deletes today's temp file on a
        /// worker thread. Because Join is called straight after Start, the UI waits for the delete
        /// to finish.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button9
        {
            get { return _Button9; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button9 != null)
                {
                    _Button9.Click -= Button9_Click;
                }
                _Button9 = value;
                if (_Button9 != null)
                {
                    _Button9.Click += Button9_Click;
                }
            }
        }
        /// <summary>
        /// Advances the progress bar once per tick while reading runs and resets it to 0 when
        /// reading stops. With intPeriod 5 the bar shows 1, 2, 3, 4, 5 and then 1 again.
        /// </summary>
        internal virtual System.Windows.Forms.Timer tmrProgress
        {
            get { return _tmrProgress; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_tmrProgress != null)
                {
                    _tmrProgress.Tick -= tmrProgress_Tick;
                }
                _tmrProgress = value;
                if (_tmrProgress != null)
                {
                    _tmrProgress.Tick += tmrProgress_Tick;
                }
            }
        }
        /// <summary>
        /// Its Maximum is set to intPeriod together with the reading interval, so the tick count
        /// and the bar stay in the same range.
        /// </summary>
        internal virtual System.Windows.Forms.ProgressBar ProgressBar1 { get { return _ProgressBar1; } set { _ProgressBar1 = value; } }
        /// <summary>
        /// Button2_Click_1 calls refresh. That clears the device list, sends a UDP search and
        /// rebuilds the table on a worker thread, but only once the root node exists.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button2
        {
            get { return _Button2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button2 != null)
                {
                    _Button2.Click -= Button2_Click_1;
                }
                _Button2 = value;
                if (_Button2 != null)
                {
                    _Button2.Click += Button2_Click_1;
                }
            }
        }
        /// <summary>
        /// Picking an item parses it as an integer into mMain.MaxLines and pushes that value to all
        /// four panels. The handler then disables the combo until Button10 reopens it.
        /// </summary>
        internal virtual System.Windows.Forms.ComboBox ComboBox2
        {
            get { return _ComboBox2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_ComboBox2 != null)
                {
                    _ComboBox2.SelectedIndexChanged -= ComboBox2_SelectedIndexChanged;
                }
                _ComboBox2 = value;
                if (_ComboBox2 != null)
                {
                    _ComboBox2.SelectedIndexChanged += ComboBox2_SelectedIndexChanged;
                }
            }
        }
        /// <summary>
        /// Unbinds the selected device. Any of MAC1 to MAC4 that equals its MAC goes back to the
        /// broadcast MAC, so a device bound to two panels is freed from both.
        /// </summary>
        internal virtual System.Windows.Forms.RadioButton RadioButton5
        {
            get { return _RadioButton5; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_RadioButton5 != null)
                {
                    _RadioButton5.MouseUp -= RadioButton5_MouseUp;
                }
                _RadioButton5 = value;
                if (_RadioButton5 != null)
                {
                    _RadioButton5.MouseUp += RadioButton5_MouseUp;
                }
            }
        }
        /// <summary>
        /// The wired handler is Button6_Click_1, which only enables and drops down ComboBox1. The
        /// period itself changes when an item is then picked.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button6
        {
            get { return _Button6; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button6 != null)
                {
                    _Button6.Click -= Button6_Click_1;
                }
                _Button6 = value;
                if (_Button6 != null)
                {
                    _Button6.Click += Button6_Click_1;
                }
            }
        }
        /// <summary>
        /// Re-enables ComboBox2 and drops its list open, the counterpart of Button6 for the line
        /// limit.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button10
        {
            get { return _Button10; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button10 != null)
                {
                    _Button10.Click -= Button10_Click;
                }
                _Button10 = value;
                if (_Button10 != null)
                {
                    _Button10.Click += Button10_Click;
                }
            }
        }
        internal virtual System.Windows.Forms.Label Label3 { get { return _Label3; } set { _Label3 = value; } }
        /// <summary>
        /// Shows the remembered export folder. Button8 fills it from the INI file, and Button11
        /// sets it to the newly chosen folder.
        /// </summary>
        internal virtual System.Windows.Forms.Label LblLastExportFolder { get { return _LblLastExportFolder; } set { _LblLastExportFolder = value; } }
        /// <summary>
        /// Lets the user choose the export folder ahead of time and writes it to the INI file under
        /// MainSettings/LastExportFolder, the same key Button8 reads.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button11
        {
            get { return _Button11; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button11 != null)
                {
                    _Button11.Click -= Button11_Click;
                }
                _Button11 = value;
                if (_Button11 != null)
                {
                    _Button11.Click += Button11_Click;
                }
            }
        }
        internal virtual System.Windows.Forms.Label LblFileSize { get { return _LblFileSize; } set { _LblFileSize = value; } }
        internal virtual System.Windows.Forms.Label Label4 { get { return _Label4; } set { _Label4 = value; } }
        /// <summary>
        /// Calls Close before ProjectData.EndApp, so the form's closing runs before the application
        /// is ended.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button5
        {
            get { return _Button5; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button5 != null)
                {
                    _Button5.Click -= Button5_Click;
                }
                _Button5 = value;
                if (_Button5 != null)
                {
                    _Button5.Click += Button5_Click;
                }
            }
        }
        /// <summary>
        /// Form1_Resize keeps this table 20 px narrower and 200 px shorter than the form; a 1000 ×
        /// 800 form gives 980 × 600. A form under 200 px high would give a negative height.
        /// </summary>
        internal virtual System.Windows.Forms.TableLayoutPanel TableLayoutPanel1 { get { return _TableLayoutPanel1; } set { _TableLayoutPanel1 = value; } }
        internal virtual System.Windows.Forms.Panel Panel11 { get { return _Panel11; } set { _Panel11 = value; } }
        internal virtual System.Windows.Forms.MenuStrip MenuStrip1 { get { return _MenuStrip1; } set { _MenuStrip1 = value; } }
        internal virtual System.Windows.Forms.Button Button1 { get { return _Button1; } set { _Button1 = value; } }
        /// <summary>
        /// One-shot timer started by ButPingUDP. Its first tick disables it and hands the same
        /// dicPing dictionary to all four panels, so each search reaches them once.
        /// </summary>
        internal virtual System.Windows.Forms.Timer Timer1
        {
            get { return _Timer1; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Timer1 != null)
                {
                    _Timer1.Tick -= Timer1_Tick;
                }
                _Timer1 = value;
                if (_Timer1 != null)
                {
                    _Timer1.Tick += Timer1_Tick;
                }
            }
        }
        internal virtual System.Windows.Forms.Button Button12
        {
            get { return _Button12; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button12 != null)
                {
                    _Button12.Click -= Button12_Click;
                }
                _Button12 = value;
                if (_Button12 != null)
                {
                    _Button12.Click += Button12_Click;
                }
            }
        }
        /// <summary>
        /// Status line. showInfo writes messages here, and choosing a network interface writes the
        /// chosen IP here.
        /// </summary>
        internal virtual System.Windows.Forms.Label Label5 { get { return _Label5; } set { _Label5 = value; } }
        internal virtual System.Windows.Forms.GroupBox GroupBox6 { get { return _GroupBox6; } set { _GroupBox6 = value; } }
        /// <summary>
        /// Choosing an interface stores its address from ListaAdresow at the same index, saves that
        /// index through modINI, and calls refresh. The next ButPingUDP then rebinds the UDP socket
        /// to that address before sending.
        /// </summary>
        internal virtual System.Windows.Forms.ComboBox cmbListNIC
        {
            get { return _cmbListNIC; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_cmbListNIC != null)
                {
                    _cmbListNIC.SelectedValueChanged -= cmbListNIC_SelectedValueChanged;
                }
                _cmbListNIC = value;
                if (_cmbListNIC != null)
                {
                    _cmbListNIC.SelectedValueChanged += cmbListNIC_SelectedValueChanged;
                }
            }
        }
        internal virtual System.Windows.Forms.Label Label6 { get { return _Label6; } set { _Label6 = value; } }
        /// <summary>
        /// Runs GlowneOkno only once. The tick does nothing until bolPierwszyEtap is true, and sets
        /// bolPierwszyEtapNieSprawdzaj before the call so that later ticks skip it.
        /// </summary>
        internal virtual System.Windows.Forms.Timer tmrAutostart
        {
            get { return _tmrAutostart; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_tmrAutostart != null)
                {
                    _tmrAutostart.Tick -= tmrAutostart_Tick;
                }
                _tmrAutostart = value;
                if (_tmrAutostart != null)
                {
                    _tmrAutostart.Tick += tmrAutostart_Tick;
                }
            }
        }
        /// <summary>
        /// One-shot timer: the tick disables it before calling btnOdczyty, so that call runs once
        /// per enable.
        /// </summary>
        internal virtual System.Windows.Forms.Timer Timer2
        {
            get { return _Timer2; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Timer2 != null)
                {
                    _Timer2.Tick -= Timer2_Tick;
                }
                _Timer2 = value;
                if (_Timer2 != null)
                {
                    _Timer2.Tick += Timer2_Tick;
                }
            }
        }
        /// <summary>
        /// The wired handler is Button13_Click_1, which opens the manual-address dialog and queries
        /// that IP over TCP. Button13_Click, which selects the root node, is a different method.
        /// </summary>
        internal virtual System.Windows.Forms.Button Button13
        {
            get { return _Button13; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Button13 != null)
                {
                    _Button13.Click -= Button13_Click_1;
                }
                _Button13 = value;
                if (_Button13 != null)
                {
                    _Button13.Click += Button13_Click_1;
                }
            }
        }
        /// <summary>
        /// One-shot timer: the tick enables btnStartStop and then disables itself.
        /// </summary>
        internal virtual System.Windows.Forms.Timer Timer3
        {
            get { return _Timer3; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_Timer3 != null)
                {
                    _Timer3.Tick -= Timer3_Tick;
                }
                _Timer3 = value;
                if (_Timer3 != null)
                {
                    _Timer3.Tick += Timer3_Tick;
                }
            }
        }
        /// <summary>
        /// UDP socket for search broadcasts. ButPingUDP sends the search message to udpRep from
        /// here and rebinds it to uzywajIP only after a new interface was chosen.
        /// </summary>
        internal virtual clsSckUDP sckUDP
        {
            get { return _sckUDP; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_sckUDP != null)
                {
                    _sckUDP.DataArrival -= sckUDP_DataArrival;
                    _sckUDP.SocketError -= sckUDP_SocketError;
                }
                _sckUDP = value;
                if (_sckUDP != null)
                {
                    _sckUDP.DataArrival += sckUDP_DataArrival;
                    _sckUDP.SocketError += sckUDP_SocketError;
                }
            }
        }
        /// <summary>
        /// TCP socket for talking to one device. On Connected it sends the message chosen by
        /// cmdState, then resets cmdState to S_NULL, so cmdState must hold the wanted command by
        /// the time Connected is raised. DataArrival reads "PW" replies either as a search answer,
        /// which adds a tree node, or as upload connection data.
        /// </summary>
        internal virtual clsSckTCP sckTCP
        {
            get { return _sckTCP; }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                if (_sckTCP != null)
                {
                    _sckTCP.Connected -= sckTCP_Connected;
                    _sckTCP.DataArrival -= sckTCP_DataArrival;
                    _sckTCP.SocketError -= sckTCP_SocketError;
                }
                _sckTCP = value;
                if (_sckTCP != null)
                {
                    _sckTCP.Connected += sckTCP_Connected;
                    _sckTCP.DataArrival += sckTCP_DataArrival;
                    _sckTCP.SocketError += sckTCP_SocketError;
                }
            }
        }
        /// <summary>
        /// No events are wired here. sckTCP_DataArrival connects this socket to the host and port
        /// taken from a "PW" upload reply and then sets isUploading.
        /// </summary>
        internal virtual clsSckTCP sckTcpUp { get { return _sckTcpUp; } set { _sckTcpUp = value; } }
    }
}
