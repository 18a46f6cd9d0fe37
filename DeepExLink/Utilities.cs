using System;
using System.IO;
using System.Text;
using System.Xml;
using System.Xml.Serialization;

namespace DeepExLink.Utilities
{
    /// <summary>
    /// XML of any serializable object: to and from files, strings and streams, and deep copies.
    /// The export functions return False (or Nothing) and the imports Nothing (or the type's
    /// default) where the object or text can't be handled.
    /// </summary>
    public static class XML
    {
        public static bool ExportToXML<T>(T value, string fileName)
        {
            try
            {
                using (var w = new StreamWriter(fileName))
                    new XmlSerializer(typeof(T)).Serialize(w, value);
                return true;
            }
            catch (Exception) { return false; }
        }

        public static T ImportFromXML<T>(string fileName)
        {
            try
            {
                using (var r = new StreamReader(fileName))
                    return (T)new XmlSerializer(typeof(T)).Deserialize(r);
            }
            catch (Exception) { return default(T); }
        }

        public static string ExportToXMLstring<T>(T value, bool omitDeclaration)
        {
            return Write(value, new XmlWriterSettings { OmitXmlDeclaration = omitDeclaration, Indent = true });
        }

        public static string ExportToSingleLineXmlString<T>(T value)
        {
            return Write(value, new XmlWriterSettings { OmitXmlDeclaration = true, Indent = false });
        }

        private static string Write<T>(T value, XmlWriterSettings settings)
        {
            try
            {
                var sb = new StringBuilder();
                using (XmlWriter w = XmlWriter.Create(sb, settings))
                    new XmlSerializer(typeof(T)).Serialize(w, value);
                return sb.ToString();
            }
            catch (Exception) { return null; }
        }

        public static T ImportFromXMLString<T>(string xml)
        {
            try
            {
                using (var r = new StringReader(xml))
                    return (T)new XmlSerializer(typeof(T)).Deserialize(r);
            }
            catch (Exception) { return default(T); }
        }

        public static MemoryStream ExportToXMLstream<T>(T value)
        {
            var m = new MemoryStream();
            new XmlSerializer(typeof(T)).Serialize(m, value);
            m.Position = 0;
            return m;
        }

        /// <summary>Reads the stream as XML of T (another type's XML too, where the names agree).</summary>
        public static T ImportFromXMLstream<T>(Stream stream)
        {
            try { return (T)new XmlSerializer(typeof(T)).Deserialize(stream); }
            catch (Exception) { return default(T); }
        }

        /// <summary>True where the two objects write the same XML (both Nothing counts as equal).</summary>
        public static bool CompareThroughSerialization<T>(T a, T b)
        {
            if (a == null || b == null) return a == null && b == null;
            return ExportToSingleLineXmlString(a) == ExportToSingleLineXmlString(b);
        }

        /// <summary>A deep copy, through XML.</summary>
        public static T CloneThroughSerialization<T>(T value)
        {
            if (value == null) return default(T);
            using (MemoryStream m = ExportToXMLstream(value))
                return (T)new XmlSerializer(typeof(T)).Deserialize(m);
        }
    }
}
