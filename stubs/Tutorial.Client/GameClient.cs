// Stand-in for Tutorial.Client.GameClient, the program's network link: reads the port from its
// settings file and connects to that port on this machine's loopback only.
using System;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text.RegularExpressions;

namespace Tutorial.Client
{
    public class GameClient
    {
        public PacketClient Client { get; private set; }

        /// <summary>
        /// Reads "Port" (or "TcpPort") from the JSON settings file; without the file or the key the
        /// port stays 0 and Connect fails.
        /// </summary>
        public GameClient(string settingsFile)
        {
            int port = 0;
            if (File.Exists(settingsFile))
            {
                Match m = Regex.Match(File.ReadAllText(settingsFile), "\"(?:Tcp)?Port\"\\s*:\\s*(\\d+)", RegexOptions.IgnoreCase);
                if (m.Success) port = int.Parse(m.Groups[1].Value);
            }
            Client = new PacketClient(port);
        }
    }

    public class PacketClient
    {
        private readonly int port;
        private Socket socket;

        /// <summary>
        /// Called with the socket when the link drops on a send.
        /// </summary>
        public EventHandler<Socket> Disconnected;

        public PacketClient(int port)
        {
            this.port = port;
        }

        public void Connect()
        {
            socket = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
            socket.Connect(new IPEndPoint(IPAddress.Loopback, port));
        }

        public void Send(object packet)
        {
            try
            {
                using (var stream = new NetworkStream(socket, false))
                    Networker.PacketFrame.Write(stream, packet);
            }
            catch (Exception ex) when (ex is IOException || ex is SocketException || ex is ObjectDisposedException || ex is NullReferenceException)
            {
                if (Disconnected != null) Disconnected(this, socket);
            }
        }
    }
}
