/*
 * Checks TimeLine queries on events added out of date order, and the timeline a TopoMeasurementSet
 * builds from its dated points.
 */
using System;
using System.Collections.Generic;
using DeepEx2.Monitoring;
using DeepEx2.TimeEvents;
using ValriLix;
using ValriLix.Entities;
using Xunit;

namespace DeepEx2.Tests
{
    public class TimeLineTests
    {
        /// <summary>
        /// Dates each event on the 1st of the given month of 2023, so month order is time order.
        /// </summary>
        private static ConstructionTimeEvent Ev(string tag, string obj, int month, bool active)
        {
            ConstructionTimeEvent e = new ConstructionTimeEvent { Tag = tag, ObjectReference = obj, TimeStamp = new DateTime(2023, month, 1) };
            e.State.IsActive = active;
            return e;
        }

        [Fact]
        public void QueriesOnSortedEvents()
        {
            TimeLine t = new TimeLine();
            t.AddEvent(Ev("e3", "W1", 3, true));
            // These are added after e3 and in reverse order, yet the assertions below expect e1,
            // e2, e3 order, so the timeline keeps its events sorted by time.
            t.AddEventsList(new List<ConstructionTimeEvent> { Ev("e2", "W2", 2, false), Ev("e1", "W1", 1, true) });
            DateTime from = new DateTime(2023, 1, 1), to = new DateTime(2023, 2, 1);

            // Both ends are inclusive: e1 on 1 Jan and e2 on 1 Feb both fall in the range, and
            // passing true keeps only active events, which drops e2.
            Assert.Equal(new[] { "e1", "e2" }, t.GetEventsBetweenTime(from, to, false).ConvertAll(e => e.Tag));
            Assert.Equal(new[] { "e1" }, t.GetEventsBetweenTime(from, to, true).ConvertAll(e => e.Tag));
            Assert.Equal("e2", t.GetLastEventBeforeTime(new DateTime(2023, 2, 15), false).Tag);
            Assert.Equal("e1", t.GetLastEventBeforeTime(new DateTime(2023, 2, 15), true).Tag);
            // Nothing lies before 1 Dec 2022, so null comes back rather than an exception.
            Assert.Null(t.GetLastEventBeforeTime(new DateTime(2022, 12, 1), false));
            Assert.Equal(new[] { "e1", "e3" }, t.GetEventsByObject(DateTime.MinValue, DateTime.MaxValue, "W1").ConvertAll(e => e.Tag));
            // W9 matches no event and adds nothing.
            Assert.Equal(new[] { "e2" }, t.GetEventsByObjectList(DateTime.MinValue, DateTime.MaxValue, new List<string> { "W2", "W9" }).ConvertAll(e => e.Tag));
            Assert.Equal("e1", t.GetFirstEvent().Tag);
            Assert.Equal("e3", t.GetLastEvent().Tag);
        }

        [Fact]
        public void RegenerateTimeLine_DatedPointsOnlyInitialIsEarliest()
        {
            TopoMeasurementSet s = new TopoMeasurementSet { Tag = "S1" };
            s.Points.Add(new sTopoPoint(new sVector3(2, 2, 2)) { Name = "late", TimeStamp = "2023-05-02 10:00" });
            s.Points.Add(new sTopoPoint(new sVector3(1, 1, 1)) { Name = "early", TimeStamp = "2023-05-01 09:30" });
            // A timestamp that does not parse leaves the point out of the timeline.
            s.Points.Add(new sTopoPoint(new sVector3(9, 9, 9)) { Name = "undated", TimeStamp = "n/a" });
            s.RegenerateTimeLine();

            TimeLine t = s.GetTimeline();
            Assert.Equal("S1", t.Tag);
            Assert.Equal(new[] { "early", "late" }, t.TimeEvents.ConvertAll(e => e.Tag));
            Assert.Equal(new DateTime(2023, 5, 1, 9, 30, 0), t.GetFirstEvent().TimeStamp);
            Assert.Equal(ObjectType.DISPLACEMENT_GENERIC, t.GetFirstEvent().ObjectType);
            // InitialPosition comes from the earliest reading, not the first one added.
            Assert.Equal(1.0, s.InitialPosition.x);
        }
    }
}
