/*
 * Holds a project as one shared definitions database plus a list of site models, and reads and
 * writes it as XML through Utilities.XML. After a file is read, RegenerateDictionaries points the
 * static DeepExEntity.dbRef at this project's database, so entity look-ups follow whichever
 * project did that last. SiteModelDx keeps one list per kind of object. It adds, clears and finds
 * entries by tag with linear scans that return the first match. Wale helpers follow connection
 * tags to the neighbouring wale and turn the azimuth difference into an angle from 0 up to 360
 * degrees.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Serialization;
using ValriLix;
using ValriLix.Entities;

namespace DeepExLink
{
    /// <summary>The 3D project: its shared definitions and its site models.</summary>
    public class DeepExProject
    {
        /// <summary>
        /// The definitions that RegenerateDictionaries hands to every entity through the static
        /// DeepExEntity.dbRef.
        /// </summary>
        public DeepExRefTypeDatabase GlobalProjectDB { get; set; } = new DeepExRefTypeDatabase();
        public List<SiteModelDx> SiteModelList { get; set; } = new List<SiteModelDx>();
        /// <summary>
        /// Not checked when set; CurrentModel resets an out-of-range value to 0 the next time it
        /// runs.
        /// </summary>
        public int CurrentModelIndex { get; set; }

        /// <summary>The site model in use; a project without one gets an empty one.</summary>
        public SiteModelDx CurrentModel()
        {
            // This call changes state: an empty list gets a new model first, so the index below is
            // always valid. For example, with three models and index 5, the index becomes 0 and
            // the first model is returned.
            if (SiteModelList.Count == 0) SiteModelList.Add(new SiteModelDx());
            if (CurrentModelIndex < 0 || CurrentModelIndex >= SiteModelList.Count) CurrentModelIndex = 0;
            return SiteModelList[CurrentModelIndex];
        }

        public bool ExportToXML(string fileName)
        {
            // Returns false instead of throwing, because Utilities.XML catches any exception
            // raised while writing, such as an unwritable path.
            return Utilities.XML.ExportToXML(this, fileName);
        }

        /// <summary>The project in the file, with its look-ups rebuilt, or Nothing.</summary>
        public static DeepExProject ImportFromXML(string fileName)
        {
            // A missing file gives null without trying to read it.
            if (!File.Exists(fileName)) return null;
            // Also null when the file can't be read or its XML doesn't fit the type, since the
            // import catches the exception.
            DeepExProject p = Utilities.XML.ImportFromXML<DeepExProject>(fileName);
            // Needed because dbRef is static, and XmlSerializer neither reads nor writes static
            // members, so a loaded project has no look-ups until this runs.
            if (p != null) p.RegenerateDictionaries();
            return p;
        }

        /// <summary>Points the entities' look-ups at this project's definitions.</summary>
        public void RegenerateDictionaries()
        {
            // One static reference for all entities: the project that called this last wins.
            DeepExEntity.dbRef = GlobalProjectDB;
        }

        /// <summary>
        /// Mends what a read file may leave out: missing lists, segments' parent tags and items
        /// without a tag.
        /// </summary>
        public void AuditAndFix()
        {
            // Walks every model, every perimeter and every segment.
            foreach (SiteModelDx m in SiteModelList)
                foreach (WallPerimeterDx p in m.WallPerimeterList)
                    foreach (WallSegmentDx s in p.WallSegments)
                    {
                        // Overwrites the segment's parent tag with the tag of the perimeter that
                        // actually holds it.
                        s.ParentPerimeterTag = p.Tag;
                        // Only items with a null or empty tag are named; the others keep theirs.
                        // For segment "S1" with NextItemTagIndex 3, the item becomes "S1_ITEM_3"
                        // and the counter moves to 4, so the next nameless item gets "S1_ITEM_4".
                        foreach (WallItemDx i in s.ItemList)
                            if (string.IsNullOrEmpty(i.Tag)) i.Tag = s.Tag + "_ITEM_" + (s.NextItemTagIndex++);
                    }
        }
    }

    /// <summary>A site: its stages, walls, wales, supports and the rest, with look-ups by tag.</summary>
    public class SiteModelDx
    {
        public string Name { get; set; } = "";
        public List<StageDx> StagesList { get; set; } = new List<StageDx>();
        public List<WallPerimeterDx> WallPerimeterList { get; set; } = new List<WallPerimeterDx>();
        public List<WaleSegmentDx> WalesList { get; set; } = new List<WaleSegmentDx>();
        public List<SupportDx> SupportsList { get; set; } = new List<SupportDx>();
        public List<FootingsDx> FootingsList { get; set; } = new List<FootingsDx>();
        public List<BuildingDx> BuildingsList { get; set; } = new List<BuildingDx>();
        public List<BearingPlateDX> BearingPlateList { get; set; } = new List<BearingPlateDX>();
        public List<GraphDx> ResultGraphsList { get; set; } = new List<GraphDx>();
        public List<BoringDx> BoringsList { get; set; } = new List<BoringDx>();
        public List<SoilTypeDx> SoilsList { get; set; } = new List<SoilTypeDx>();
        public List<TunnelNetworkDx> TunnelNetworkList { get; set; } = new List<TunnelNetworkDx>();
        public List<TopoPointCollection> PointCollections { get; set; } = new List<TopoPointCollection>();

        /// <summary>
        /// Computed and not written to XML; it is -1 when there are no stages.
        /// </summary>
        [XmlIgnore]
        public int MaxStageIndex { get { return StagesList.Count - 1; } }

        /// <summary>Every survey point of the site, of all its collections.</summary>
        [XmlIgnore]
        public TopoPointCollection ActivePoints
        {
            get
            {
                // A new collection is built on every read, so adding to the result adds nothing to
                // PointCollections.
                var all = new TopoPointCollection();
                foreach (TopoPointCollection c in PointCollections) all.AddTopoPoints(c.Points);
                return all;
            }
        }

        public StageDx CreateNewStage(string tag, string name)
        {
            // The tag is not checked for uniqueness; the new stage goes last, so its index equals
            // MaxStageIndex afterwards.
            var s = new StageDx { Tag = tag, Name = name };
            StagesList.Add(s);
            return s;
        }

        /// <summary>
        /// Returns null outside 0 to Count-1 instead of throwing.
        /// </summary>
        public StageDx GetStageByIndex(int i) { return i >= 0 && i < StagesList.Count ? StagesList[i] : null; }

        public void AddWallPerimeter(WallPerimeterDx p) { WallPerimeterList.Add(p); }
        public void AddWale(WaleSegmentDx w) { WalesList.Add(w); }
        public void AddSupport(SupportDx s) { SupportsList.Add(s); }
        public void AddFooting(FootingsDx f) { FootingsList.Add(f); }
        public void AddBuilding(BuildingDx b) { BuildingsList.Add(b); }
        public void AddBearingPlate(BearingPlateDX b) { BearingPlateList.Add(b); }
        public void AddResultsGraph(GraphDx g) { ResultGraphsList.Add(g); }
        public void AddBoring(BoringDx b) { BoringsList.Add(b); }
        public void AddSoil(SoilTypeDx s) { SoilsList.Add(s); }
        public void AddTunnelNetwork(TunnelNetworkDx t) { TunnelNetworkList.Add(t); }

        /// <summary>
        /// Wraps the given points in a new collection, stores it and returns it so the caller can
        /// keep working with it.
        /// </summary>
        public TopoPointCollection AddTopoPointCollection(List<sTopoPoint> points)
        {
            var c = new TopoPointCollection();
            c.AddTopoPoints(points);
            PointCollections.Add(c);
            return c;
        }

        public void ResetWallPerimeters() { WallPerimeterList.Clear(); }
        public void ResetWales() { WalesList.Clear(); }
        public void ResetSupports() { SupportsList.Clear(); }
        public void ResetFootings() { FootingsList.Clear(); }
        public void ResetBuildings() { BuildingsList.Clear(); }
        public void ResetBearingPlateTypes() { BearingPlateList.Clear(); }
        public void ResetResultGraphs() { ResultGraphsList.Clear(); }
        public void ResetBorings() { BoringsList.Clear(); }
        public void ResetTunnels() { TunnelNetworkList.Clear(); }
        public void ResetPoints() { PointCollections.Clear(); }

        public void ClearAllSurfaces()
        {
            // The stages themselves stay; only their surfaces and surface sections are emptied.
            foreach (StageDx s in StagesList) { s.Surfaces.Clear(); s.SurfaceSections.Clear(); }
        }

        /// <summary>
        /// Copies the list, so later changes to the caller's list don't reach the entity; null
        /// gives an empty list rather than null.
        /// </summary>
        private static void SetStages(DeepExEntity e, List<int> stages) { e.ActiveStages = stages == null ? new List<int>() : new List<int>(stages); }
        public void SetSupportActiveStagesByIndex(SupportDx s, List<int> stages) { SetStages(s, stages); }
        public void SetWaleActiveStagesByIndex(WaleSegmentDx w, List<int> stages) { SetStages(w, stages); }
        public void SetFootingActiveStagesByIndex(FootingsDx f, List<int> stages) { SetStages(f, stages); }
        public void SetBuildingActiveStagesByIndex(BuildingDx b, List<int> stages) { SetStages(b, stages); }

        /// <summary>
        /// First perimeter with that tag, or null when none matches.
        /// </summary>
        public WallPerimeterDx GetWallPerimeter(string tag) { return WallPerimeterList.FirstOrDefault(p => p.Tag == tag); }
        public WallPerimeterDx GetWallPerimeterByIndex(int i) { return i >= 0 && i < WallPerimeterList.Count ? WallPerimeterList[i] : null; }
        /// <summary>
        /// -1 when no perimeter has that tag.
        /// </summary>
        public int GetWallPerimeterIndexByTag(string tag) { return WallPerimeterList.FindIndex(p => p.Tag == tag); }

        public WallPerimeterDx FindWallPerimeterContainingSegmentByTag(string segmentTag)
        {
            // The perimeter method used here searches that perimeter's segments by tag, so this
            // returns the first perimeter holding the segment, or null.
            return WallPerimeterList.FirstOrDefault(p => p.GetWallPerimeterIndexByTag(segmentTag) >= 0);
        }

        public WallSegmentDx FindSegmentByTag(string segmentTag)
        {
            WallPerimeterDx p = FindWallPerimeterContainingSegmentByTag(segmentTag);
            // Looks the index up a second time inside the perimeter that was found; returns null
            // when no perimeter holds the segment.
            return p == null ? null : p.WallSegments[p.GetWallPerimeterIndexByTag(segmentTag)];
        }

        /// <summary>Removes the segment of that tag from its perimeter; returns it (Nothing when none was there).</summary>
        public WallSegmentDx RemoveSegmentByTag(string segmentTag)
        {
            WallSegmentDx seg = FindSegmentByTag(segmentTag);
            // Removes every segment with the tag from every perimeter, while the returned segment
            // is only the first one found.
            foreach (WallPerimeterDx p in WallPerimeterList) p.WallSegments.RemoveAll(s => s.Tag == segmentTag);
            return seg;
        }

        public WaleSegmentDx GetWaleSegmentByTag(string tag) { return WalesList.FirstOrDefault(w => w.Tag == tag); }
        /// <summary>
        /// Null when the connection tag matches no wale.
        /// </summary>
        public WaleSegmentDx GetWaleConnectedAtStart(WaleSegmentDx w) { return GetWaleSegmentByTag(w.ConnectionTagStart); }
        public WaleSegmentDx GetWaleConnectedAtEnd(WaleSegmentDx w) { return GetWaleSegmentByTag(w.ConnectionTagEnd); }
        public BearingPlateDX GetBearingPlateType(string tag) { return BearingPlateList.FirstOrDefault(b => b.Tag == tag); }

        private static double Normalize(double deg)
        {
            // C#'s % keeps the sign of the left operand, so -90 stays -90 here and the line below
            // makes it 270; 450 becomes 90.
            deg %= 360.0;
            return deg < 0 ? deg + 360.0 : deg;
        }

        /// <summary>The turn from the wale at its start to it, 0 to 360 degrees (0 without one).</summary>
        public double GetWaleAngleFromPreviousNormalized(WaleSegmentDx w)
        {
            WaleSegmentDx prev = GetWaleConnectedAtStart(w);
            // For example, the previous wale at azimuth 350 and this one at 10 give 10 - 350 =
            // -340, which normalizes to 20.
            return prev == null ? 0.0 : Normalize(Geometry.Azimuth(w.Transform) - Geometry.Azimuth(prev.Transform));
        }

        /// <summary>The turn from it to the wale at its end, 0 to 360 degrees (0 without one).</summary>
        public double GetWaleAngleToNextNormalized(WaleSegmentDx w)
        {
            WaleSegmentDx next = GetWaleConnectedAtEnd(w);
            // Measured from this wale to the next: this one at 30 and the next at 300 give 270.
            return next == null ? 0.0 : Normalize(Geometry.Azimuth(next.Transform) - Geometry.Azimuth(w.Transform));
        }
    }
}
