using System;
using System.Text;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace MultiMaMoS
{
    /// <summary>
    /// One device's status as parsingMsg fills it, one two-letter field per COMMAND, and the
    /// discovery messages sent to devices. Public, because the panels read MC.data and LI.data
    /// late-bound.
    /// </summary>
    public class clsSEC
    {
        public COMMAND MC = new COMMAND();
        public COMMAND VR = new COMMAND();
        public COMMAND MN = new COMMAND();
        public COMMAND ST = new COMMAND();
        public COMMAND IM = new COMMAND();
        public COMMAND OP = new COMMAND();
        public COMMAND DD = new COMMAND();
        public COMMAND CP = new COMMAND();
        public COMMAND PO = new COMMAND();
        public COMMAND DG = new COMMAND();
        public COMMAND KA = new COMMAND();
        public COMMAND KI = new COMMAND();
        public COMMAND KE = new COMMAND();
        public COMMAND RI = new COMMAND();
        public COMMAND LI = new COMMAND();
        public COMMAND SM = new COMMAND();
        public COMMAND GW = new COMMAND();
        public COMMAND DS = new COMMAND();
        public COMMAND PI = new COMMAND();
        public COMMAND PP = new COMMAND();
        public COMMAND DP = new COMMAND();
        public COMMAND DI = new COMMAND();
        public COMMAND DW = new COMMAND();
        public COMMAND DH = new COMMAND();
        public COMMAND LP = new COMMAND();
        public COMMAND RP = new COMMAND();
        public COMMAND RH = new COMMAND();
        public COMMAND BR = new COMMAND();
        public COMMAND DB = new COMMAND();
        public COMMAND PR = new COMMAND();
        public COMMAND SB = new COMMAND();
        public COMMAND FL = new COMMAND();
        public COMMAND IT = new COMMAND();
        public COMMAND PT = new COMMAND();
        public COMMAND PS = new COMMAND();
        public COMMAND PD = new COMMAND();
        public COMMAND TE = new COMMAND();
        public COMMAND SS = new COMMAND();
        public COMMAND NP = new COMMAND();
        public COMMAND SP = new COMMAND();
        public COMMAND LG = new COMMAND();
        public COMMAND ER = new COMMAND();
        public COMMAND UN = new COMMAND();

        /// <summary>
        /// Prefix FF x6 (every device), then "PW" + pwd, then SR for a full search or PG for a
        /// ping, each line ended by CRLF.
        /// </summary>
        public byte[] SeachMsgBytes(string pwd, bool isPing)
        {
            return Wiadomosc("", "PW" + pwd + "\r\n" + (isPing ? "PG" : "SR") + "\r\n");
        }

        /// <summary>
        /// Prefix for the device's MAC, then "PW" + pwd and "UP" + the upload length.
        /// </summary>
        public byte[] UploadMsg(string mac, string pwd, int len)
        {
            return Wiadomosc(mac, "PW" + pwd + "\r\n" + "UP" + Conversions.ToString(len) + "\r\n");
        }

        /// <summary>
        /// 'M', 'A', six MAC bytes (FF x6 unless mac splits into six hex parts), CR, LF, then cmd
        /// as ASCII; the same prefix Form1.prefix_MA builds.
        /// </summary>
        private byte[] Wiadomosc(string mac, string cmd)
        {
            byte[] bCmd = Encoding.ASCII.GetBytes(cmd);
            var tmp = new byte[10 + bCmd.Length];
            tmp[0] = (byte)'M';
            tmp[1] = (byte)'A';
            var splMac = Strings.Split(mac, ":");
            for (int i = 0; i <= 5; i++)
                tmp[2 + i] = splMac.Length == 6 ? Conversions.ToByte("&H" + splMac[i]) : (byte)0xFF;
            tmp[8] = (byte)'\r';
            tmp[9] = (byte)'\n';
            Array.ConstrainedCopy(bCmd, 0, tmp, 10, bCmd.Length);
            return tmp;
        }
    }
}
