/*
 * Appends binary measurement records from a log file to an existing Excel workbook through
 * ClosedXML, spreading them over four worksheets. PobierzPomiary reads fixed 70-byte records one
 * after another, sends them to the sheets in turn and writes one row per record. The Decode
 * helpers turn packed 16-bit words into gas names, units, values scaled by their decimal places,
 * relay states and status text. The workbook is saved only after the whole log has been read.
 * Naglowek writes a merged label and value header row, and FormatWyniku and UstalFormat build
 * number format strings for scaled values.
 */
using ClosedXML.Excel;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.IO;

namespace MultiMaMoS
{
    internal static class modExportXLSX
    {
        public static bool ExportXlsxEnabled = false;
        public static bool bolTabela = false;

        /// <summary>
        /// Writes one header row: the label goes in the merged range A:D and the value in the
        /// merged range E:F, which is shown bold and green. NrLinii is the row number as text and
        /// is joined straight into the A1-style addresses.
        /// </summary>
        private static void Naglowek(IXLWorksheet ws_, string NrLinii, string Tekst)
        {
            string addr = "A" + NrLinii + ":D" + NrLinii;
            ws_.Range(addr).Merge();
            ws_.Range(addr).Style.Font.FontSize = 10;
            ws_.Range(addr).Style.Font.Bold = true;
            ws_.Range(addr).Style.Alignment.SetVertical(XLAlignmentVerticalValues.Bottom);
            ws_.Range(addr).Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Left);

            addr = "E" + NrLinii + ":F" + NrLinii;
            ws_.Range(addr).Merge();
            ws_.Range(addr).Style.Font.FontSize = 10;
            ws_.Range(addr).Style.Font.Bold = true;
            ws_.Range(addr).Style.Alignment.SetVertical(XLAlignmentVerticalValues.Bottom);
            ws_.Range(addr).Style.Alignment.SetHorizontal(XLAlignmentHorizontalValues.Left);
            ws_.Range(addr).Style.Font.FontColor = XLColor.Green;

            // The text is split into label and value only when it has exactly one ';'. For
            // example, "Device;abc" puts "Device" in A and "abc" in E as text. With no ';', or
            // with more than one, only the first part goes to column A and E stays empty.
            var czesci = Tekst.Split(';');
            if (czesci.Length == 2)
            {
                // Strings.Replace with start 1 and count -1 removes every double quote, not just
                // the first.
                ws_.Cell("A" + NrLinii).Value = Strings.Replace(czesci[0], "\"", "", 1, -1, CompareMethod.Binary);
                var wartosc = czesci[1];
                // The value may carry HTML entities; they are decoded before the date parse so
                // that a date string like "2020-01-01&nbsp;12:00" still parses.
                wartosc = wartosc.Replace("&nbsp;", " ");
                wartosc = wartosc.Replace("&amp;", "&");
                wartosc = wartosc.Replace("\"", "");

                DateTime analiza;
                // Text that parses as a date is stored as a real DateTime cell with a date format,
                // so Excel can sort and calculate on it.
                if (DateTime.TryParse(wartosc, out analiza))
                {
                    ws_.Cell("E" + NrLinii).Value = analiza;
                    ws_.Cell("E" + NrLinii).SetDataType(XLDataType.DateTime);
                    ws_.Cell("E" + NrLinii).Style.NumberFormat.Format = "yyyy-mm-dd hh:mm.ss;@";
                }
                else
                {
                    // This branch writes the raw second part with only its quotes removed, so the
                    // entity decoding above is not carried into a text value.
                    ws_.Cell("E" + NrLinii).Value = Strings.Replace(czesci[1], "\"", "", 1, -1, CompareMethod.Binary);
                    ws_.Cell("E" + NrLinii).Style.NumberFormat.Format = "@";
                }
            }
            else
            {
                ws_.Cell("A" + NrLinii).Value = Strings.Replace(czesci[0], "\"", "", 1, -1, CompareMethod.Binary);
            }
        }

