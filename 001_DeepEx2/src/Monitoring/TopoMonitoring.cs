/*
 * Keeps a site's survey readings grouped into measurement sets, together with a georeference.
 * ImportFromRaw groups raw readings by set name into new sets and appends them. UpdateFromRaw
 * merges readings into the sets already held, matched by Tag, and then rebuilds every set's
 * timeline. GetAsRaw flattens the sets back into raw readings, and ConvertStringToDate is the
 * parser the sets use to match readings to timeline events.
 */
using ValriLix;
using ValriLix.Entities;
using ValriLix.FileIO;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace DeepEx2.Monitoring
{
    public class TopoMonitoring
    {
        public string Name = "";
        public string Tag = "";
        public string Description;
        public Georeference GeoRef = new Georeference();
        public List<TopoMeasurementSet> Measurements = new List<TopoMeasurementSet>();

        /// <summary>
        /// Appends to Measurements without clearing it, so importing the same data twice gives two
        /// sets for each name.
        /// </summary>
        public void ImportFromRaw(List<sMonitoringPointRaw> pointsRaw)
        {
            // Keyed by the set name as written in the input; the default group has its own key but
            // is shown with the Tag Default.
            Dictionary<string, TopoMeasurementSet> measurements = new Dictionary<string, TopoMeasurementSet>();

            //create default measurement set for the case that no measurement sets are speciffied in the input file
            string defaultSetTag = "*DEFAULT_GROUP*";
            if (measurements.ContainsKey(defaultSetTag) == false)
            {
                TopoMeasurementSet mset = new TopoMeasurementSet();
                mset.Tag = "Default";
                measurements.Add(defaultSetTag, mset);
            }

            foreach (sMonitoringPointRaw pointRaw in pointsRaw)
            {
                sTopoPoint p = new sTopoPoint(pointRaw);
                p.Name = pointRaw.Name;
                p.TimeStamp = pointRaw.TimeStamp;

                // Readings with a null or an empty set name both go to the default group.
                if(pointRaw.MeasurementSet == null)
                {
                    measurements[defaultSetTag].Points.Add(p);
                    continue;
                }

                if(pointRaw.MeasurementSet == "")
                {
                    measurements[defaultSetTag].Points.Add(p);
                    continue;
                }

                // Keys use the default case-sensitive string comparison, so Zone A and zone A
                // become two separate sets.
                if (measurements.ContainsKey(pointRaw.MeasurementSet) == false)
                {
                    TopoMeasurementSet mset = new TopoMeasurementSet();
                    mset.Tag = pointRaw.MeasurementSet;
                    measurements.Add(pointRaw.MeasurementSet, mset);
                }

                measurements[pointRaw.MeasurementSet].Points.Add(p);
            }

            // The default group is kept only if at least one reading landed in it.
            if (measurements[defaultSetTag].Points.Count == 0)
            {
                measurements.Remove(defaultSetTag);
            }

            foreach (TopoMeasurementSet mset in measurements.Values)
            {
                // Each set's timeline and InitialPosition are built before the set is added to
                // Measurements.
                mset.RegenerateTimeLine();
                this.Measurements.Add(mset);
            }

        }
 
        /// <summary>
        /// Unlike ImportFromRaw, readings with no set name are dropped instead of going to a
        /// default group; a reading whose set name is Default joins the group that an import
        /// created.
        /// </summary>
        public void UpdateFromRaw(List<sMonitoringPointRaw> pointsRaw)
        {
            Dictionary<string, TopoMeasurementSet> measurements = new Dictionary<string, TopoMeasurementSet>();

            //create measurement set for existing measurements
            foreach (TopoMeasurementSet mset in this.Measurements)
            {
                // Where two existing sets share a Tag, new points go to the first of them.
                if (measurements.ContainsKey(mset.Tag) == false)
                {
                    measurements.Add(mset.Tag, mset);
                }
            }

            //create new sets of measurements and append new measurements to existing measurements
            foreach (sMonitoringPointRaw pointRaw in pointsRaw)
            {
                sTopoPoint p = new sTopoPoint(pointRaw);
                p.Name = pointRaw.Name;
                p.TimeStamp = pointRaw.TimeStamp;

                if (pointRaw.MeasurementSet == null)
                {
                    continue;
                }

                if (pointRaw.MeasurementSet == "")
                {
                    continue;
                }

                if (measurements.ContainsKey(pointRaw.MeasurementSet) == false)
                {
                    TopoMeasurementSet mset = new TopoMeasurementSet();
                    mset.Tag = pointRaw.MeasurementSet;
                    measurements.Add(pointRaw.MeasurementSet, mset);
                    // Added to both collections, so later readings find the set by key and the
                    // loop below rebuilds it.
                    this.Measurements.Add(mset);
                }

                // Appended with no check for an existing reading of the same name and time.
                measurements[pointRaw.MeasurementSet].Points.Add(p);
            }

            // Regenerate timelines with previous and new sets of points
            foreach (TopoMeasurementSet mset in this.Measurements)
            {
                // Every set is rebuilt, even one that got no new readings; if a new reading is
                // older than all the others, it becomes InitialPosition and every displacement
                // shifts.
                mset.RegenerateTimeLine();
            }
        }

        public List<sMonitoringPointRaw> GetAsRaw()
        {
            List<sMonitoringPointRaw> points = new List<sMonitoringPointRaw>();
            foreach (TopoMeasurementSet mset in Measurements)
            {
                foreach (sTopoPoint p in mset.Points)
                {
                    // Only the name, set tag, timestamp and coordinates are carried over, and
                    // readings from the default group come back with the set name Default.
                    sMonitoringPointRaw m = new sMonitoringPointRaw();
                    m.Name = p.Name;
                    m.MeasurementSet = mset.Tag;
                    m.TimeStamp = p.TimeStamp;
                    m.x = p.x;
                    m.y = p.y;
                    m.z = p.z;

                    points.Add(m);
                }
            }
            return points;
        }

        /// <summary>
        /// TryParse uses the given cultureInfo. An unparsable
        /// string gives DateTime.MinValue, which callers treat as "no date".
        /// </summary>
        public static DateTime ConvertStringToDate(string TimeStamp, CultureInfo cultureInfo)
        {
            // A null string also fails to parse and gives DateTime.MinValue.
            if (DateTime.TryParse(TimeStamp, cultureInfo, DateTimeStyles.None, out DateTime parsedDate))
            {
                return parsedDate;
            }

            return DateTime.MinValue;
        }
    }
}
