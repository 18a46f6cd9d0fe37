/*
 * Holds the dated survey readings of one measurement set and works out how they move over time.
 * RegenerateTimeLine turns each reading with a parsable timestamp into an event on a time-sorted
 * TimeLine, and takes the earliest event's reading as InitialPosition. The query methods go
 * through GetTimeline, which builds that timeline on first use, and map each event back to its
 * reading by name and parsed timestamp. Displacements are measured against InitialPosition, so
 * they depend on a timeline having been built. Points added later reach the queries only after
 * RegenerateTimeLine runs again.
 */
using DeepEx2.TimeEvents;
using ValriLix;
using ValriLix.Entities;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace DeepEx2.Monitoring
{
    public class TopoMeasurementSet
    {

        public List<sTopoPoint> Points = new List<sTopoPoint>();
        public string Tag;
        public string Notes;
        public sVector3 InitialPosition = sVector3.Zero();
        public List<string> TypeTags = new List<string>();
        public List<string> AlertTags = new List<string>();
        /// <summary>
        /// Cached timeline that stays null until RegenerateTimeLine or GetTimeline first runs, and
        /// is not refreshed when Points changes.
        /// </summary>
        private TimeLine timeline = null;

        // graphic settings
        public int MyColor;
        public int MySymbol;
        public string Name;
        public bool ExcludeFromReport;
        public bool HasLongLat;
        public double Longitude;
        public double Latitude;

        public void RegenerateTimeLine()
        {
            TimeLine t = new TimeLine();
            t.Tag = Tag;

            foreach (sTopoPoint topoPoint in this.Points)
            {
                // A fresh list for each reading that holds at most one event; a reading whose
                // timestamp fails to parse adds nothing, so it never appears in queries or as the
                // initial point.
                List<ConstructionTimeEvent> evnts = new List<ConstructionTimeEvent>();
                // Parsed with en-US culture, so in numeric stamps the first number is read as the
                // month.
                DateTime TimeStamp = TopoMonitoring.ConvertStringToDate(topoPoint.TimeStamp, new CultureInfo("en-US"));

                if (TimeStamp != DateTime.MinValue)
                {
                    ConstructionTimeEvent d = new ConstructionTimeEvent();
                    d.Tag = topoPoint.Name;
                    d.ObjectType = ObjectType.DISPLACEMENT_GENERIC;
                    d.TimeStamp = TimeStamp;
                    d.State = new ConstructionEventState();
                    d.State.IsActive = true;
                    d.State.IsEnabled = true;

                    evnts.Add(d);
                }

                t.AddEventsList(evnts);
            }

            // After sorting, the first event is the earliest dated reading; when no reading has a
            // valid date, InitialPosition keeps its previous value.
            ConstructionTimeEvent firstEv = t.GetFirstEvent();
            if (firstEv != null)
            {
                // The event is found by name and timestamp, as several readings may share a name.
                sTopoPoint initialPoint = this.Points.Find(p => p.Name == firstEv.Tag && TopoMonitoring.ConvertStringToDate(p.TimeStamp, new CultureInfo("en-US")) == firstEv.TimeStamp);
                if (initialPoint != null)
                {
                    this.InitialPosition = new sVector3(initialPoint);
                }
            }

            this.timeline = t;
        }

        /// <summary>
        /// Events are inclusive at both ends. Each event maps to the first point sharing its name and timestamp.
        /// </summary>
        public List<sMonitoringPoint> GetMeasurmentsBetweenTime(DateTime startTime, DateTime endTime)
        {
            // Passing false keeps inactive events as well; the events come back in time order, and
            // so does the result.
            List<ConstructionTimeEvent> evntList = this.GetTimeline().GetEventsBetweenTime(startTime, endTime, false);
            List<sMonitoringPoint> mpoints = new List<sMonitoringPoint>();

            foreach (ConstructionTimeEvent c in evntList)
            {
                // Two identical readings give two events, and both map to the first reading, so
                // that reading appears twice in the result.
                foreach (sTopoPoint p in Points)
                {
                    if (p.Name == c.Tag && TopoMonitoring.ConvertStringToDate(p.TimeStamp, new CultureInfo("en-US")) == c.TimeStamp)
                    {
                        sMonitoringPoint mp = new sMonitoringPoint(p);
                        mp.Time = c.TimeStamp;
                        // Displacement is pt minus InitialPosition; with InitialPosition (10, 20,
                        // 5) and a reading at (10.5, 19, 4.8) it is (0.5, -1, -0.2).
                        mp.Displacement = this.GetDisplacementVector(p);

                        mpoints.Add(mp);
                        break;
                    }
                }
            }

            return mpoints;
        }
        
        /// <summary>
        /// The last dated reading at or before endTime, or null when there is none.
        /// </summary>
        public sMonitoringPoint GetLastMeasurementBeforeTime(DateTime endTime)
        {
            ConstructionTimeEvent c = GetTimeline().GetLastEventBeforeTime(endTime, false);

            if(c != null)
            {
                foreach (sTopoPoint p in Points)
                {
                    if (p.Name == c.Tag && TopoMonitoring.ConvertStringToDate(p.TimeStamp, new CultureInfo("en-US")) == c.TimeStamp)
                    {
                        sMonitoringPoint mp = new sMonitoringPoint(p);
                        mp.Time = c.TimeStamp;
                        mp.Displacement = this.GetDisplacementVector(p);

                        return mp;
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Matches on name alone, so when one point has several readings it returns whichever was
        /// added first; returns null when no reading matches.
        /// </summary>
        public sTopoPoint GetPointByName(string name)
        {
            foreach (sTopoPoint p in this.Points)
            {
                if (p.Name == name)
                {
                    return p;
                }
            }
            return null;
        }

        public TimeLine GetTimeline()
        {
            // Callers that change Points must call RegenerateTimeLine themselves, because a
            // timeline that already exists is returned as is.
            if(timeline == null)
            {
                RegenerateTimeLine();
            }
            return timeline;
        }

        public sVector3 GetDisplacementVector(sTopoPoint pt)
        {
            return  pt - this.InitialPosition;
        }

        public Double GetHorizontalDisplacementMagnitude(sTopoPoint pt)
        {
            // Both positions are cast to sVector2 before the distance is taken, so the result
            // carries no sign.
            return ((sVector2)this.InitialPosition).DistanceToVector((sVector2)pt);
        }
        public Double GetVerticalDisplacement(sTopoPoint pt)
        {
            // Signed: a reading at z 102.3 against an initial z of 100.0 gives +2.3, and a reading
            // below the start gives a negative value.
            return pt.z - this.InitialPosition.z;
        }

        /// <summary>
        /// A reading copied field by field from an sTopoPoint, plus the event time and displacement
        /// that the query methods fill in.
        /// </summary>
        public class sMonitoringPoint : sTopoPoint
        {
            public DateTime Time;
            public sVector3 Displacement;

            public sMonitoringPoint() : base() { }
            public sMonitoringPoint(sTopoPoint pnt) : base()
            {
                this.x = pnt.x;
                this.y = pnt.y;
                this.z = pnt.z;
                this.Name = pnt.Name;
                this.pcode = pnt.pcode;
                this.isHT = pnt.isHT;
                this.isStation = pnt.isStation;
                this.TimeStamp = pnt.TimeStamp;
                this.Handle = pnt.Handle;
            }
        }
    }
}
