/*
 * Stores and reads string values in a text file of [section] headers and name=value lines, both
 * methods defaulting to the same path. WriteIni loads the whole file into one string, finds the
 * section and name with case-insensitive searches, splices in the new line and rewrites the file;
 * ReadIni scans line by line for the first match. Square brackets in values are stored as |KP| and
 * |KK| and restored on read, so every "[" in the file belongs to a header, which both methods use
 * to find where a section ends.
 */
namespace MultiMaMoS 
{
    using Microsoft.VisualBasic;
    using Microsoft.VisualBasic.CompilerServices;
    using System;
    using System.IO;

    [StandardModule]
    sealed class modINI 
    {

        public static int NetworkInterfaceIndex;

        /// <summary>
        /// Returns a boxed true after rewriting the file, or a boxed false if any step throws;
        /// names match case-insensitively but new lines use the caller's case.
        /// </summary>
        public static object WriteIni(string PutKey, string PutVariable, string PutValue, string INIpath = "c:\\mPhoton\\PhotINI.ini")
        {
                StreamWriter oStreamWriter = null;
                FileStream oFileStream = null;
                try
                {
                    if (Strings.InStr(PutValue, "[", CompareMethod.Binary) > 0)
                        PutValue = Strings.Replace(PutValue, "[", "|KP|", 1, -1, CompareMethod.Binary);
                    if (Strings.InStr(PutValue, "]", CompareMethod.Binary) > 0)
                        PutValue = Strings.Replace(PutValue, "]", "|KK|", 1, -1, CompareMethod.Binary);
                    // The header pattern includes the surrounding line breaks so only a whole
                    // header line matches, and the \n before the name makes a variable match only
                    // at a line start.
                    string sKey = "\r\n[" + Strings.LCase(PutKey) + "]\r";
                    int iKeyLen = Strings.Len(sKey);
                    string sVariable = "\n" + Strings.LCase(PutVariable) + "=";
                    if (!File.Exists(INIpath))
                    {
                        oFileStream = new FileStream(INIpath, FileMode.Create);
                        oStreamWriter = new StreamWriter(oFileStream);
                        oStreamWriter.WriteLine(INIpath);

                        if (oStreamWriter != null)
                        {
                            oStreamWriter.Flush();
                            oStreamWriter.Close();
                            oStreamWriter = null;
                        }
                        if (oFileStream != null)
                        {
                            oFileStream.Close();
                            oFileStream = null;
                        }
                    }
                    string iniBuffer;
                    using (StreamReader sr = new StreamReader(INIpath))
                        iniBuffer = sr.ReadToEnd();
                    // The "\r\n" prefix lets a header on the first line match, and the trailing
                    // "[]" puts a "[" after the last section, so the next-header search always
                    // finds an end.
                    iniBuffer = "\r\n" + iniBuffer + "[]";
                    string compareBuffer = Strings.LCase(iniBuffer);
                    int keyPos = Strings.InStr(compareBuffer, sKey, CompareMethod.Binary);
                    if (keyPos == 0)
                    {
                        iniBuffer = Strings.Left(iniBuffer, Strings.Len(iniBuffer) - 2);
                        iniBuffer = iniBuffer + "\r\n\r\n[" + PutKey + "]\r\n" + PutVariable + "=" + PutValue;
                    }
                    else
                    {
                        int nextKeyPos = Strings.InStr(keyPos + iKeyLen, compareBuffer, "[", CompareMethod.Binary);
                        int varPos = Strings.InStr(keyPos, compareBuffer, sVariable, CompareMethod.Binary);
                        // varPos is 0 when the name is absent, which is below keyPos, and a match
                        // past nextKeyPos belongs to a later section; either way the line goes
                        // right after the header: for "\r\n[a]\r\nx=1", keyPos 1 and iKeyLen 6
                        // make Left(…, 7) end with the header's \n.
                        if ((varPos > nextKeyPos | varPos < keyPos))
                        {
                            iniBuffer = Strings.Left(iniBuffer, Strings.Len(iniBuffer) - 2);
                            iniBuffer = Strings.Left(iniBuffer, keyPos + iKeyLen) + PutVariable + "=" + PutValue + "\r\n" + Strings.Mid(iniBuffer, keyPos + iKeyLen + 1);
                        }
                        else
                        {
                            iniBuffer = Strings.Left(iniBuffer, Strings.Len(iniBuffer) - 2);
                            // Left keeps the \n before the name and Mid keeps the \r ending the
                            // old value: with "\r\n[a]\r\nx=1\r\n", varPos 7 and valueEnd 11 give
                            // "\r\n[a]\r\nx=5\r\n" when writing 5.
                            int valueEnd = Strings.InStr(varPos, iniBuffer, "\r", CompareMethod.Binary);
                            iniBuffer = Strings.Left(iniBuffer, varPos) + PutVariable + "=" + PutValue + Strings.Mid(iniBuffer, valueEnd);
                        }
                    }
                    // Removes the "\r" of the "\r\n" prefix added to iniBuffer above.
                    iniBuffer = Strings.Mid(iniBuffer, 2);
                    while (Strings.InStr(iniBuffer, "\r\n\r\n\r\n", CompareMethod.Binary) != 0)
                        iniBuffer = Strings.Replace(iniBuffer, "\r\n\r\n\r\n", "\r\n\r\n", 1, -1, CompareMethod.Binary);
                    // Binary comparison treats every character whose code is at or below that of
                    // \r, including \n and tab, as trailing whitespace, so the file ends with its
                    // last value plus the one line break WriteLine adds.
                    while (!(Operators.CompareString(Strings.Right(iniBuffer, 1), "\r", false) > 0))
                        iniBuffer = Strings.Left(iniBuffer, Strings.Len(iniBuffer) - 1);
                    // The same trim at the start removes the \n left from the prefix and any
                    // leading blank lines.
                    while (!(Operators.CompareString(Strings.Left(iniBuffer, 1), "\r", false) > 0))
                        iniBuffer = Strings.Mid(iniBuffer, 2);
                    oFileStream = new FileStream(INIpath, FileMode.Create);
                    oStreamWriter = new StreamWriter(oFileStream);
                    oStreamWriter.WriteLine(iniBuffer);

                    if (oStreamWriter != null)
                    {
                        oStreamWriter.Flush();
                        oStreamWriter.Close();
                        oStreamWriter = null;
                    }
                    if (oFileStream != null)
                    {
                        oFileStream.Close();
                        oFileStream = null;
                    }
                    return true;
                }
                catch (Exception)
                {
                    // A failed write still releases the file, so later calls can open it again;
                    // releasing may fail the same way and is then not reported twice.
                    try { oFileStream?.Dispose(); } catch (Exception) { }
                    return false;
                }
        }

