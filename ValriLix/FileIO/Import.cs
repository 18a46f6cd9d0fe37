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

        /// <summary>
        /// Monitoring readings of a csv file, one a line in the order the import grid shows them:
        /// "id, control point, date, easting, northing, elevation", or "id, easting, northing,
        /// elevation" (control point and date are then assigned in the form). Fields split by
        /// commas or semicolons; lines whose coordinates don't read (a header) are skipped.
        /// Nothing where the file can't be read.
        /// </summary>
        public static List<sMonitoringPointRaw> ImportMonitoringCoordFile(string fileName)
        {
            string[] lines;
            try { lines = File.ReadAllLines(fileName); }
            catch (IOException) { return null; }
            var pts = new List<sMonitoringPointRaw>();
            foreach (string line in lines)
            {
                string[] f = line.Split(new[] { ',', ';' });
                for (int i = 0; i < f.Length; i++) f[i] = f[i].Trim().Trim('"');
                if (f.Length < 4) continue;
                int c = f.Length >= 6 ? 3 : 1;
                double x, y, z;
                if (!Num(f[c], out x) || !Num(f[c + 1], out y) || !Num(f[c + 2], out z)) continue;
                var p = new sMonitoringPointRaw { x = x, y = y, z = z, Name = f[0] };
                if (c == 3) { p.MeasurementSet = f[1]; p.TimeStamp = f[2]; }
                pts.Add(p);
            }
            return pts;
        }

        private static bool Num(string s, out double v)
        {
            return double.TryParse(s, NumberStyles.Float, CultureInfo.InvariantCulture, out v);
        }
    }
}
