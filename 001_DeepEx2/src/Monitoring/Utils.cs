/*
 * Converts topo points into raw monitoring readings, copying only the coordinates and the name;
 * the timestamp and set name keep whatever a new sMonitoringPointRaw holds.
 */
using ValriLix;
using ValriLix.Entities;
using ValriLix.FileIO;
using System.Collections.Generic;

namespace DeepEx2.Monitoring
{
    public static class Utils
    {
        public static List<sMonitoringPointRaw> MeasurementsFromTopoPoints(List<sTopoPoint> topopoints)
        {
            List<sMonitoringPointRaw> mpoints = new List<sMonitoringPointRaw>();

            foreach (sTopoPoint top in topopoints)
            {
                sMonitoringPointRaw mp = new sMonitoringPointRaw();
                mp.x = top.x;
                mp.y = top.y;
                mp.z = top.z;
                mp.Name = top.Name;
                mpoints.Add(mp);
            }
            return mpoints;
        }
    }
}
