// Stand-in for Tutorial.Common.ChatPacket and Tutorial.Server.ChatPacketHandler: a text message and
// the server side that receives it.
using System;

namespace Tutorial.Common
{
    public class ChatPacket
    {
        public string Message { get; set; }
    }
}

namespace Tutorial.Server
{
    public class ChatPacketHandler : Networker.Server.IPacketHandler
    {
        /// <summary>
        /// The last message received, for whoever reads it.
        /// </summary>
        public static string LastMessage;

        public void Handle(object packet)
        {
            LastMessage = ((Tutorial.Common.ChatPacket)packet).Message;
            Console.WriteLine(LastMessage);
        }
    }
}