        /// <summary>
        /// Reads every record in the binary log plikin and appends it as a row to the workbook
        /// plik, which must already contain sheets named "MaMoS #1" to "MaMoS #4". The file is read
        /// to its end. A trailing fragment shorter than a record makes a read throw before Save, so
        /// none of the new rows are kept.
        /// </summary>
        public static void PobierzPomiary(string plikin, string plik)
        {
            // Each using declaration closes its file when the method ends, also after a throw, so a
            // partial record or a failed cell write does not leave the log locked.
            using XLWorkbook skoroszyt = new XLWorkbook(plik);
            IXLWorksheet arkusz = skoroszyt.Worksheet("MaMoS #1");
            // The start row is taken from column 1 of the first sheet only and is then used on all
            // four sheets. This relies on that column already holding at least one used cell.
            int wierszStart = ((IXLRangeBase)arkusz.Column(1)).LastCellUsed().Address.RowNumber + 1;

            using FileStream strumien = new FileStream(plikin, FileMode.Open, FileAccess.Read);
            using BinaryReader czytnik = new BinaryReader(strumien);
            czytnik.BaseStream.Seek(0L, SeekOrigin.Begin);
            byte nrArkusza = 0;

            // A "---" marker goes in column 1 at the start row of each sheet. Each new block of
            // rows is therefore set apart from earlier imports, and that row later receives the
            // channel names and units.
            skoroszyt.Worksheet("MaMos #1").Cell(wierszStart, 1).Value = "---";
            skoroszyt.Worksheet("MaMos #2").Cell(wierszStart, 1).Value = "---";
            skoroszyt.Worksheet("MaMos #3").Cell(wierszStart, 1).Value = "---";
            skoroszyt.Worksheet("MaMos #4").Cell(wierszStart, 1).Value = "---";

            // Indexed 1 to 4 by sheet number, so element 0 stays unused. Each flag records whether
            // that sheet's start row has already received its names and units.
            bool[] naglowkiZapisane = new bool[5];
            while (strumien.Position < strumien.Length)
            {
                // The read order defines the record layout: an 8-byte double, 4 single bytes, then
                // 29 little-endian ushorts, 70 bytes in all. Changing the order or the type of any
                // read shifts every field after it.
                SetWynikow wynik = default(SetWynikow);
                wynik.DataCzas = czytnik.ReadDouble();
                wynik.IpOctet1 = czytnik.ReadByte();
                wynik.IpOctet2 = czytnik.ReadByte();
                wynik.IpOctet3 = czytnik.ReadByte();
                wynik.IpOctet4 = czytnik.ReadByte();
                wynik.MAC1 = czytnik.ReadUInt16();
                wynik.MAC2 = czytnik.ReadUInt16();
                wynik.MAC3 = czytnik.ReadUInt16();
                wynik.MAC4 = czytnik.ReadUInt16();
                wynik.MAC5 = czytnik.ReadUInt16();
                wynik.MAC6 = czytnik.ReadUInt16();
                wynik.Name1 = czytnik.ReadUInt16();
                wynik.Name2 = czytnik.ReadUInt16();
                wynik.Name3 = czytnik.ReadUInt16();
                wynik.Name4 = czytnik.ReadUInt16();
                wynik.Valu1 = czytnik.ReadUInt16();
                wynik.Valu2 = czytnik.ReadUInt16();
                wynik.Valu3 = czytnik.ReadUInt16();
                wynik.Valu4 = czytnik.ReadUInt16();
                wynik.UnitDp1 = czytnik.ReadUInt16();
                wynik.UnitDp2 = czytnik.ReadUInt16();
                wynik.UnitDp3 = czytnik.ReadUInt16();
                wynik.UnitDp4 = czytnik.ReadUInt16();
                wynik.Satat = czytnik.ReadUInt16();
                wynik.FlagWord01 = czytnik.ReadUInt16();
                wynik.FlagWord02 = czytnik.ReadUInt16();
                wynik.FlagWord03 = czytnik.ReadUInt16();
                wynik.FlagWord04 = czytnik.ReadUInt16();
                wynik.FlagWord05 = czytnik.ReadUInt16();
                wynik.FlagWord06 = czytnik.ReadUInt16();
                wynik.FlagWord07 = czytnik.ReadUInt16();
                wynik.FlagWord08 = czytnik.ReadUInt16();
                wynik.FlagWord09 = czytnik.ReadUInt16();
                wynik.FlagWord10 = czytnik.ReadUInt16();

                // Sheets are used in turn 1, 2, 3, 4, 1, …, so record 5 lands on sheet 1 again.
                // This assumes the log interleaves the four sources in that order.
                nrArkusza = (byte)(nrArkusza + 1);
                if (nrArkusza > 4)
                    nrArkusza = 1;

                arkusz = skoroszyt.Worksheet("MaMoS #" + Conversions.ToString(nrArkusza));
                // Each sheet finds its own next free row, so the sheets can have different
                // lengths. Sheets that started no longer than the first one begin writing just
                // below their "---" marker.
                int wiersz = ((IXLRangeBase)arkusz.Column(1)).LastCellUsed().Address.RowNumber + 1;
                // DataCzas is an OLE Automation date, a day count with the time of day as the
                // fraction, so FromOADate turns it back into a DateTime.
                arkusz.Cell(wiersz, 1).SetValue<DateTime>(DateTime.FromOADate(wynik.DataCzas));

                // A record whose first IP octet is 0 gets only its timestamp. Its row still counts
                // toward the sheet rotation.
                if (wynik.IpOctet1 != 0)
                {
                    // Each Name word carries the channel code in its high byte and a sub-code in
                    // its low byte. For example, 0x0A0E gives code 10 and sub-code 14, which
                    // DecodeName turns into "H2".
                    arkusz.Cell(wiersz, 2).SetValue<string>(DecodeName((byte)(wynik.Name1 / 256), (byte)(wynik.Name1 % 256)));
                    // 32768 marks a missing reading and is shown as "---". Otherwise the low byte
                    // of UnitDp is the number of decimal places: Valu1 2095 with UnitDp1 0x0202
                    // gives 20.95, and the high byte 2 gives the unit "°C".
                    arkusz.Cell(wiersz, 3).SetValue<object>(wynik.Valu1 == 32768 ? (object)"---" : UwzglednijDP(wynik.Valu1, wynik.UnitDp1 % 256));
                    arkusz.Cell(wiersz, 4).SetValue<string>(DecodeUnitDP((byte)(wynik.UnitDp1 / 256)));

                    arkusz.Cell(wiersz, 5).SetValue<string>(DecodeName((byte)(wynik.Name2 / 256), (byte)(wynik.Name2 % 256)));
                    arkusz.Cell(wiersz, 6).SetValue<object>(wynik.Valu2 == 32768 ? (object)"---" : UwzglednijDP(wynik.Valu2, wynik.UnitDp2 % 256));
                    arkusz.Cell(wiersz, 7).SetValue<string>(DecodeUnitDP((byte)(wynik.UnitDp2 / 256)));

                    arkusz.Cell(wiersz, 8).SetValue<string>(DecodeName((byte)(wynik.Name3 / 256), (byte)(wynik.Name3 % 256)));
                    arkusz.Cell(wiersz, 9).SetValue<object>(wynik.Valu3 == 32768 ? (object)"---" : UwzglednijDP(wynik.Valu3, wynik.UnitDp3 % 256));
                    arkusz.Cell(wiersz, 10).SetValue<string>(DecodeUnitDP((byte)(wynik.UnitDp3 / 256)));

                    arkusz.Cell(wiersz, 11).SetValue<string>(DecodeName((byte)(wynik.Name4 / 256), (byte)(wynik.Name4 % 256)));
                    arkusz.Cell(wiersz, 12).SetValue<object>(wynik.Valu4 == 32768 ? (object)"---" : UwzglednijDP(wynik.Valu4, wynik.UnitDp4 % 256));
                    arkusz.Cell(wiersz, 13).SetValue<string>(DecodeUnitDP((byte)(wynik.UnitDp4 / 256)));

                    // Only the high byte of the status word is used, both for the localized text
                    // and for the numeric code in the next column.
                    arkusz.Cell(wiersz, 14).SetValue<string>(DecodeMamosStatus(wynik.Satat / 256));
                    arkusz.Cell(wiersz, 15).Value = DecodeMamosStatusDig(wynik.Satat / 256);

                    arkusz.Cell(wiersz, 16).SetValue<string>(Conversions.ToString(wynik.IpOctet1) + "." + Conversions.ToString(wynik.IpOctet2) + "." + Conversions.ToString(wynik.IpOctet3) + "." + Conversions.ToString(wynik.IpOctet4));
                    // Conversion.Hex prints each word without leading zeros, so a word of 0x000A
                    // appears as "A" rather than "000A".
                    arkusz.Cell(wiersz, 17).SetValue<string>(Conversion.Hex(wynik.MAC1) + ":" + Conversion.Hex(wynik.MAC2) + ":" + Conversion.Hex(wynik.MAC3) + ":" + Conversion.Hex(wynik.MAC4) + ":" + Conversion.Hex(wynik.MAC5) + ":" + Conversion.Hex(wynik.MAC6));

                    // The high byte of FlagWord01 holds relay states in its lowest three bits,
                    // written to columns 18 to 20.
                    byte przekazniki = (byte)(wynik.FlagWord01 / 256);
                    // The short's little-endian bytes put the relay byte first, so bit 0 is its
                    // least significant bit. For example, 5 (binary 101) gives On, Off, On.
                    BitArray bity = new BitArray(BitConverter.GetBytes((short)przekazniki));
                    arkusz.Cell(wiersz, 18).SetValue<object>(bity[0] ? "On" : "Off");
                    arkusz.Cell(wiersz, 19).SetValue<object>(bity[1] ? "On" : "Off");
                    arkusz.Cell(wiersz, 20).SetValue<object>(bity[2] ? "On" : "Off");

                    // The low byte of FlagWord01 is a sequence number, and 255 is written as -1.
                    int sekwencja = wynik.FlagWord01 % 256;
                    arkusz.Cell(wiersz, 21).SetValue<object>(sekwencja == 255 ? -1 : sekwencja);

                    arkusz.Cell(wiersz, 3).SetValue<object>(wynik.Valu1 == 32768 ? (object)"---" : UwzglednijDP(wynik.Valu1, wynik.UnitDp1 % 256));

                    // Only the first decoded record on each sheet copies its names into columns 2,
                    // 5, 8 and 11 and its units into columns 4, 7, 10 and 13 of the start row.
                    // This labels the block once per import.
                    if (!naglowkiZapisane[nrArkusza])
                    {
                        naglowkiZapisane[nrArkusza] = true;
                        for (int kanal = 1; kanal <= 4; kanal++)
                        {
                            arkusz.Cell(wierszStart, kanal * 3 - 1).Value = arkusz.Cell(wiersz, kanal * 3 - 1).Value;
                            arkusz.Cell(wierszStart, kanal * 3 + 1).Value = arkusz.Cell(wiersz, kanal * 3 + 1).Value;
                        }
                    }
                }
            }

            czytnik.Close();
            strumien.Close();
            // Save writes back to the path the workbook was opened from.
            skoroszyt.Save();
            skoroszyt.Dispose();
        }

