namespace MultiMaMoS
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using System.Text;

    /// <summary>
    /// The language files are plain "key=value" lines in Lang\&lt;language&gt;.lng beside the
    /// program; the file name is the language's name as the menu and the INI show it.
    /// </summary>
    static class clsLang
    {
        public static List<string> lstJezyki = new List<string>();

        /// <summary>
        /// Loads mMain.strJezyk into a new mMain.arrLang; bolZapamietaj is true when the user has
        /// just chosen the language, which is then remembered in the INI.
        /// </summary>
        public static void Language_LoadActive(bool bolZapamietaj)
        {
            var tabela = new Hashtable();
            foreach (string linia in File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Lang", mMain.strJezyk + ".lng"), Encoding.UTF8))
            {
                int poz = linia.IndexOf('=');
                if (poz > 0)
                    tabela[linia.Substring(0, poz).Trim()] = linia.Substring(poz + 1);
            }
            mMain.arrLang = tabela;
            if (bolZapamietaj)
                modINI.WriteIni("MainSettings", "Language", mMain.strJezyk, mMain.StrPlikIni);
        }

        public static void Language_ReadAvailable()
        {
            lstJezyki.Clear();
            foreach (string plik in Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Lang"), "*.lng"))
                lstJezyki.Add(Path.GetFileNameWithoutExtension(plik));
            lstJezyki.Sort();
        }
    }
}