        /// <summary>
        /// Returns DefVal when the file is missing or the name is not found in the section; a name
        /// present with an empty value returns an empty string, since the match returns before the
        /// default check.
        /// </summary>
        public static string ReadIni(string KEY, string Variable, string INIpath = "c:\\mPhoton\\PhotINI.ini", string DefVal = "0")
        {
            bool inSection = false;
                string localReadIni = "";
                KEY = "[" + Strings.LCase(KEY) + "]";
                Variable = Strings.LCase(Variable);
                if (!File.Exists(INIpath))
                    localReadIni = DefVal;
                else
                {
                    StreamReader oStreamReader = new StreamReader(INIpath);
                    if (oStreamReader != null)
                    {
                        while (!oStreamReader.EndOfStream)
                        {
                            // Trimming lets indented lines match, but spaces around "=" stay, so
                            // "x = 1" is not found for x.
                            string iniLine = oStreamReader.ReadLine().Trim();
                            string compLine = Strings.LCase(iniLine);
                            // A header line first closes the current section and then reopens it
                            // only if it equals KEY.
                            if (Strings.InStr(compLine, "[", CompareMethod.Binary) != 0)
                                inSection = false;
                            if (compLine == KEY)
                                inSection = true;
                            if ((Strings.InStr(compLine, "[", CompareMethod.Binary) == 0 & inSection))
                            {
                                // The name must start the line, so "xy=" never matches x; for x,
                                // "X=a|KP|1|KK|" gives "a[1]", unescaped from the original-case
                                // line.
                                if (Strings.InStr(compLine, Variable + "=", Microsoft.VisualBasic.CompareMethod.Binary) == 1)
                                {
                                    localReadIni = Strings.Mid(iniLine, 1 + Strings.Len(Variable + "="));
                                    if (Strings.InStr(localReadIni, "|KP|", CompareMethod.Binary) > 0)
                                        localReadIni = Strings.Replace(localReadIni, "|KP|", "[", 1, -1, CompareMethod.Binary);
                                    if (Strings.InStr(localReadIni, "|KK|", CompareMethod.Binary) > 0)
                                        localReadIni = Strings.Replace(localReadIni, "|KK|", "]", 1, -1, CompareMethod.Binary);
                                    oStreamReader.Close();
                                    oStreamReader = null;
                                    return localReadIni;
                                }
                            }
                        }
                        if (string.IsNullOrEmpty(localReadIni))
                            localReadIni = DefVal;
                        oStreamReader.Close();
                        oStreamReader = null;
                    }
                }

            return localReadIni;
        }
    }
}
