using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace MultiMaMoS
{
    /// <summary>
    /// A UDP socket used like a Winsock control: Bind starts an asynchronous receive, and every
    /// event is posted to the thread that created the object.
    /// </summary>
    public class clsSckUDP
    {
        public delegate void DataArrivalEventHandler(int len, byte[] data);
        public delegate void SocketErrorEventHandler(Exception err);

        public event DataArrivalEventHandler DataArrival;
        public event SocketErrorEventHandler SocketError;

        private readonly SynchronizationContext _ctx;
        private Socket _sock;
        private readonly byte[] _buf = new byte[8192];

        public clsSckUDP()
        {
            _ctx = SynchronizationContext.Current ?? new SynchronizationContext();
        }

        /// <summary>
        /// Closes any earlier socket and binds a new one; a null address binds to any. reuseAddress
        /// allows sharing the local port with other sockets.
        /// </summary>
        public void Bind(int port, IPAddress address, bool reuseAddress)
        {
            try
            {
                if (_sock != null)
                    _sock.Close();
                _sock = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                _sock.EnableBroadcast = true;
                if (reuseAddress)
                    _sock.SetSocketOption(SocketOptionLevel.Socket, SocketOptionName.ReuseAddress, true);
                _sock.Bind(new IPEndPoint(address ?? IPAddress.Any, port));
                Odbieraj(_sock);
            }
            catch (Exception ex)
            {
                Zglos(_sock, () => SocketError?.Invoke(ex));
            }
        }

        public void SendTo(byte[] data, IPEndPoint ep)
        {
            try
            {
                _sock.SendTo(data, ep);
            }
            catch (Exception ex)
            {
                Zglos(_sock, () => SocketError?.Invoke(ex));
            }
        }

        private void Odbieraj(Socket s)
        {
            EndPoint ep = new IPEndPoint(IPAddress.Any, 0);
            s.BeginReceiveFrom(_buf, 0, _buf.Length, SocketFlags.None, ref ep, Odebrano, s);
        }

        private void Odebrano(IAsyncResult ar)
        {
            var s = (Socket)ar.AsyncState;
            try
            {
                EndPoint ep = new IPEndPoint(IPAddress.Any, 0);
                int len = s.EndReceiveFrom(ar, ref ep);
                var data = new byte[len];
                Array.Copy(_buf, data, len);
                Zglos(s, () => DataArrival?.Invoke(len, data));
                Odbieraj(s);
            }
            catch (ObjectDisposedException)
            {
                // Closed by a new Bind: this socket's receive ends here.
            }
            catch (Exception ex)
            {
                Zglos(s, () => SocketError?.Invoke(ex));
            }
        }

        /// <summary>
        /// Runs the event on the creating thread, unless the socket was replaced in the meantime.
        /// </summary>
        private void Zglos(Socket s, Action a)
        {
            _ctx.Post(_ => { if (ReferenceEquals(s, _sock)) a(); }, null);
        }
    }
}