        /// <summary>
        /// Shifts the decimal point left by DP places: 1234 with DP 3 gives 1.234.
        /// </summary>
        private static double UwzglednijDP(double Value, double DP)
        {
            return Value / Math.Pow(10, DP);
        }

        /// <summary>
        /// Formats a raw reading as text, returning "---" for the 32768 missing-value mark.
        /// </summary>
        private static string FormatWyniku(int Val, int DP)
        {
            if (Val == 32768)
                return "---";

            // With DP 0 or below, the format is "#0" and the value prints with no decimal places.
            // A positive DP adds zeros after the decimal point.
            double wartosc = Val / Math.Pow(10, DP);
            string format = "#0";
            if (DP > 0)
            {
                format = "#0.";
                for (int i = 0; i <= DP; i++)
                    format += "0";
            }
            return Strings.Format(wartosc, format);
        }

        /// <summary>
        /// Maps the unit code taken from the high byte of a UnitDp word. Codes above 18 give "???".
        /// </summary>
        private static string DecodeUnitDP(byte Nr)
        {
            switch (Nr)
            {
                case 0: return "ppm";
                case 1: return "%";
                case 2: return "°C";
                case 3: return "°F";
                case 4: return "mg/m3";
                case 5: return "g/GJ";
                case 6: return "hPa";
                case 7: return "Pa";
                case 8: return "mmH2O";
                case 9: return "inH2O";
                case 10: return "m/s";
                case 11: return "mV";
                case 12: return "V";
                case 13: return "mA";
                case 14: return "A";
                case 15: return "_";
                case 16: return "g/m3";
                case 17: return "l/h";
                case 18: return "??";
                default: return "???";
            }
        }

