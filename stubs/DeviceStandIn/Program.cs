// Stand-in for the gas-analyser devices the recorder talks to. It is not the devices' firmware:
// it was written from the program's own code (Form1 discovery and parsingMsg, the UserC panel's
// decoding of registers and CPU pages) and the wire formats fixed for this project, and answers
// only what that code sends, on loopback addresses.
//
//   dotnet run --project stubs/DeviceStandIn -- [--discovery 127.0.0.1] [--devices 3]
//
// Device i (0-based) sits on 127.0.0.(11+i) with MAC 02:00:00:00:00:(0x11+i). Each one serves
// the TCP search on <ip>:50001, Modbus TCP on <ip>:502 and the CPU page service on <ip>:5000;
// one UDP socket on <discovery>:50001 answers the UDP search and ping for all of them.
using System.Net;
using System.Net.Sockets;
using System.Text;

string discovery = "127.0.0.1";
int count = 3;
for (int i = 0; i < args.Length - 1; i++)
{
    if (args[i] == "--discovery") discovery = args[i + 1];
    if (args[i] == "--devices") count = int.Parse(args[i + 1]);
}

var devices = Enumerable.Range(0, count).Select(i => new Device(i)).ToList();
foreach (var d in devices)
{
    Console.WriteLine($"{d.Ip}  MAC {d.MacText}  model {d.Model}  firmware {d.Firmware}");
    Listen(d.Ip, 50001, d.ServeSearch);
    Listen(d.Ip, 502, d.ServeModbus);
    Listen(d.Ip, 5000, d.ServeCpu);
}

var udp = new UdpClient(new IPEndPoint(IPAddress.Parse(discovery), 50001));
Console.WriteLine($"UDP search on {discovery}:50001");
while (true)
{
    var r = await udp.ReceiveAsync();
    foreach (var d in devices)
    {
        var reply = d.Answer(r.Buffer, out string what);
        if (reply == null) continue;
        await udp.SendAsync(reply, reply.Length, r.RemoteEndPoint);
        Console.WriteLine($"{d.Ip} UDP {what} from {r.RemoteEndPoint}");
    }
}

static void Listen(IPAddress ip, int port, Func<NetworkStream, Task> serve)
{
    var listener = new TcpListener(ip, port);
    listener.Start();
    _ = Task.Run(async () =>
    {
        while (true)
        {
            var client = await listener.AcceptTcpClientAsync();
            _ = Task.Run(async () =>
            {
                using (client)
                {
                    try { await serve(client.GetStream()); }
                    catch (Exception e) when (e is IOException || e is SocketException) { }
                }
            });
        }
    });
}

class Device
{
    // Channels 1-8 and 9: name code, sub-code (gas for codes 9-11), unit code, decimals, then the
    // raw reading as base + amplitude * sine + step. Codes as the panel's DecodeName/DecodeUnitDP
    // read them: O2 %, CH4 % (LEL), CO ppm, H2S ppm, CO2 %, Tamb °C, Pabs hPa, NH3 ppm, Q0 l/h.
    static readonly (byte Name, byte Sub, byte Unit, byte Dp, double Base, double Amp, double Step)[] Channels =
    {
        (0, 0, 1, 1, 209, 2, 1),
        (2, 0, 1, 1, 100, 80, 3),
        (3, 0, 0, 0, 20, 15, 1),
        (8, 0, 0, 1, 25, 20, 1),
        (1, 0, 1, 2, 45, 10, 1),
        (17, 0, 2, 1, 220, 15, 1),
        (15, 0, 6, 0, 1013, 3, 1),
        (9, 15, 0, 0, 8, 5, 1),
        (19, 0, 17, 0, 60, 5, 1),
    };
    // Connection names, six characters each, read by the panel when its Firmware is above 0.
    const string QNames = "Flow  Q2    Q3    Q4    Q5    Q6    Q7    Q8    ";
    static readonly DateTime Start = DateTime.Now;

