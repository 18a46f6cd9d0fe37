// Stand-in for Networker's Server: a TCP listener on the loopback address; each connection sends
// packets framed by PacketFrame, and each packet goes to a new instance of its registered handler.
using System;
using System.Collections.Generic;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace Networker.Server
{
    public class Server
    {
        public int TcpPort { get; private set; }
        public int UdpPort { get; private set; }
        private readonly Dictionary<Type, Type> handlers;
        private TcpListener listener;

        internal Server(int tcpPort, int udpPort, Dictionary<Type, Type> handlers)
        {
            TcpPort = tcpPort;
            UdpPort = udpPort;
            this.handlers = handlers;
        }

        public void Start()
        {
            listener = new TcpListener(IPAddress.Loopback, TcpPort);
            listener.Start();
            TcpPort = ((IPEndPoint)listener.LocalEndpoint).Port;
            new Thread(AcceptLoop) { IsBackground = true }.Start();
        }

        public void Stop()
        {
            if (listener != null) listener.Stop();
        }

        private void AcceptLoop()
        {
            try
            {
                while (true)
                {
                    Socket s = listener.AcceptSocket();
                    new Thread(() => ReadLoop(s)) { IsBackground = true }.Start();
                }
            }
            catch (SocketException) { }
            catch (ObjectDisposedException) { }
        }

        private void ReadLoop(Socket s)
        {
            using (var stream = new NetworkStream(s, true))
            {
                object packet;
                while ((packet = PacketFrame.Read(stream, handlers.Keys)) != null)
                {
                    Type h;
                    if (handlers.TryGetValue(packet.GetType(), out h))
                        ((IPacketHandler)Activator.CreateInstance(h)).Handle(packet);
                }
            }
        }
    }

    public interface IPacketHandler
    {
        void Handle(object packet);
    }
}
