/*
 * Drives Form1's device discovery through reflection, with real loopback sockets playing the
 * devices. Each test builds a form with NowaForma and sets private fields so the form's search
 * goes to a local UDP or TCP socket. That socket answers in the byte layout that Odpowiedz builds.
 * Pompuj then pumps the message loop until the form's asynchronous work ends, and the test checks
 * the tree nodes, mMain's static ping dictionary and the INI-backed state. The fields must be set
 * before refresh or a click handler runs, because those methods read them when they start.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Windows.Forms;
using Xunit;

namespace MultiMaMoS.Tests
{
    /// <summary>Device discovery: search messages, UDP ping and search, manual TCP addresses.</summary>
    public class SearchTests
    {
        /// <summary>
        /// mMain is looked up by name, so its static fields are reached through Priv with the Type
        /// itself as the target.
        /// </summary>
        static readonly Type MMain = typeof(Form1).Assembly.GetType("MultiMaMoS.mMain");

        /// <summary>A Form1 with its handle, the tree root, a temp INI and an almost empty language table.</summary>
        static Form1 NowaForma(string ini)
        {
            // The sockets raise their events through the current synchronization context (see
            // SocketsReportOnCreatingThread), so installing the WinForms one makes their callbacks
            // run on the test thread whenever Pompuj calls DoEvents.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            var plik = Path.GetTempFileName();
            File.WriteAllText(plik, ini);
            // Set before the form is built, so INI lookups during the test, such as a device's
            // name and last-used value, come from this temporary file.
            Priv.Set(MMain, "StrPlikIni", plik);
            // Only the two texts these tests assert on are present: a device with no INI name
            // shows the Unknown text, and a tooltip begins with the Used text.
            Priv.Set(MMain, "arrLang", new Hashtable { { "strMain_005", "Unknown" }, { "strMain_002", "Used" } });
            var f = new Form1();
            // Reading Handle creates the window handle without showing the form.
            var h = f.Handle;
            // tvAddRootNode returns the new root, which is kept in rNode so that the tests can
            // read the device nodes added under it.
            Priv.Set(f, "rNode", Priv.Call(f, "tvAddRootNode", Priv.Get(f, "tv"), "Devices found:"));
            return f;
        }

        /// <summary>
        /// Pumps messages until koniec returns true or 15 seconds pass; a timeout returns silently,
        /// so callers assert the condition again afterwards.
        /// </summary>
        static void Pompuj(Func<bool> koniec)
        {
            var start = DateTime.Now;
            while (!koniec() && (DateTime.Now - start).TotalSeconds < 15)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
        }

        /// <summary>A device reply: prefix with its MAC, "PW", then MC and LI, and for a full search SP and the rest.</summary>
        static byte[] Odpowiedz(string mac, string ip, bool pelna)
        {
            // The prefix is the two letters, the six MAC bytes parsed from hex, then CR LF, ten
            // bytes in all; for a MAC ending in 01 the last MAC byte is 0x01. Tekst relies on this
            // length.
            var pre = new List<byte> { (byte)'M', (byte)'A' };
            pre.AddRange(mac.Split(':').Select(x => Convert.ToByte(x, 16)));
            pre.AddRange(new byte[] { 13, 10 });
            // Each line is a two-letter key, its value and CR LF; pelna adds the fields of a full
            // search reply, ending with SP.
            var txt = "PW\r\nMC" + mac + "\r\nLI" + ip + "\r\n" + (pelna ? "SM255.0.0.0\r\nGW127.0.0.1\r\nMNStand\r\nVR1.0\r\nSPx\r\n" : "");
            pre.AddRange(Encoding.ASCII.GetBytes(txt));
            return pre.ToArray();
        }

        /// <summary>
        /// Drops the ten-byte prefix that requests share with replies, leaving lines such as PW
        /// followed by PG or SR.
        /// </summary>
        static string Tekst(byte[] b) => Encoding.ASCII.GetString(b, 10, b.Length - 10);

        /// <summary>A TCP device on ep: answers one full search with its own reply.</summary>
        static TcpListener UrzadzenieTcp(IPEndPoint ep, string mac)
        {
            var lis = new TcpListener(ep);
            lis.Start();
            // This background thread accepts a single connection, which is enough because each
            // test starts one TCP search per device.
            new Thread(() =>
            {
                try
                {
                    using (var c = lis.AcceptTcpClient())
                    {
                        var b = new byte[256];
                        // The request is taken from one Read, and its text past the ten-byte
                        // prefix must end in the SR line for the device to answer.
                        int n = c.GetStream().Read(b, 0, b.Length);
                        if (Encoding.ASCII.GetString(b, 10, n - 10).EndsWith("SR\r\n"))
                        {
                            var r = Odpowiedz(mac, ep.Address.ToString(), true);
                            c.GetStream().Write(r, 0, r.Length);
                        }
                        Thread.Sleep(1000);
                    }
                }
                catch (SocketException) { }
            }) { IsBackground = true }.Start();
            // Returned so the test can Stop it; stopping makes a pending AcceptTcpClient throw
            // SocketException, which the thread catches.
            return lis;
        }

        /// <summary>
        /// Refresh as the program runs it: the ping reply lands in dicPing only, the search reply,
        /// even when it comes twice, becomes one "Broadcast" node named from the INI, the INI's
        /// manual address is asked over TCP and added as "Manual", and the device never used is
        /// marked pink.
        /// </summary>
        [Fact]
        public void RefreshPingsSearchesAndAsksManualAddresses()
        {
            // The INI names the first MAC and records when it was last used, and lists one manual
            // address; the manual device has no section, so it gets the Unknown name and no use
            // date.
            var f = NowaForma("[AA:BB:CC:DD:EE:01]\r\nDeviceName=Stand1\r\nLastUsedOn=2024-01-01\r\n[MANUAL]\r\nIP0=127.0.0.77\r\n");
            // Port 0 lets the OS pick a free port; udpRep below points the form's UDP search at
            // it.
            var dev = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            var odebrane = new List<string>();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        IPEndPoint od = null;
                        // Each request is logged so the test can check that the form sent exactly
                        // a ping and then a search.
                        var zap = Tekst(dev.Receive(ref od));
                        lock (odebrane) odebrane.Add(zap);
                        // Only a request ending in the SR line gets the full reply; a ping gets
                        // the short one, which the form stores in dicPing.
                        var r = Odpowiedz("AA:BB:CC:DD:EE:01", "127.0.0.1", zap.EndsWith("SR\r\n"));
                        // Twice, as over two adapters: the device stays one node.
                        dev.Send(r, r.Length, od);
                        dev.Send(r, r.Length, od);
                    }
                }
                catch (Exception) { }
            }) { IsBackground = true }.Start();
            // The INI lists only an IP, so the listener takes port 50001 for the form's TCP search
            // to reach it.
            var lis = UrzadzenieTcp(new IPEndPoint(IPAddress.Parse("127.0.0.77"), 50001), "AA:BB:CC:DD:EE:02");
            try
            {
                // These fix the local address to bind, force a rebind, and send the UDP traffic to
                // the fake device; all must be set before refresh.
                Priv.Set(f, "uzywajIP", IPAddress.Loopback);
                Priv.Set(f, "bolBylaZmianaBindAdresu", true);
                Priv.Set(f, "udpRep", dev.Client.LocalEndPoint);
                Priv.Call(f, "refresh");
                // bolPierwszyEtap turns true when the first stage of refresh ends; the wait also
                // returns on timeout, hence the assert that follows.
                Pompuj(() => (bool)Priv.Get(f, "bolPierwszyEtap"));

                Assert.True((bool)Priv.Get(f, "bolPierwszyEtap"));
                // One ping, then one search, in that order, even though each was answered twice.
                Assert.Equal(new[] { "PW\r\nPG\r\n", "PW\r\nSR\r\n" }, odebrane);
                // dicPing is keyed by MAC and holds the IP from the ping reply's LI line.
                Assert.Equal("127.0.0.1", ((Dictionary<string, string>)Priv.Get(MMain, "dicPing"))["AA:BB:CC:DD:EE:01"]);
                var wezly = ((TreeNode)Priv.Get(f, "rNode")).Nodes.Cast<TreeNode>().ToList();
                // Two nodes only: the doubled search reply is merged into one, and the second node
                // is the manual device.
                Assert.Equal(new[] { "Stand1", "Unknown" }, wezly.Select(n => n.Text));
                // Each device node's children hold the IP, the MAC and how the device was found.
                Assert.Equal(new[] { "127.0.0.1", "AA:BB:CC:DD:EE:01", "Broadcast" }, wezly[0].Nodes.Cast<TreeNode>().Select(n => n.Text));
                Assert.Equal(new[] { "127.0.0.77", "AA:BB:CC:DD:EE:02", "Manual" }, wezly[1].Nodes.Cast<TreeNode>().Select(n => n.Text));
                // The tooltip is the Used text from arrLang followed by the INI's LastUsedOn
                // value.
                Assert.Equal("Used 2024-01-01", wezly[0].ToolTipText);
                // Pink marks the device that has no LastUsedOn in the INI.
                Assert.Equal(System.Drawing.Color.Pink, wezly[1].BackColor);
            }
            finally
            {
                dev.Close();
                lis.Stop();
                f.Dispose();
            }
        }

        /// <summary>
        /// Picking another adapter remembers its index and searches again from its address.
        /// </summary>
        [Fact]
        public void ChosenAdapterRebindsAndSearchesAgain()
        {
            var f = NowaForma("");
            var dev = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            dev.Client.ReceiveTimeout = 5000;
            try
            {
                // ListaAdresow and the combo's items run in parallel, index for index, so
                // selecting index 1 chooses the second address.
                var lista = (List<IPAddress>)Priv.Get(f, "ListaAdresow");
                lista.AddRange(new[] { IPAddress.Loopback, IPAddress.Parse("127.0.0.2") });
                var nic = (ComboBox)Priv.Get(f, "cmbListNIC");
                nic.Items.AddRange(new object[] { "lo [a]", "lo [b]" });
                Priv.Set(f, "udpRep", dev.Client.LocalEndPoint);
                // The change handler runs synchronously: it stores the index in modINI and sends a
                // ping, which dev.Receive waits for up to five seconds.
                nic.SelectedIndex = 1;

                var ini = typeof(Form1).Assembly.GetType("MultiMaMoS.modINI");
                Assert.Equal(1, Priv.Get(ini, "NetworkInterfaceIndex"));
                IPEndPoint od = null;
                Assert.Equal("PW\r\nPG\r\n", Tekst(dev.Receive(ref od)));
                // The ping's source address shows that the socket was rebound to the chosen
                // adapter's address.
                Assert.Equal(IPAddress.Parse("127.0.0.2"), od.Address);
            }
            finally
            {
                dev.Close();
                f.Dispose();
            }
        }

        /// <summary>
        /// "Added the address manually": OK in the dialog searches that IP and port over TCP and
        /// adds the device as "Manual"; Cancel leaves directIP empty.
        /// </summary>
        [Fact]
        public void ManualAddressDialogSearchesOverTcp()
        {
            var f = NowaForma("");
            var lis = UrzadzenieTcp(new IPEndPoint(IPAddress.Loopback, 0), "AA:BB:CC:DD:EE:03");
            int port = ((IPEndPoint)lis.LocalEndpoint).Port;
            // The dialog is modal, so Button13_Click_1 blocks in ShowDialog; this timer ticks on
            // the test thread's message loop, fills in the dialog, and presses OK or Cancel
            // depending on ok.
            var tmr = new System.Windows.Forms.Timer { Interval = 200 };
            bool ok = true;
            tmr.Tick += (s, e) =>
            {
                // Ticks before the dialog is visible find nothing and wait for the next one.
                var d = Application.OpenForms.OfType<frmRecznyAdres>().FirstOrDefault(x => x.Visible);
                if (d == null)
                    return;
                d.Controls.OfType<TextBox>().Single().Text = "127.0.0.1";
                // The port is the one the OS gave the listener, so the TCP search reaches this
                // test's device.
                d.Controls.OfType<NumericUpDown>().Single().Value = port;
                ((Button)(ok ? d.AcceptButton : d.CancelButton)).PerformClick();
            };
            tmr.Start();
            try
            {
                // The assert follows with no pumping, so the TCP search and its node are finished
                // by the time this call returns.
                Priv.Call(f, "Button13_Click_1", null, EventArgs.Empty);
                var wezel = ((TreeNode)Priv.Get(f, "rNode")).Nodes.Cast<TreeNode>().Single();
                Assert.Equal(new[] { "127.0.0.1", "AA:BB:CC:DD:EE:03", "Manual" }, wezel.Nodes.Cast<TreeNode>().Select(n => n.Text));

                // The second pass opens the dialog directly and cancels it, after which directIP
                // on the owner form must be empty.
                ok = false;
                new frmRecznyAdres().ShowDialog(f);
                Assert.Equal("", (string)Priv.Get(f, "directIP"));
            }
            finally
            {
                tmr.Dispose();
                lis.Stop();
                f.Dispose();
            }
        }

        /// <summary>
        /// A manual address already in the tree is refused with the message and asked no further:
        /// no TCP connection to it and no new node.
        /// </summary>
        [Fact]
        public void ManualAddressAlreadyInTheTreeIsRefused()
        {
            var f = NowaForma("");
            var lang = (Hashtable)Priv.Get(MMain, "arrLang");
            // The refusal message is the first text, the address and the second text, joined by
            // spaces.
            lang["strMain_027"] = "The address";
            lang["strMain_028"] = "is already in the device list.";
            var sec = new clsSEC();
            sec.LI.data = "127.0.0.1";
            sec.MC.data = "AA:BB:CC:DD:EE:04";
            // Puts a device in the tree at the same IP the dialog will enter.
            Priv.Call(f, "tvAddNode", Priv.Get(f, "tv"), Priv.Get(f, "rNode"), sec, false);
            // A listener on a free port would see any connection attempt; Pending stays false only
            // if the handler never connects.
            var lis = new TcpListener(IPAddress.Loopback, 0);
            lis.Start();
            var komunikaty = new List<string>();
            try
            {
                // Odpowiadaj records the message box text and presses OK, and it fills the address
                // dialog through the callback; leaving the using block disposes and stops its
                // timer.
                using (Okna.Odpowiadaj("OK", komunikaty, d =>
                {
                    d.Controls.OfType<TextBox>().Single().Text = "127.0.0.1";
                    d.Controls.OfType<NumericUpDown>().Single().Value = ((IPEndPoint)lis.LocalEndpoint).Port;
                    ((Button)d.AcceptButton).PerformClick();
                }))
                    Priv.Call(f, "Button13_Click_1", null, EventArgs.Empty);

                Assert.Equal(new[] { "The address 127.0.0.1 is already in the device list." }, komunikaty);
                // Still only the node added above.
                Assert.Single(((TreeNode)Priv.Get(f, "rNode")).Nodes);
                Assert.False(lis.Pending());
            }
            finally
            {
                lis.Stop();
                f.Dispose();
            }
        }

        /// <summary>
        /// The sockets raise their events on the creating thread; rebinding the UDP socket raises
        /// no error for the closed one and the new one receives; a refused connect is an error.
        /// </summary>
        [Fact]
        public void SocketsReportOnCreatingThread()
        {
            // Installed before the sockets are created, since their events come back through this
            // context.
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            int watek = Thread.CurrentThread.ManagedThreadId;
            var bledy = new List<Exception>();
            var udp = new clsSckUDP();
            int odebral = 0;
            udp.DataArrival += (len, d) => odebral = Thread.CurrentThread.ManagedThreadId;
            udp.SocketError += bledy.Add;
            var peer = new UdpClient(new IPEndPoint(IPAddress.Loopback, 0));
            // Each Bind replaces the socket; binding twice checks that closing the first one
            // raises no SocketError.
            udp.Bind(0, IPAddress.Loopback, false);
            udp.Bind(0, IPAddress.Loopback, false);
            // Sending first lets peer learn the socket's endpoint, and peer's reply goes there.
            udp.SendTo(new byte[] { 1 }, (IPEndPoint)peer.Client.LocalEndPoint);
            IPEndPoint od = null;
            peer.Receive(ref od);
            peer.Send(new byte[] { 2 }, 1, od);
            Pompuj(() => odebral != 0);
            Assert.Equal(watek, odebral);
            Assert.Empty(bledy);

            var tcp = new clsSckTCP();
            int blad = 0;
            tcp.SocketError += e => blad = Thread.CurrentThread.ManagedThreadId;
            // Starting and then stopping a listener leaves a loopback port with nothing listening,
            // so the connect is refused.
            var wolny = new TcpListener(IPAddress.Loopback, 0);
            wolny.Start();
            var ep = (IPEndPoint)wolny.LocalEndpoint;
            wolny.Stop();
            tcp.Connect(ep);
            // The refusal reaches SocketError only once the message loop is pumped.
            Pompuj(() => blad != 0);
            Assert.Equal(watek, blad);
            peer.Close();
        }
    }
}