    public readonly IPAddress Ip;
    public readonly byte[] Mac;
    public readonly string MacText, Model, Version;
    public readonly byte Firmware;
    readonly int index;
    readonly ushort[] holding = new ushort[16];
    readonly bool[] relays = new bool[2];
    int reads;
    // Pages 6/8: relay lower (Hi2lo) and upper (Lo2Hi) level in thousandths of the span, low byte
    // first; 7/9: byte 2 is the mode (85 window, else threshold with hysteresis); 81/85: span of
    // U1/U2 in offset binary (raw + 32768); 96: name codes of the U1 (byte 1) and U2 (byte 3)
    // sources. Relay 1 follows U1's source (CH4, 12.0/15.0 %), relay 2 U2's (CO, 50/100 ppm).
    readonly Dictionary<byte, byte[]> pages = new()
    {
        [6] = new byte[] { 120, 0, 150, 0 },
        [7] = new byte[] { 0, 0, 0, 0 },
        [8] = new byte[] { 100, 0, 200, 0 },
        [9] = new byte[] { 0, 0, 0, 0 },
        [81] = new byte[] { 0x00, 0x80, 0xE8, 0x83 },
        [85] = new byte[] { 0x00, 0x80, 0xF4, 0x81 },
        [96] = new byte[] { 2, 0, 3, 0 },
    };

    public Device(int i)
    {
        index = i;
        Ip = IPAddress.Parse($"127.0.0.{11 + i}");
        Mac = new byte[] { 0x02, 0, 0, 0, 0, (byte)(0x11 + i) };
        MacText = string.Join(":", Mac.Select(b => b.ToString("X2")));
        Model = $"StandIn-GA{i + 1}";
        // The third device is an older one: firmware 0, so the panel reads 84 registers only.
        Firmware = (byte)(i == 2 ? 0 : 2);
        Version = i == 2 ? "1.0" : "2.0";
    }

    // Search (SR) or ping (PG) addressed to FF x6 or this MAC; any password is accepted.
    public byte[] Answer(IList<byte> req, out string what)
    {
        what = null;
        if (req.Count < 10 || req[0] != 'M' || req[1] != 'A') return null;
        var mac = req.Skip(2).Take(6).ToArray();
        if (!mac.All(b => b == 0xFF) && !mac.SequenceEqual(Mac)) return null;
        var lines = Encoding.ASCII.GetString(req.Skip(10).ToArray()).Split("\r\n");
        string text = $"PW\r\nMC{MacText}\r\nLI{Ip}\r\n";
        if (lines.Contains("SR"))
        {
            what = "search";
            text += $"SM255.0.0.0\r\nGW127.0.0.1\r\nMN{Model}\r\nVR{Version}\r\nSPpass\r\n";
        }
        else if (lines.Contains("PG")) what = "ping";
        else return null;
        return new byte[] { (byte)'M', (byte)'A' }.Concat(Mac).Concat(new byte[] { 13, 10 })
            .Concat(Encoding.ASCII.GetBytes(text)).ToArray();
    }

    public async Task ServeSearch(NetworkStream s)
    {
        var buf = new List<byte>();
        var chunk = new byte[1024];
        int n;
        while ((n = await s.ReadAsync(chunk)) > 0)
        {
            buf.AddRange(chunk.Take(n));
            var reply = Answer(buf, out string what);
            if (reply == null) continue;
            buf.Clear();
            await s.WriteAsync(reply);
            Console.WriteLine($"{Ip} TCP {what}");
        }
    }

    int[] Readings()
    {
        double t = (DateTime.Now - Start).TotalSeconds;
        return Channels.Select((c, k) => (int)Math.Max(0, Math.Round(c.Base + c.Amp *
            Math.Sin(2 * Math.PI * t / 300 + index * 1.3 + k * 0.7) + c.Step * (reads % 4)))).ToArray();
    }

    // 120 input registers in the panel's byte layout (byte 2r is the high byte of register r).
    ushort[] InputRegisters()
    {
        var v = Readings();
        reads++;
        var ir = new ushort[120];
        for (int k = 0; k < 16; k++)
        {
            int r = (k < 8 ? 0 : 60) + k % 8;
            bool used = k < Channels.Length;
            ir[r] = used ? (ushort)v[k] : (ushort)32768;
            ir[r + 8] = used ? (ushort)(Channels[k].Name << 8 | Channels[k].Sub) : (ushort)(12 << 8);
            ir[r + 16] = used ? (ushort)(Channels[k].Unit << 8 | Channels[k].Dp) : (ushort)(15 << 8);
        }
        ir[41] = 0;                      // byte 83: status 0, normal
        ir[59] = (ushort)(Firmware << 8); // byte 118: firmware
        for (int j = 0; j < 24; j++)
            ir[84 + j] = (ushort)(QNames[2 * j] << 8 | QNames[2 * j + 1]);
        return ir;
    }

