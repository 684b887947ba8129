/*
 * Holds the main form's fields, constructor and dispose logic. The constructor subscribes the
 * form's load, close, resize and maximized-bounds events and builds a menu item whose caption
 * comes from the language table. It then gives the measurement, addressing, direct-connection,
 * template, socket, upload and command-state fields their starting values, and calls
 * InitializeComponent last. Dispose releases the designer's component container and then always
 * runs the base disposal.
 */
using UserC;
using System;

using System.Collections.Generic;

using System.Windows.Forms;
using System.Diagnostics;
using System.Threading;
using System.Net.NetworkInformation;
using System.Net;
using System.Net.Sockets;
using System.ComponentModel;

namespace MultiMaMoS
{
    [global::Microsoft.VisualBasic.CompilerServices.DesignerGenerated]
    public partial class Form1 : System.Windows.Forms.Form
    {
        // Required by the Windows Form Designer
        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.SaveFileDialog _SaveFileDialog1;
        private UserC.UserControl1 _UserControl11;
        private UserC.UserControl1 _UserControl12;
        private UserC.UserControl1 _UserControl14;
        private UserC.UserControl1 _UserControl13;
        private System.Windows.Forms.TreeView _tv;
        private System.Windows.Forms.Button _btnStartStop;
        private System.Windows.Forms.Timer _tmrOdczyty;
        private System.Windows.Forms.Button _Button4;
        private System.Windows.Forms.Button _Button3;
        private System.Windows.Forms.Label _Label1;
        private System.Windows.Forms.ImageList _MyImages;
        private System.Windows.Forms.GroupBox _GroupBox1;
        private System.Windows.Forms.RadioButton _RadioButton4;
        private System.Windows.Forms.RadioButton _RadioButton3;
        private System.Windows.Forms.RadioButton _RadioButton2;
        private System.Windows.Forms.RadioButton _RadioButton1;
        private System.Windows.Forms.Panel _Panel1;
        private System.Windows.Forms.Panel _Panel2;
        private System.Windows.Forms.Panel _Panel9;
        private System.Windows.Forms.Panel _Panel10;
        private System.Windows.Forms.Panel _Panel7;
        private System.Windows.Forms.Panel _Panel8;
        private System.Windows.Forms.Panel _Panel5;
        private System.Windows.Forms.Panel _Panel6;
        private System.Windows.Forms.Panel _Panel3;
        private System.Windows.Forms.Panel _Panel4;
        private System.Windows.Forms.Timer _tmrRefresh;
        private System.Windows.Forms.Button _Button7;
        private System.Windows.Forms.OpenFileDialog _OpenFileDialog1;
        private System.Windows.Forms.Button _Button8;
        private System.Windows.Forms.FolderBrowserDialog _FolderBrowserDialog1;
        private System.Windows.Forms.GroupBox _GroupBox3;
        private System.Windows.Forms.GroupBox _GroupBox4;
        private System.Windows.Forms.GroupBox _GroupBox5;
        private System.Windows.Forms.GroupBox _GroupBox2;
        private System.Windows.Forms.Label _Label2;
        private System.Windows.Forms.ComboBox _ComboBox1;
        private System.Windows.Forms.Button _Button9;
        private System.Windows.Forms.Timer _tmrProgress;
        private System.Windows.Forms.ProgressBar _ProgressBar1;
        private System.Windows.Forms.Button _Button2;
        private System.Windows.Forms.ComboBox _ComboBox2;
        private System.Windows.Forms.RadioButton _RadioButton5;
        private System.Windows.Forms.Button _Button6;
        private System.Windows.Forms.Button _Button10;
        private System.Windows.Forms.Label _Label3;
        private System.Windows.Forms.Label _LblLastExportFolder;
        private System.Windows.Forms.Button _Button11;
        private System.Windows.Forms.Label _LblFileSize;
        private System.Windows.Forms.Label _Label4;
        private System.Windows.Forms.Button _Button5;
        private System.Windows.Forms.TableLayoutPanel _TableLayoutPanel1;
        private System.Windows.Forms.Panel _Panel11;
        private System.Windows.Forms.MenuStrip _MenuStrip1;
        private System.Windows.Forms.Button _Button1;
        private System.Windows.Forms.Timer _Timer1;
        private System.Windows.Forms.Button _Button12;
        private System.Windows.Forms.Label _Label5;
        private System.Windows.Forms.GroupBox _GroupBox6;
        private System.Windows.Forms.ComboBox _cmbListNIC;
        private System.Windows.Forms.Label _Label6;
        private System.Windows.Forms.Timer _tmrAutostart;
        private System.Windows.Forms.Timer _Timer2;
        private System.Windows.Forms.Button _Button13;
        private System.Windows.Forms.Timer _Timer3;

        /// <summary>
        /// Starts false, so the form begins with this background-painting flag off.
        /// </summary>
        private bool mbDoPaintBackground = false;

        /// <summary>
        /// The delegate takes its single argument as object. Any caller must pass the file name
        /// boxed, and the handler must cast it back.
        /// </summary>
        private delegate void ZdAutoEventHandler(object fname);
        private ZdAutoEventHandler ZdAutoEvent;
		private System.Windows.Forms.ToolStripMenuItem mnuJezyki;
        private string strOstatniaInfo;
        private bool bolBylaZmianaBindAdresu;
        private long NrPomiaru;
        private List<IPAddress> ListaAdresow;
        private IPAddress uzywajIP;
        private bool bolAutoStart;
        private bool bolPierwszyEtap;
        private bool bolPierwszyEtapNieSprawdzaj;
        private bool bolDrugiEtap;
        private bool bolDrugiEtapNieSprawdzaj;
        internal string directIP;
        internal int directPort;
        internal bool isSchOk;
        internal string SchPwd;
        private int WybranyWiersz;
        private int WybranaKolumna;
        /// <summary>
        /// Readonly, so the template path can only be assigned in the constructor and stays fixed
        /// for the form's lifetime.
        /// </summary>
        private readonly string TempFile;
        private DateTime PunktTime;
        private int intProgressTick;

