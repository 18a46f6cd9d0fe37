using System.Collections.Generic;
using System.Globalization;
using System.IO;
using ValriLix.Entities;

namespace ValriLix.FileIO
{
    public static class Import
    {
        /// <summary>
        /// Survey points of a text file, one a line: "x y z" or "name x y z", split by spaces,
        /// tabs, commas or semicolons; lines that don't read so are skipped.
        /// </summary>
        public static List<sTopoPoint> ImportCoordFile(string fileName)
        {
            var pts = new List<sTopoPoint>();
            foreach (string line in File.ReadAllLines(fileName))
            {
                string[] f = line.Split(new[] { ' ', '\t', ',', ';' }, System.StringSplitOptions.RemoveEmptyEntries);
                int first = f.Length >= 4 ? f.Length - 3 : 0;
                if (f.Length < 3) continue;
                double x, y, z;
                if (!Num(f[first], out x) || !Num(f[first + 1], out y) || !Num(f[first + 2], out z)) continue;
                pts.Add(new sTopoPoint { x = x, y = y, z = z, Name = first > 0 ? f[0] : "P" + (pts.Count + 1) });
            }
            return pts;
        }

        private static bool Num(string s, out double v)
        {
            return double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out v);
        }
    }
}
