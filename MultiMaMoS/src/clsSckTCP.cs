using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace MultiMaMoS
{
    /// <summary>
    /// A TCP client used like a Winsock control: Connect and receive run asynchronously, and
    /// every event is posted to the thread that created the object. Each Connect opens a new
    /// socket; events of a socket already closed by Disconnect are dropped.
    /// </summary>
    public class clsSckTCP
    {
        public delegate void ConnectedEventHandler();
        public delegate void DataArrivalEventHandler(int len, byte[] data);
        public delegate void SocketErrorEventHandler(Exception err);

        public event ConnectedEventHandler Connected;
        public event DataArrivalEventHandler DataArrival;
        public event SocketErrorEventHandler SocketError;

        private readonly SynchronizationContext _ctx;
        private Socket _sock;

        public clsSckTCP()
        {
            _ctx = SynchronizationContext.Current ?? new SynchronizationContext();
        }

        public void Connect(IPEndPoint ep)
        {
            Disconnect();
            var s = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            _sock = s;
            try
            {
                s.BeginConnect(ep, Polaczono, s);
            }
            catch (Exception ex)
            {
                Zglos(s, () => SocketError?.Invoke(ex));
            }
        }

        public void Disconnect()
        {
            var s = _sock;
            _sock = null;
            if (s != null)
                s.Close();
        }

        public void Send(int len, byte[] data)
        {
            try
            {
                _sock.Send(data, 0, len, SocketFlags.None);
            }
            catch (Exception ex)
            {
                Zglos(_sock, () => SocketError?.Invoke(ex));
            }
        }

        private void Polaczono(IAsyncResult ar)
        {
            var s = (Socket)ar.AsyncState;
            try
            {
                s.EndConnect(ar);
                Zglos(s, () => Connected?.Invoke());
                var buf = new byte[8192];
                s.BeginReceive(buf, 0, buf.Length, SocketFlags.None, Odebrano, new object[] { s, buf });
            }
            catch (Exception ex)
            {
                Zglos(s, () => SocketError?.Invoke(ex));
            }
        }

        private void Odebrano(IAsyncResult ar)
        {
            var st = (object[])ar.AsyncState;
            var s = (Socket)st[0];
            var buf = (byte[])st[1];
            try
            {
                int len = s.EndReceive(ar);
                // Zero bytes: the device closed the connection.
                if (len == 0)
                    return;
                var data = new byte[len];
                Array.Copy(buf, data, len);
                Zglos(s, () => DataArrival?.Invoke(len, data));
                s.BeginReceive(buf, 0, buf.Length, SocketFlags.None, Odebrano, st);
            }
            catch (Exception ex)
            {
                Zglos(s, () => SocketError?.Invoke(ex));
            }
        }

        /// <summary>
        /// Runs the event on the creating thread while s is still the open socket.
        /// </summary>
        private void Zglos(Socket s, Action a)
        {
            _ctx.Post(_ => { if (s != null && ReferenceEquals(s, _sock)) a(); }, null);
        }
    }
}