        public Form1()
        {
			// These handlers are attached before InitializeComponent runs, so a Resize raised
			// while the designer code sizes the form already reaches Form1_Resize.
			Load += new System.EventHandler(Form1_Load);
			Closed += new System.EventHandler(Form1_Closed);
			Closing += new System.ComponentModel.CancelEventHandler(Form1_Closing);
			Resize += new System.EventHandler(Form1_Resize);
			MaximizedBoundsChanged += new System.EventHandler(Form1_MaximizedBoundsChanged);

            // The menu item is created here in code, not in the designer. Its caption is looked up
            // by the key "mMenuStr_028" in the language table and converted with the Visual Basic
            // string conversion.
            mnuJezyki = new ToolStripMenuItem();
            mnuJezyki.Text = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(mMain.arrLang["mMenuStr_028"]);
            mnuJezyki.Name = "mnuItem1";

            // The measurement counter starts at zero, and the address list starts empty rather
            // than null, so code that adds or enumerates addresses needs no null check.
            NrPomiaru = 0L;
            ListaAdresow = new List<IPAddress>();

            bolAutoStart = false;

            // Direct-connection settings start blank: an empty IP, port 0, the check flag false
            // and an empty password.
            directIP = "";
            directPort = 0;
            isSchOk = false;
            SchPwd = "";
            // This is an absolute path under the application folder. For example, a startup path
            // of C:\App gives C:\App\Resources\Template.xlsx.
            TempFile = Application.StartupPath + "\\Resources\\Template.xlsx";
            // Taken once at construction, so it records when the form was created.
            PunktTime = Microsoft.VisualBasic.DateAndTime.Now;
            intProgressTick = 0;
            // Three socket helpers are created: one UDP and two separate TCP instances, so the two
            // TCP roles never share one object.
            sckUDP = new clsSckUDP();
            sckTCP = new clsSckTCP();
            sckTcpUp = new clsSckTCP();
            // bPort and uPort are readonly and get their two port numbers only here, one apart.
            bPort = 50001;
            uPort = 50002;
            Sec = new clsSEC();
            // Upload tracking starts idle: both upload flags are false and both byte counters
            // (fLen and rxLen) are zero.
            isUploadCmd = false;
            isUploading = false;
            fLen = 0L;
            rxLen = 0L;
            // The command state starts at S_NULL, which is 0.
            cmdState = S_NULL;
            // Called after every field above has its starting value, so any handler that fires
            // during designer setup sees initialized state.
            InitializeComponent();
        }

        // Form overrides dispose to clean up the component list.
        [System.Diagnostics.DebuggerNonUserCode()]
        protected override void Dispose(bool disposing) {
            // components stays null when the designer created nothing that needs it, so the check
            // avoids calling Dispose on null. It only runs when disposing is true, meaning a call
            // from Dispose() and not from the finalizer.
            try {
                if (disposing && components != null) {
                    components.Dispose();
                }
            }
            finally {
                // Placed in finally so the base form still disposes its handle and controls even
                // if disposing the container throws.
                base.Dispose(disposing);
            }
        }

        private System.Windows.Forms.TreeNode WybranaGalaz;
        private string PowinnaNazwaPliku;
        private System.Windows.Forms.TreeNode rNode;
        /// <summary>
        /// Four result objects, each paired with a matching "tym" field of the same type further
        /// down.
        /// </summary>
        private ClsWynikiBin WynikiBM1;
        private ClsWynikiBin WynikiBM2;
        private ClsWynikiBin WynikiBM3;
        private ClsWynikiBin WynikiBM4;
        private ClsWynikiBin WynikiBM1tym;
        private ClsWynikiBin WynikiBM2tym;
        private ClsWynikiBin WynikiBM3tym;
        private ClsWynikiBin WynikiBM4tym;
        /// <summary>
        /// Flags of the same bolPrzyszlyNowe family: one unnumbered and four numbered from 1 to 4.
        /// </summary>
        private bool bolPrzyszlyNowe;
        private bool bolPrzyszlyNowe1;
        private bool bolPrzyszlyNowe2;
        private bool bolPrzyszlyNowe3;
        private bool bolPrzyszlyNowe4;
        private clsSckUDP _sckUDP;
        private clsSckTCP _sckTCP;
        private clsSckTCP _sckTcpUp;
        /// <summary>
        /// Readonly port fields, assigned only in the constructor.
        /// </summary>
        private readonly int bPort;
        private readonly int uPort;
        /// <summary>
        /// Two endpoints with no value set in this code; they stay null until assigned elsewhere in
        /// the class.
        /// </summary>
        private IPEndPoint udpRep;
        private IPEndPoint tcpRep;
        private clsSEC Sec;
        private byte[] bSetMsg;
        private bool isUploadCmd;
        private bool isUploading;
        private long fLen;
        private long rxLen;
        /// <summary>
        /// Six distinct constants, 0 to 5. They are named states for cmdState, which starts at
        /// S_NULL.
        /// </summary>
        private const short S_NULL = 0;
        private const short S_SEARCH = 1;
        private const short S_SET = 2;
        private const short S_RESET = 3;
        private const short S_UPLOAD = 4;
        private const short S_FACTORY = 5;
        /// <summary>
        /// Declared as short to match the type of the S_ constants, so they can be assigned to it
        /// without a cast.
        /// </summary>
        private short cmdState;

    }
}
