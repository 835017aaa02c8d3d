using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;

namespace MELDAREL.Tools
{
    /// <summary>
    /// A small UDP socket in the manner of the Winsock control: set RemoteHost and RemotePort,
    /// Bind() to start receiving, SendData to send. Each datagram that arrives raises DataArrival
    /// (on the receiving thread) with its length; GetData then takes the oldest datagram waiting.
    /// </summary>
    public class UDP
    {
        public delegate void DataArrivalEventHandler(ushort totalBytes);

        public event DataArrivalEventHandler DataArrival;

        private Socket sck;
        private Thread rxThread;
        private readonly Queue<KeyValuePair<IPEndPoint, byte[]>> rxQueue = new Queue<KeyValuePair<IPEndPoint, byte[]>>();
        private readonly object sckLock = new object();
        private volatile bool closed;

        public string RemoteHost { get; set; }
        public int RemotePort { get; set; }

        /// <summary>Local port for Bind(); 0 lets the system choose one.</summary>
        public int LocalPort { get; set; }

        /// <summary>Sender of the datagram that the last GetData call returned.</summary>
        public string RemoteHostIP { get; private set; }

        public UDP()
        {
            RemoteHost = string.Empty;
        }

        protected virtual void Configure(Socket socket)
        {
        }

        private Socket Sck
        {
            get
            {
                lock (sckLock)
                {
                    if (sck == null)
                    {
                        sck = new Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp);
                        Configure(sck);
                    }
                    return sck;
                }
            }
        }

        public void Bind()
        {
            Socket s = Sck;
            s.Bind(new IPEndPoint(IPAddress.Any, LocalPort));
            LocalPort = ((IPEndPoint)s.LocalEndPoint).Port;
            rxThread = new Thread(ReceiveLoop) { IsBackground = true, Name = "UDP rx" };
            rxThread.Start(s);
        }

        public void SendData(string data)
        {
            SendData(Encoding.Default.GetBytes(data));
        }

        public void SendData(byte[] data)
        {
            Sck.SendTo(data, new IPEndPoint(IPAddress.Parse(RemoteHost), RemotePort));
        }

        public void GetData(ref string data)
        {
            byte[] bytes = null;
            GetData(ref bytes);
            data = bytes == null ? string.Empty : Encoding.Default.GetString(bytes);
        }

        public void GetData(ref byte[] data)
        {
            lock (rxQueue)
            {
                if (rxQueue.Count == 0)
                {
                    data = null;
                    return;
                }
                KeyValuePair<IPEndPoint, byte[]> item = rxQueue.Dequeue();
                RemoteHostIP = item.Key.Address.ToString();
                data = item.Value;
            }
        }

        public void Close()
        {
            lock (sckLock)
            {
                if (sck != null)
                {
                    closed = true;
                    sck.Close();
                    sck = null;
                }
            }
        }

        private void ReceiveLoop(object state)
        {
            Socket s = (Socket)state;
            byte[] buffer = new byte[65536];
            while (true)
            {
                EndPoint from = new IPEndPoint(IPAddress.Any, 0);
                int n;
                try
                {
                    n = s.ReceiveFrom(buffer, ref from);
                }
                catch (SocketException)
                {
                    // An ICMP "port unreachable" from an earlier send ends up here; go on.
                    if (closed) return;
                    continue;
                }
                catch (ObjectDisposedException)
                {
                    return;
                }
                byte[] data = new byte[n];
                Buffer.BlockCopy(buffer, 0, data, 0, n);
                lock (rxQueue) rxQueue.Enqueue(new KeyValuePair<IPEndPoint, byte[]>((IPEndPoint)from, data));
                DataArrivalEventHandler handler = DataArrival;
                if (handler != null) handler((ushort)n);
            }
        }
    }

    /// <summary>
    /// A UDP socket allowed to send to a broadcast address. RemoteHost starts as the limited
    /// broadcast address; set it to a unicast address (e.g. 127.0.0.1) to reach one host.
    /// </summary>
    public class UDPBroadcast : UDP
    {
        public UDPBroadcast()
        {
            RemoteHost = IPAddress.Broadcast.ToString();
        }

        protected override void Configure(Socket socket)
        {
            socket.EnableBroadcast = true;
        }
    }
}
