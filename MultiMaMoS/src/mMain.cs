/*
 * Starts the program and holds its shared settings as static fields that the forms read and write.
 * Main builds every path under the documents folder first, because mStructureDataCheck and the INI
 * reads depend on them. It then creates the folders and an empty INI file, reads the settings,
 * loads the language and finally runs Form1. The readings log path takes today's date once at
 * start-up, so it does not move on by itself when the day changes.
 */
namespace MultiMaMoS
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.Windows.Forms;

    [StandardModule]
    sealed class mMain
    {
        /// <summary>
        /// Language strings keyed by name, for example "strStatus01"; they are filled by clsLang
        /// before Form1 is created.
        /// </summary>
        public static Hashtable arrLang;
        public static string StrPlikIni;
        public static string StrPubDok;
        public static string strXLSXFolder;
        public static string strXLSXTymFolder;
        public static string StrXLSXplik;
        public static string LastExportFolder;
        public static string strJezyk;

        // "FF:FF:FF:FF:FF:FF" marks a panel with no device assigned.
        public static string MAC1 = "FF:FF:FF:FF:FF:FF";
        public static string MAC2 = "FF:FF:FF:FF:FF:FF";
        public static string MAC3 = "FF:FF:FF:FF:FF:FF";
        public static string MAC4 = "FF:FF:FF:FF:FF:FF";

        /// <summary>
        /// Panel names read from the INI; they default to "M1" to "M4".
        /// </summary>
        public static string strNazMod1;
        public static string strNazMod2;
        public static string strNazMod3;
        public static string strNazMod4;

        // Colour names, turned into colours with Color.FromName.
        public static string strKolMod1;
        public static string strKolMod2;
        public static string strKolMod3;
        public static string strKolMod4;

        // Seconds between readings.
        public static int intPeriod = 10;
        /// <summary>
        /// Read from the INI with a default of 50.
        /// </summary>
        public static int MaxLines = 50;
        public static Dictionary<string, string> dicPing = new Dictionary<string, string>();

        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);

            // Mono has no public documents folder, so the user's own documents are used there.
            StrPubDok = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments);
            if (string.IsNullOrEmpty(StrPubDok))
                StrPubDok = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments);
            // With the documents folder D and the product name MultiMaMoS, this gives
            // D\MultiMaMoS\XLSX, and the next line gives D\MultiMaMoS\TempXLSX.
            strXLSXFolder = StrPubDok + "\\" + Application.ProductName + "\\XLSX";
            strXLSXTymFolder = StrPubDok + "\\" + Application.ProductName + "\\TempXLSX";
            // The log file is named after today's date, for example 2026-01-02.awf, and that name
            // is fixed for the whole run.
            StrXLSXplik = strXLSXTymFolder + "\\" + Strings.Format(DateAndTime.Now.Date, "yyyy-MM-dd") + ".awf";
            StrPlikIni = StrPubDok + "\\" + Application.ProductName + "\\MultiMaMoS.ini";

            // Must run before subReadSettings, so that the INI file and its folder exist before
            // anything reads them.
            mStructureDataCheck();
            subReadSettings();
            // Form1's constructor reads arrLang, so the language is loaded before it.
            clsLang.Language_LoadActive(false);
            Application.Run(new Form1());
        }

        public static void mStructureDataCheck()
        {
            // CreateDirectory does nothing for a folder that already exists, so repeated starts
            // are harmless.
            Directory.CreateDirectory(StrPubDok + "\\" + Application.ProductName);
            Directory.CreateDirectory(strXLSXFolder);
            Directory.CreateDirectory(strXLSXTymFolder);
            // The handle from File.Create is closed at once, so that the later ReadIni and
            // WriteIni calls can open the file themselves.
            if (!File.Exists(StrPlikIni))
                File.Create(StrPlikIni).Close();
        }

        /// <summary>
        /// Every key falls back to its default when the INI lacks it or holds an empty value,
        /// because ReadIni returns DefVal in both cases. A non-numeric value for intPeriod,
        /// MaxLines or NetworkInterfaceIndex makes Conversions.ToInteger throw, and start-up stops.
        /// </summary>
        public static void subReadSettings()
        {
            MAC1 = modINI.ReadIni("MainSettings", "MAC1", StrPlikIni, "FF:FF:FF:FF:FF:FF");
            MAC2 = modINI.ReadIni("MainSettings", "MAC2", StrPlikIni, "FF:FF:FF:FF:FF:FF");
            MAC3 = modINI.ReadIni("MainSettings", "MAC3", StrPlikIni, "FF:FF:FF:FF:FF:FF");
            MAC4 = modINI.ReadIni("MainSettings", "MAC4", StrPlikIni, "FF:FF:FF:FF:FF:FF");

            strNazMod1 = modINI.ReadIni("MainSettings", "strNazMod1", StrPlikIni, "M1");
            strNazMod2 = modINI.ReadIni("MainSettings", "strNazMod2", StrPlikIni, "M2");
            strNazMod3 = modINI.ReadIni("MainSettings", "strNazMod3", StrPlikIni, "M3");
            strNazMod4 = modINI.ReadIni("MainSettings", "strNazMod4", StrPlikIni, "M4");

            strKolMod1 = modINI.ReadIni("MainSettings", "strKolMod1", StrPlikIni, "Gray");
            strKolMod2 = modINI.ReadIni("MainSettings", "strKolMod2", StrPlikIni, "Gray");
            strKolMod3 = modINI.ReadIni("MainSettings", "strKolMod3", StrPlikIni, "Gray");
            strKolMod4 = modINI.ReadIni("MainSettings", "strKolMod4", StrPlikIni, "Gray");

            intPeriod = Conversions.ToInteger(modINI.ReadIni("MainSettings", "intPeriod", StrPlikIni, "10"));
            MaxLines = Conversions.ToInteger(modINI.ReadIni("MainSettings", "MaxLines", StrPlikIni, "50"));
            modINI.NetworkInterfaceIndex = Conversions.ToInteger(modINI.ReadIni("MainSettings", "NetworkInterfaceIndex", StrPlikIni, "0"));
            // The default is the product folder with a trailing backslash.
            LastExportFolder = modINI.ReadIni("MainSettings", "LastExportFolder", StrPlikIni, StrPubDok + "\\" + Application.ProductName + "\\");
            strJezyk = modINI.ReadIni("MainSettings", "Language", StrPlikIni, "English");
        }
    }
}
