// Stand-in for Networker's packet framing: a packet travels as its type's full name and its XML,
// each as a 4-byte length and UTF-8 bytes.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Serialization;

namespace Networker
{
    public static class PacketFrame
    {
        public static void Write(Stream stream, object packet)
        {
            var xml = new StringWriter();
            new XmlSerializer(packet.GetType()).Serialize(xml, packet);
            WriteString(stream, packet.GetType().FullName);
            WriteString(stream, xml.ToString());
            stream.Flush();
        }

        /// <summary>
        /// The next packet of one of the known types, or Nothing at the end of the stream or for a
        /// type it doesn't know.
        /// </summary>
        public static object Read(Stream stream, IEnumerable<Type> known)
        {
            string typeName = ReadString(stream);
            string xml = ReadString(stream);
            if (typeName == null || xml == null) return null;
            Type t = known.FirstOrDefault(k => k.FullName == typeName);
            if (t == null) return null;
            return new XmlSerializer(t).Deserialize(new StringReader(xml));
        }

        private static void WriteString(Stream stream, string text)
        {
            byte[] b = Encoding.UTF8.GetBytes(text);
            stream.Write(BitConverter.GetBytes(b.Length), 0, 4);
            stream.Write(b, 0, b.Length);
        }

        private static string ReadString(Stream stream)
        {
            byte[] len = ReadExactly(stream, 4);
            if (len == null) return null;
            byte[] b = ReadExactly(stream, BitConverter.ToInt32(len, 0));
            return b == null ? null : Encoding.UTF8.GetString(b);
        }

        private static byte[] ReadExactly(Stream stream, int n)
        {
            var b = new byte[n];
            int got = 0;
            while (got < n)
            {
                int r = stream.Read(b, got, n - got);
                if (r <= 0) return null;
                got += r;
            }
            return b;
        }
    }
}