        /// <summary>
        /// Nr is the channel code from the high byte of a Name word and NrBis is its low byte.
        /// NrBis is used only for the codes that name a gas through DecodeNameXYZ.
        /// </summary>
        private static string DecodeName(byte Nr, byte NrBis)
        {
            // Codes 65 and above are folded back by 64, so 65 reads as 1, "CO2". A code of exactly
            // 64 is not folded and falls to the default.
            byte kod = Nr;
            if (kod > 64)
                kod = (byte)(kod - 64);

            switch (kod)
            {
                case 0: return "O2";
                case 1: return "CO2";
                case 2: return "CH4";
                case 3: return "CO";
                case 4: return "NO";
                case 5: return "NO2";
                case 6: return "NOX";
                case 7: return "SO2";
                case 8: return "H2S";
                case 9:
                case 10:
                // Codes 9 to 11 leave the gas name to the sub-code, as do their " mg" variants (34
                // to 36) and " rel" variants (58 to 60).
                case 11: return DecodeNameXYZ(NrBis);
                case 12:
                case 13: return "not used";
                case 14: return "Pflow";
                case 15: return "Pabs";
                case 16: return "Pdiff";
                case 17: return "Tamb";
                case 18: return "Tgas";
                case 19:
                case 20:
                case 21:
                case 22:
                case 23:
                case 24:
                case 25:
                // Codes 19 to 26 become Q0 to Q7.
                case 26: return DecodeNameQ(kod);
                case 27: return "CH4 mg";
                case 28: return "CO mg";
                case 29: return "NO mg";
                case 30: return "NO2 mg";
                case 31: return "NOX mg";
                case 32: return "SO2 mg";
                case 33: return "H2S mg";
                case 34:
                case 35:
                case 36: return DecodeNameXYZ(NrBis) + " mg";
                case 37:
                case 38: return "not used";
                case 39: return "UI0";
                case 40: return "UI1";
                case 41: return "UI2";
                case 42: return "UI3";
                case 43: return "UI4";
                case 44: return "UI5";
                case 45: return "UI6";
                case 46: return "UI7";
                case 47:
                case 48:
                case 49: return "not used";
                case 50: return "SPIres";
                case 51: return "CH4 rel";
                case 52: return "CO rel";
                case 53: return "NO rel";
                case 54: return "NO2 rel";
                case 55: return "NOX rel";
                case 56: return "SO2 rel";
                case 57: return "H2S rel";
                case 58:
                case 59:
                case 60: return DecodeNameXYZ(NrBis) + " rel";
                case 61:
                case 62: return "not used";
                case 63: return "Pmed";
                default: return "---???---";
            }
        }

