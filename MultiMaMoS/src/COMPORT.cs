/*
 * Packs network and serial-port option values into compact bytes and holds name/data string pairs
 * for commands. Each settings class keeps small indices or flags set through its properties; its
 * calc method then masks each value to its field width and shifts it into place, so out-of-range
 * values are truncated rather than rejected.
 */
using System.IO.Ports;

namespace MultiMaMoS {
	public class clsNetOption {
		private byte _IpMode;
		private byte _Mode;
		private byte _Rd;
		private byte _Dd;
		private byte _Cp;
		private byte _Po;
		
		public clsNetOption() {
			_IpMode = 0;
			_Mode = 0;
			_Rd = 0;
			_Dd = 0;
			_Cp = 0;
			_Po = 0;
		}
		
		public byte IpMode {
			get {return _IpMode;}
			set {_IpMode = value;}
		}
		
		public byte ActMode {
			get {return _Mode;}
			set {_Mode = value;}
		}
		
		public byte isRemoteHostDomain {
			get {return _Rd;}
			set {_Rd = value;}
		}
		
		public byte isDdns {
			get {return _Dd;}
			set {_Dd = value;}
		}
		
		public byte isConnPwd {
			get {return _Cp;}
			set {_Cp = value;}
		}
		
		public byte isTelnet {
			get {return _Po;}
			set {_Po = value;}
		}
		
		public byte calcNetworkOption() {
			byte tmpOption;
			// Bits 0-1 hold IpMode, 2-3 ActMode, then one bit each for Rd, Dd, Cp and Po. For
			// example, IpMode 2, Mode 1 and Po 1 give 2 | 4 | 128 = 134.
			tmpOption = (byte)(((_IpMode&3) | ((_Mode&3)<<2)  | ((_Rd&1)<<4) | ((_Dd&1)<<5) | ((_Cp&1)<<6) | ((_Po&1)<<7)) & 0xFF);
			
			return tmpOption;
		}
	}
	
	public class ComSettings {
		private byte _baudIdx;
		private byte _datBitIdx; 
		private byte _parityIdx; 
		private byte _stopBitIdx; 
		private byte _flowIdx;
		
		public ComSettings() {
			_baudIdx = 0;
			_datBitIdx = 0; 
			_parityIdx = 0; 
			_stopBitIdx = 0; 
			_flowIdx = 0;
		}
		
		public byte BaudIndex {
			get {return _baudIdx;}
			set {_baudIdx = value;}
		}
		
		public byte DataBitIndex {
			get {return _datBitIdx;}
			set {_datBitIdx = value;}
		}
		
		public byte ParityIndex {
			get {return _parityIdx;}
			set {_parityIdx = value;}
		}
		
		public byte StopBitIndex {
			get {return _stopBitIdx;}
			set {_stopBitIdx = value;}
		}
		
		public byte FlowIndex {
			get {return _flowIdx;}
			set {_flowIdx = value;}
		}
		
		public byte[] CalcComBytes() {
			byte[] buf = new byte[2];
			
			// Baud uses the low nibble, so an index above 15 loses its high bits. For example,
			// baud 5, data 3 and parity 2 give 0x05 | 0x30 | 0x80 = 0xB5.
			buf[0] = (byte)(_baudIdx & 0x0f | ((_datBitIdx&0x03)<<4) | ((_parityIdx&0x03)<<6));
			// Only the low four bits are used, so the upper nibble of this byte is always zero.
			buf[1] = (byte)((_stopBitIdx&0x03) | ((_flowIdx&0x03)<<2) );
			
			return buf;
		}
	}
	
	public class COMMAND
	{
		private string _name;
		private string _data;
		
		public COMMAND()
		{
			_name = "";
			_data = "";
		}
		
		public string name {
			get {return _name;} 
			set {_name = value;}
		}
		
		public string data {
			get {return _data;}	
			set {_data = value;}
		}
	}
}
