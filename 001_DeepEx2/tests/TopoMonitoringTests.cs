/*
 * Checks that TopoMonitoring groups raw readings into measurement sets by set name and orders each
 * set by date. Displacements are taken from the earliest reading, sets are written back out as raw
 * readings, and later updates are merged into existing sets.
 */
using System;
using System.Collections.Generic;
using DeepEx2.Monitoring;
using ValriLix;
using ValriLix.Entities;
using ValriLix.FileIO;
using Xunit;

namespace DeepEx2.Tests
{
    public class TopoMonitoringTests
    {
        /// <summary>
        /// Builds one raw reading; its time stays a string that the import parses.
        /// </summary>
        private static sMonitoringPointRaw Raw(string name, string set, string time, double x, double y, double z)
        {
            return new sMonitoringPointRaw { Name = name, MeasurementSet = set, TimeStamp = time, x = x, y = y, z = z };
        }

        [Fact]
        public void ImportUpdateAndDisplacements()
        {
            TopoMonitoring m = new TopoMonitoring();
            m.ImportFromRaw(new List<sMonitoringPointRaw> {
                Raw("A2", "A", "2023-02-01 08:00", 10.3, 5, 1.8),
                Raw("A1", "A", "2023-01-01 08:00", 10, 5, 2),
                Raw("D1", "", "2023-01-01", 0, 0, 0),
                Raw("D2", null, "2023-01-02", 1, 0, 0) });

            // An empty and a null set name both land in the Default set, so A and Default make two
            // sets.
            Assert.Equal(2, m.Measurements.Count);
            TopoMeasurementSet a = m.Measurements.Find(s => s.Tag == "A");
            Assert.Equal(2, m.Measurements.Find(s => s.Tag == "Default").Points.Count);

            // displacements are taken from the earliest dated reading (A1), not the first listed
            sTopoPoint a2 = a.GetPointByName("A2");
            sVector3 d = a.GetDisplacementVector(a2);
            // A2 minus A1 is (10.3-10, 5-5, 1.8-2) = (0.3, 0, -0.2); the horizontal magnitude is
            // sqrt(0.3^2+0^2) = 0.3, and the vertical part is the z difference.
            Assert.Equal(0.3, d.x, 9); Assert.Equal(0.0, d.y, 9); Assert.Equal(-0.2, d.z, 9);
            Assert.Equal(0.3, a.GetHorizontalDisplacementMagnitude(a2), 9);
            Assert.Equal(-0.2, a.GetVerticalDisplacement(a2), 9);

            // Only A2 (1 Feb) lies between 15 Jan and 1 Mar; its string time parses with the hour
            // kept.
            List<TopoMeasurementSet.sMonitoringPoint> between = a.GetMeasurmentsBetweenTime(new DateTime(2023, 1, 15), new DateTime(2023, 3, 1));
            Assert.Equal("A2", Assert.Single(between).Name);
            Assert.Equal(new DateTime(2023, 2, 1, 8, 0, 0), between[0].Time);
            Assert.Equal("A1", a.GetLastMeasurementBeforeTime(new DateTime(2023, 1, 15)).Name);

            List<sMonitoringPointRaw> raw = m.GetAsRaw();
            Assert.Equal(4, raw.Count);
            // On export, a point read with a null set name carries Default, and its timestamp
            // string comes back as given.
            sMonitoringPointRaw r = raw.Find(p => p.Name == "D2");
            Assert.Equal("Default", r.MeasurementSet);
            Assert.Equal("2023-01-02", r.TimeStamp);
            Assert.Equal(1.0, r.x);

            // update: new reading for A, new set B, a point with no set is skipped
            m.UpdateFromRaw(new List<sMonitoringPointRaw> {
                Raw("A3", "A", "2023-03-01", 10.5, 5, 2),
                Raw("B1", "B", "2023-03-01", 7, 7, 7),
                Raw("X", null, "2023-03-01", 0, 0, 0) });
            // X has no set name and is skipped on update, so only B is added, giving A, Default
            // and B.
            Assert.Equal(3, m.Measurements.Count);
            Assert.Equal(3, a.Points.Count);
            Assert.Equal("A3", a.GetTimeline().GetLastEvent().Tag);
            // A new set takes its initial position from its one reading.
            Assert.Equal(7.0, m.Measurements.Find(s => s.Tag == "B").InitialPosition.z);
        }

        [Fact]
        public void UpdateAfterRepeatImport_AddsToFirstSetOfTheTag()
        {
            TopoMonitoring m = new TopoMonitoring();
            m.ImportFromRaw(new List<sMonitoringPointRaw> { Raw("A1", "A", "2023-01-01", 10, 5, 2) });
            // A repeat import adds a second set also tagged A rather than merging into the first.
            m.ImportFromRaw(new List<sMonitoringPointRaw> { Raw("A1", "A", "2023-01-01", 10, 5, 2) });

            m.UpdateFromRaw(new List<sMonitoringPointRaw> { Raw("A2", "A", "2023-02-01", 10.3, 5, 2) });
            Assert.Equal(2, m.Measurements.Count);
            // The update puts A2 into the first set tagged A, which now holds two points.
            Assert.Equal(2, m.Measurements[0].Points.Count);
        }

        [Fact]
        public void ReadingsSharingAPointName_MapToTheirOwnDates()
        {
            // one location read three times under its own name, listed out of date order
            TopoMonitoring m = new TopoMonitoring();
            m.ImportFromRaw(new List<sMonitoringPointRaw> {
                Raw("P", "P", "2023-02-01", 10.3, 5, 1.8),
                Raw("P", "P", "2023-01-01", 10, 5, 2),
                Raw("P", "P", "2023-03-01", 10.5, 5, 2) });
            // Three readings named P share one set, and each is matched to its own date rather
            // than to one point by name.
            TopoMeasurementSet p = Assert.Single(m.Measurements);

            Assert.Equal(10.0, p.InitialPosition.x);
            TopoMeasurementSet.sMonitoringPoint feb = Assert.Single(p.GetMeasurmentsBetweenTime(new DateTime(2023, 1, 15), new DateTime(2023, 2, 15)));
            Assert.Equal(10.3, feb.x);
            // The Feb reading minus the Jan one: 10.3 - 10 = 0.3.
            Assert.Equal(0.3, feb.Displacement.x, 9);
            Assert.Equal(10.5, p.GetLastMeasurementBeforeTime(new DateTime(2023, 3, 15)).x);
        }

        [Fact]
        public void MeasurementsFromTopoPoints_GoToDefaultSet()
        {
            List<sMonitoringPointRaw> raw = Utils.MeasurementsFromTopoPoints(new List<sTopoPoint> {
                new sTopoPoint(new sVector3(1, 2, 3)) { Name = "P1", TimeStamp = "2023-01-01" } });
            Assert.Equal("P1", raw[0].Name);
            Assert.Equal(3.0, raw[0].z);
            // The conversion copies the name and coordinates but not the timestamp.
            Assert.Null(raw[0].TimeStamp);

            TopoMonitoring m = new TopoMonitoring();
            m.ImportFromRaw(raw);
            // Readings built from topo points carry no set name, so the import puts them in
            // Default.
            Assert.Equal("Default", Assert.Single(m.Measurements).Tag);
        }
    }
}
