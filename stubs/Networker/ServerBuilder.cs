// Stand-in for Networker's ServerBuilder: builds a packet server that listens on this machine's
// loopback only (TCP; the UDP port is kept but not opened) and hands each packet it receives to the
// handler registered for the packet's type.
using System;
using System.Collections.Generic;

namespace Networker.Server
{
    public class ServerBuilder
    {
        private int tcpPort;
        private int udpPort;
        private readonly Dictionary<Type, Type> handlers = new Dictionary<Type, Type>();

        public ServerBuilder UseTcp(int port)
        {
            tcpPort = port;
            return this;
        }

        public ServerBuilder UseUdp(int port)
        {
            udpPort = port;
            return this;
        }

        /// <summary>
        /// The stand-in logs nothing; the callback is not called.
        /// </summary>
        public ServerBuilder ConfigureLogging(Action<object> configure)
        {
            return this;
        }

        /// <summary>
        /// Packets go as XML in the stand-in, whatever serializer is named.
        /// </summary>
        public ServerBuilder UseProtobufNet()
        {
            return this;
        }

        public ServerBuilder RegisterPacketHandler<TPacket, THandler>() where THandler : IPacketHandler, new()
        {
            handlers[typeof(TPacket)] = typeof(THandler);
            return this;
        }

        public Server Build()
        {
            return new Server(tcpPort, udpPort, new Dictionary<Type, Type>(handlers));
        }
    }
}