        /// <summary>
        /// Numbers Q channels from code 19, so 19 gives "Q0" and 26 gives "Q7".
        /// </summary>
        private static string DecodeNameQ(int Nr)
        {
            return "Q" + Conversions.ToString(Nr - 19);
        }

        /// <summary>
        /// Maps the low-byte sub-code to a gas name. Unknown sub-codes give "---???---".
        /// </summary>
        private static string DecodeNameXYZ(int Nr)
        {
            switch (Nr)
            {
                case 14: return "H2";
                case 15: return "NH3";
                case 16: return "Cl2";
                case 17: return "HCl";
                case 32: return "N2O";
                case 34: return "CHF3";
                case 43: return "VOC";
                case 44: return "H2 (TCD)";
                case 52: return "He (TCD)";
                case 58: return "C4H8 (VOC)";
                default: return "---???---";
            }
        }

        /// <summary>
        /// Looks up the status text in mMain.arrLang, so the wording follows the loaded language
        /// table. Status codes above 9 all map to the "strStatus10" entry.
        /// </summary>
        private static string DecodeMamosStatus(int Nr)
        {
            switch (Nr)
            {
                case 0: return Conversions.ToString(mMain.arrLang["strStatus01"]);
                case 1: return Conversions.ToString(mMain.arrLang["strStatus02"]);
                case 2: return Conversions.ToString(mMain.arrLang["strStatus03"]);
                case 3: return Conversions.ToString(mMain.arrLang["strStatus04"]);
                case 4: return Conversions.ToString(mMain.arrLang["strStatus05"]);
                case 5: return Conversions.ToString(mMain.arrLang["strStatus06"]);
                case 6: return Conversions.ToString(mMain.arrLang["strStatus07"]);
                case 7: return Conversions.ToString(mMain.arrLang["strStatus08"]);
                case 8: return Conversions.ToString(mMain.arrLang["strStatus09"]);
                case 9: return Conversions.ToString(mMain.arrLang["strStatus21"]);
                default: return Conversions.ToString(mMain.arrLang["strStatus10"]);
            }
        }