    // Discrete inputs 0 and 1 are relays 1 and 2, switched by the levels in the CPU pages.
    bool[] Inputs()
    {
        var v = Readings();
        for (int j = 0; j < 2; j++)
        {
            byte[] lv = pages[(byte)(j == 0 ? 6 : 8)], mode = pages[(byte)(j == 0 ? 7 : 9)], span = pages[(byte)(j == 0 ? 81 : 85)];
            int ch = Array.FindIndex(Channels, c => c.Name == pages[96][2 * j]);
            if (ch < 0) { relays[j] = false; continue; }
            double min = span[0] + span[1] * 256 - 32768, max = span[2] + span[3] * 256 - 32768;
            double lo = min + (max - min) * (lv[0] + lv[1] * 256) / 1000, hi = min + (max - min) * (lv[2] + lv[3] * 256) / 1000;
            if (mode[1] == 85) relays[j] = v[ch] >= lo && v[ch] <= hi;
            else if (v[ch] >= hi) relays[j] = true;
            else if (v[ch] <= lo) relays[j] = false;
        }
        var di = new bool[100];
        di[0] = relays[0];
        di[1] = relays[1];
        return di;
    }

    public async Task ServeModbus(NetworkStream s)
    {
        var head = new byte[7];
        while (true)
        {
            await s.ReadExactlyAsync(head);
            var pdu = new byte[(head[4] << 8 | head[5]) - 1];
            await s.ReadExactlyAsync(pdu);
            byte fc = pdu[0];
            int adr = pdu[1] << 8 | pdu[2], n = pdu[3] << 8 | pdu[4];
            byte[] reply;
            string log;
            lock (pages)
            {
                log = $"Modbus fc {fc} address {adr} count/value {n}";
                if (fc == 1 || fc == 2)
                {
                    var bits = fc == 2 ? Inputs() : new bool[100];
                    reply = adr + n > bits.Length ? null : new byte[2 + (n + 7) / 8];
                    if (reply != null)
                    {
                        reply[0] = fc;
                        reply[1] = (byte)(reply.Length - 2);
                        for (int k = 0; k < n; k++)
                            if (bits[adr + k]) reply[2 + k / 8] |= (byte)(1 << (k % 8));
                    }
                }
                else if (fc == 3 || fc == 4)
                {
                    var regs = fc == 4 ? InputRegisters() : holding;
                    reply = adr + n > regs.Length ? null : new byte[2 + 2 * n];
                    if (reply != null)
                    {
                        reply[0] = fc;
                        reply[1] = (byte)(2 * n);
                        for (int k = 0; k < n; k++)
                        {
                            reply[2 + 2 * k] = (byte)(regs[adr + k] >> 8);
                            reply[3 + 2 * k] = (byte)regs[adr + k];
                        }
                    }
                }
                else if (fc == 6)
                {
                    reply = adr >= holding.Length ? null : pdu[..5];
                    if (reply != null) holding[adr] = (ushort)n;
                }
                else reply = new byte[] { (byte)(fc | 0x80), 1 };
            }
            reply ??= new byte[] { (byte)(fc | 0x80), 2 };
            var frame = new byte[7 + reply.Length];
            Array.Copy(head, frame, 4);
            frame[4] = (byte)((reply.Length + 1) >> 8);
            frame[5] = (byte)(reply.Length + 1);
            frame[6] = head[6];
            reply.CopyTo(frame, 7);
            await s.WriteAsync(frame);
            Console.WriteLine($"{Ip} {log}{((reply[0] & 0x80) != 0 ? $" -> exception {reply[1]}" : "")}");
        }
    }

    public async Task ServeCpu(NetworkStream s)
    {
        var req = new byte[7];
        while (true)
        {
            await s.ReadExactlyAsync(req);
            byte cmd = req[0], page = req[2];
            if (cmd != 17 && cmd != 19 && cmd != 25)
            {
                Console.WriteLine($"{Ip} CPU command {cmd} ignored");
                continue;
            }
            // Status (25) is four zero bytes; pages the panel never uses read as zeros.
            var data = new byte[4];
            lock (pages)
            {
                if (cmd != 25 && !pages.TryGetValue(page, out data)) pages[page] = data = new byte[4];
                if (cmd == 19) Array.Copy(req, 3, data, 0, 4);
                data = (byte[])data.Clone();
            }
            await s.WriteAsync(new byte[] { cmd, page }.Concat(data).ToArray());
            Console.WriteLine($"{Ip} CPU {(cmd == 25 ? "status" : cmd == 17 ? "read" : "write")} page {page}: {string.Join(" ", data)}");
        }
    }
}
