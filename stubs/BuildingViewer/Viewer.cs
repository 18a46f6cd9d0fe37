// Stand-in for the 3D building viewer (BLDG/Deepex-1.exe), another program (a 3D app) that can't be
// had here. The program starts it, then sends it over its link (clientSettings.json's port, on this
// machine's loopback) a ChatPacket "ROI;folder": the region as "name|lon,lat|lon,lat|..." and the
// folder to write into (a Windows path, "\" turned into "/" here). It takes the buildings of the
// outline file buildings.txt in its own folder whose footprint centre falls in the region, extrudes
// each from its footprint to its height, and writes what ExtrudedStructure.ImportFromFolder reads:
// "<name> (<id>)" with _FootprintUnity.v (lat,lon per corner), _GeomeshUnity.v (lat,lon,z per
// vertex), _TriUnity.v (vertex numbers from 0 per triangle) and _Serialized.v (the mesh as the
// program's SerializableMeshInfo, binary form). Then it ends. No file, or no building in the
// region, writes nothing.
// buildings.txt: one building a line, "name|id|height|lon,lat|lon,lat|..." (the footprint's corners
// in order; height in metres); lines starting with # are skipped.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Text.RegularExpressions;

namespace Tutorial.Common
{
    /// <summary>The program's link packet, a text message.</summary>
    public class ChatPacket
    {
        public string Message { get; set; }
    }
}

namespace BuildingViewer
{
    /// <summary>The program's mesh type, written under its own name so that the program reads it back.</summary>
    [Serializable]
    public class SerializableMeshInfo
    {
        public float[] vertices = { };
        public int[] triangles = { };
        public float[] normals = { };
        public float[] uv = { };
    }

    internal class ProgramTypeName : SerializationBinder
    {
        public override void BindToName(Type serializedType, out string assemblyName, out string typeName)
        {
            assemblyName = "DEEPEX2014";
            typeName = "DEEPEX2014.SerializableMeshInfo";
        }

        public override Type BindToType(string assemblyName, string typeName) { return null; }
    }

    public static class Viewer
    {
        private static readonly CultureInfo IC = CultureInfo.InvariantCulture;

        public static int Main()
        {
            // the program starts it by a path with "\" (under Mono its folder may come back with it)
            string own = Path.GetDirectoryName(typeof(Viewer).Assembly.Location.Replace('\\', '/'));
            string settings = new[] { Path.Combine(own, "..", "clientSettings.json"), Path.Combine(own, "..", "bin", "clientSettings.json") }.FirstOrDefault(File.Exists);
            if (settings == null) { Console.Error.WriteLine("building viewer stand-in: no clientSettings.json beside the program"); return 1; }
            int port = int.Parse(Regex.Match(File.ReadAllText(settings), "\"TcpPort\"\\s*:\\s*(\\d+)").Groups[1].Value);
            var listener = new TcpListener(IPAddress.Loopback, port);
            listener.Start();
            using (Socket s = listener.AcceptSocket())
            using (var stream = new NetworkStream(s, true))
            {
                var packet = Networker.PacketFrame.Read(stream, new[] { typeof(Tutorial.Common.ChatPacket) }) as Tutorial.Common.ChatPacket;
                listener.Stop();
                if (packet == null || packet.Message == null || !packet.Message.Contains(";")) return 1;
                int cut = packet.Message.IndexOf(';');
                string folder = packet.Message.Substring(cut + 1).Replace('\\', '/');
                List<double[]> region = Points(packet.Message.Substring(0, cut).Split('|').Skip(1));
                string outlines = Path.Combine(own, "buildings.txt");
                int n = 0;
                if (File.Exists(outlines))
                    foreach (string line in File.ReadAllLines(outlines))
                    {
                        string[] f = line.Split('|');
                        if (line.StartsWith("#") || f.Length < 6) continue;
                        List<double[]> foot = Points(f.Skip(3));
                        if (!Inside(region, foot.Average(p => p[0]), foot.Average(p => p[1]))) continue;
                        Write(Path.Combine(folder, f[0] + " (" + f[1] + ")"), foot, double.Parse(f[2], IC));
                        n++;
                    }
                Console.WriteLine("building viewer stand-in: " + n + " building(s) written to " + folder);
            }
            return 0;
        }

        private static List<double[]> Points(IEnumerable<string> items)
        {
            return items.Select(i => i.Split(',')).Select(p => new[] { double.Parse(p[0], IC), double.Parse(p[1], IC) }).ToList();
        }

        private static bool Inside(List<double[]> poly, double x, double y)
        {
            bool c = false;
            for (int i = 0, j = poly.Count - 1; i < poly.Count; j = i++)
                if ((poly[i][1] > y) != (poly[j][1] > y) && x < (poly[j][0] - poly[i][0]) * (y - poly[i][1]) / (poly[j][1] - poly[i][1]) + poly[i][0])
                    c = !c;
            return c;
        }

        /// <summary>The footprint's corners at 0 and at the height, its walls, and its roof as a fan from the first corner.</summary>
        private static void Write(string baseName, List<double[]> foot, double height)
        {
            int m = foot.Count;
            var verts = foot.Select(p => new[] { p[0], p[1], 0.0 }).Concat(foot.Select(p => new[] { p[0], p[1], height })).ToList();
            var tris = new List<int>();
            for (int i = 0; i < m; i++)
            {
                int k = (i + 1) % m;
                tris.AddRange(new[] { i, k, m + k, i, m + k, m + i });
            }
            for (int i = 1; i < m - 1; i++) tris.AddRange(new[] { m, m + i, m + i + 1 });
            File.WriteAllLines(baseName + "_FootprintUnity.v", foot.Select(p => F(p[1]) + "," + F(p[0])));
            File.WriteAllLines(baseName + "_GeomeshUnity.v", verts.Select(v => F(v[1]) + "," + F(v[0]) + "," + F(v[2])));
            File.WriteAllLines(baseName + "_TriUnity.v", Enumerable.Range(0, tris.Count / 3).Select(t => tris[3 * t] + "," + tris[3 * t + 1] + "," + tris[3 * t + 2]));
            var mesh = new SerializableMeshInfo
            {
                vertices = verts.SelectMany(v => v.Select(c => (float)c)).ToArray(),
                triangles = tris.ToArray()
            };
            using (var fs = File.Create(baseName + "_Serialized.v"))
                new BinaryFormatter { Binder = new ProgramTypeName() }.Serialize(fs, mesh);
        }

        private static string F(double v) { return v.ToString("R", IC); }
    }
}