        /// <summary>
        /// Numeric form of the status code written next to its text. Codes 3 to 6 give 0, code 8
        /// gives 1.5, and unknown codes give -1.
        /// </summary>
        private static double DecodeMamosStatusDig(int Nr)
        {
            switch (Nr)
            {
                case 0: return 0d;
                case 1: return 1d;
                case 2: return 2d;
                case 3:
                case 4:
                case 5:
                case 6: return 0d;
                case 7: return 1d;
                case 8: return 1.5;
                default: return -1d;
            }
        }

        /// <summary>
        /// Builds a number format with dp zeros after the decimal point, for example "######0.00"
        /// for dp 2.
        /// </summary>
        private static string UstalFormat(int dp)
        {
            string format;
            // A dp below 1, equal to 255 or equal to 7 falls back to a whole-number format.
            if (dp < 1 || dp == 255 || dp == 7)
            {
                format = "######0";
            }
            else
            {
                format = "######0.";
                for (int i = 1; i <= dp; i++)
                    format += "0";
            }
            return format;
        }

        /// <summary>
        /// Holds one decoded log record. The fields are filled in the same order as the reads in
        /// PobierzPomiary, and each packed word is split into high and low bytes there.
        /// </summary>
        private struct SetWynikow
        {
            public double DataCzas;
            public byte IpOctet1;
            public byte IpOctet2;
            public byte IpOctet3;
            public byte IpOctet4;
            public ushort MAC1;
            public ushort MAC2;
            public ushort MAC3;
            public ushort MAC4;
            public ushort MAC5;
            public ushort MAC6;
            public ushort Name1;
            public ushort Name2;
            public ushort Name3;
            public ushort Name4;
            public ushort Valu1;
            public ushort Valu2;
            public ushort Valu3;
            public ushort Valu4;
            public ushort UnitDp1;
            public ushort UnitDp2;
            public ushort UnitDp3;
            public ushort UnitDp4;
            public ushort Satat;
            public ushort FlagWord01;
            public ushort FlagWord02;
            public ushort FlagWord03;
            public ushort FlagWord04;
            public ushort FlagWord05;
            public ushort FlagWord06;
            public ushort FlagWord07;
            public ushort FlagWord08;
            public ushort FlagWord09;
            public ushort FlagWord10;
        }
    }
}
