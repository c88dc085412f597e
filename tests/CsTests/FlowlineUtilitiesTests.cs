/*
 * Tests of MicroGapUpdate, WBAreaPIDUtility and MValueUtility, each run against a new file
 * geodatabase built from the 2.2 template in its own temporary directory. xUnit creates the class
 * once per test, so every test starts from empty tables. The helpers write rows as field and value
 * pairs, build lines and rings from coordinate lists, and read back end points, FDate, WBArea PIDs
 * and metadata rows. The micro-gap tests lay out lines a millionth apart and check what moves,
 * what is deleted, what gets dated and which events fire. The WBArea tests lay overlapping
 * waterbodies and areas under artificial paths and check which PID is chosen.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using VELVATEC.EVVALIN.FlowlineUtilities;
using VELVATEC.EVVALIN.NHDUtilities.Utilities;
using VELVATEC.EVVALIN.NHDUtilities.XmlUtilities;
using Xunit;
using Directory = System.IO.Directory;
using File = System.IO.File;
using Path = System.IO.Path;

namespace CsTests
{
    public class FlowlineUtilitiesTests
    {
        /// <summary>
        /// The "N" format gives 32 hex digits with no hyphens, so each test instance gets a
        /// directory of its own.
        /// </summary>
        readonly string _dir = Path.Combine(Path.GetTempPath(), "nhdtest_" + Guid.NewGuid().ToString("N"));
        readonly IWorkspace _ws;
        IFeatureClass _fc;

        public FlowlineUtilitiesTests()
        {
            Directory.CreateDirectory(_dir);
            // Set before the geodatabase is created, so the variable already points at this test's
            // directory when the library runs.
            Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", _dir);
            _ws = XmlHelper.CreateFileGdbFromXMLSchema(UtilityHelper.GetTemplatePath("2.2"), _dir, "flow.gdb");
            _fc = ((IFeatureWorkspace)_ws).OpenFeatureClass("NHDFlowline");
        }

        /// <summary>
        /// pairs alternate field name and value, so an odd count throws at pairs[i + 1]. The shape
        /// is set only when one is given, which lets non-spatial tables such as
        /// NHDFeatureToMetadata be filled too. Returns the stored row's OID.
        /// </summary>
        int Add(string table, IGeometry shape, params object[] pairs)
        {
            var t = ((IFeatureWorkspace)_ws).OpenTable(table);
            var r = t.CreateRow();
            for (int i = 0; i < pairs.Length; i += 2) r.set_Value(t.FindField((string)pairs[i]), pairs[i + 1]);
            if (shape != null) ((IFeature)r).Shape = shape;
            r.Store();
            return r.OID;
        }

        /// <summary>
        /// Points are appended in the order given. Box traces the ring (x0,y0), (x0,y1), (x1,y1),
        /// (x1,y0) and closes it back at (x0,y0); for example Box(0,0,10,10) gives (0,0), (0,10),
        /// (10,10), (10,0), (0,0).
        /// </summary>
        static IGeometry Shape(IGeometry g, params double[] xy)
        {
            for (int i = 0; i < xy.Length; i += 2) ((IPointCollection)g).AddPoint(new PointClass { X = xy[i], Y = xy[i + 1] });
            return g;
        }
        static IGeometry Line(params double[] xy) { return Shape(new PolylineClass(), xy); }
        static IGeometry Box(double x0, double y0, double x1, double y1) { return Shape(new PolygonClass(), x0, y0, x0, y1, x1, y1, x1, y0, x0, y0); }

        /// <summary>
        /// Every flowline made here has FType 460; artificial paths come from Path558 instead.
        /// </summary>
        int Flowline(string pid, params double[] xy) { return Add("NHDFlowline", Line(xy), "Permanent_Identifier", pid, "FType", 460); }

        // "x0 y0>x1 y1" of a flowline, or "deleted".
        string Ends(int oid)
        {
            // A feature that is gone makes GetFeature throw ArgumentException, which is reported
            // as "deleted". Line(0,0,1,0) reads "0 0>1 0".
            try { var l = (IPolyline)_fc.GetFeature(oid).Shape; return l.FromPoint.X + " " + l.FromPoint.Y + ">" + l.ToPoint.X + " " + l.ToPoint.Y; }
            catch (ArgumentException) { return "deleted"; }
        }
        /// <summary>
        /// True once FDate holds any value other than DBNull.
        /// </summary>
        bool Dated(int oid) { return !(_fc.GetFeature(oid).get_Value(_fc.FindField("FDate")) is DBNull); }

        // A ends 1e-6 before B starts, with a micro-segment M across the gap.
        int[] NearMisses(double y)
        {
            // Returns the OIDs in the order A, M, B, all at height y.
            return new[] { Flowline("A", 0, y, 1, y), Flowline("M", 1, y, 1.000001, y), Flowline("B", 1.000001, y, 2, y) };
        }

        List<string> Events(MicroGapUpdate mg)
        {
            var seen = new List<string>();
            // Handlers append in firing order, so the list keeps the sequence of all three kinds
            // of event.
            mg.EditMade += (s, a) => seen.Add("edit " + string.Join(",", a.Values()));
            mg.FeatureChecked += (s, a) => seen.Add("checked " + a.Count);
            mg.FeatureReplaced += (s, a) => seen.Add("replaced " + string.Join(",", a.Values()));
            return seen;
        }

        /// <summary>R starts 1e-6 from where P and Q meet: R moves to their point, not they to R's.</summary>
        [Fact]
        public void MicroGapUpdate_SnapsNearMissesToTheMostCommonPointAndDeletesMicroSegments()
        {
            // P and Q share the point (1,5), so two line ends sit there against R's one end at
            // (1.000001,5).
            int r = Flowline("R", 1.000001, 5, 1.000001, 6);
            int p = Flowline("P", 0, 5, 1, 5), q = Flowline("Q", 1, 5, 2, 5);
            int[] amb = NearMisses(0);
            var mg = new MicroGapUpdate();
            var seen = Events(mg);

            mg.Update(ref _fc);

            // Only R moves: its start becomes (1,5). P and Q keep their geometry and stay undated,
            // as A does below.
            Assert.Equal(new[] { "1 5>1.000001 6", "0 5>1 5", "1 5>2 5" }, new[] { Ends(r), Ends(p), Ends(q) });
            // With no common point, the micro-segment M is deleted and B's start is moved onto A's
            // end at (1,0).
            Assert.Equal(new[] { "0 0>1 0", "deleted", "1 0>2 0" }, amb.Select(Ends).ToArray());
            // Only the two lines whose geometry changed, R and B, get an FDate.
            Assert.Equal(new[] { true, false, false, false, true }, new[] { r, p, q, amb[0], amb[2] }.Select(Dated).ToArray());
            // The second value is 1 for the two moved lines and 0 for the deleted micro-segment.
            Assert.Equal(new[] { "edit " + r + ",1", "edit " + amb[1] + ",0", "edit " + amb[2] + ",1" }, seen.Where(s => s.StartsWith("edit")).ToArray());
            // The final event reports 6, the number of flowlines in the class: R, P, Q, A, M and
            // B.
            Assert.Equal("checked 6", seen.Last());
        }

        [Fact]
        public void CheckFeaturesInSelectionSet_MendsOnlyAroundTheSelectedFeatures()
        {
            int[] amb = NearMisses(0), other = NearMisses(3);
            // The where clause keeps only A. Its ID set is what limits the mending.
            var oids = _fc.Select(new QueryFilterClass { WhereClause = "OBJECTID = " + amb[0] }, esriSelectionType.esriSelectionTypeHybrid, esriSelectionOption.esriSelectionOptionNormal, _ws).IDs;

            new MicroGapUpdate().CheckFeaturesInSelectionSet(ref _fc, oids);

            // The group at y = 3 has the same layout, yet it is left untouched because none of its
            // lines is selected.
            Assert.Equal(new[] { "0 0>1 0", "deleted", "1 0>2 0", "0 3>1 3", "1 3>1.000001 3", "1.000001 3>2 3" }, amb.Concat(other).Select(Ends).ToArray());
        }

        [Fact]
        public void CheckFeature_MendsAroundOneFeature()
        {
            int[] amb = NearMisses(0);
            var f = _fc.GetFeature(amb[0]);

            // Only the neighbourhood of A is checked, yet B is still moved and dated.
            new MicroGapUpdate().CheckFeature(ref _fc, ref f);

            Assert.Equal(new[] { "0 0>1 0", "deleted", "1 0>2 0" }, amb.Select(Ends).ToArray());
            Assert.True(Dated(amb[2]));
        }

        [Fact]
        public void ReplaceFeaturesAndGeometry_ReplacesSnappedFeaturesByDatedCopies()
        {
            int[] amb = NearMisses(0);
            var mg = new MicroGapUpdate();
            var seen = Events(mg);

            mg.ReplaceFeaturesAndGeometry(ref _fc);

            // This assumes the copy takes the next OID after B, the last feature created.
            int copy = amb[2] + 1;
            // Both M and the original B are deleted. The copy carries B's corrected shape,
            // starting at (1,0).
            Assert.Equal(new[] { "0 0>1 0", "deleted", "deleted", "1 0>2 0" }, amb.Concat(new[] { copy }).Select(Ends).ToArray());
            Assert.Equal("B", _fc.GetFeature(copy).get_Value(_fc.FindField("Permanent_Identifier")));
            Assert.True(Dated(copy));
            // The event carries the old OID, the new OID and the kept Permanent_Identifier.
            Assert.Contains("replaced " + amb[2] + "," + copy + ",B", seen);
        }

        // Waterbody and area features: a lake (390), a swamp (466), stream areas (460) and one crossed lake.
        void WaterAndAreas()
        {
            // Three groups: LAKE and AREA1 share the box 0..10; SWAMP, AREA2 and AREA3 share
            // 20..30; the narrow LAKE2 (x 40..42) lies inside AREA4 (x 38..50).
            Add("NHDWaterbody", Box(0, 0, 10, 10), "Permanent_Identifier", "LAKE", "FType", 390);
            Add("NHDArea", Box(0, 0, 10, 10), "Permanent_Identifier", "AREA1", "FType", 460);
            Add("NHDWaterbody", Box(20, 0, 30, 10), "Permanent_Identifier", "SWAMP", "FType", 466);
            Add("NHDArea", Box(20, 0, 30, 10), "Permanent_Identifier", "AREA2", "FType", 460);
            Add("NHDArea", Box(20, 0, 30, 10), "Permanent_Identifier", "AREA3", "FType", 460);
            Add("NHDWaterbody", Box(40, 0, 42, 10), "Permanent_Identifier", "LAKE2", "FType", 390);
            Add("NHDArea", Box(38, 0, 50, 10), "Permanent_Identifier", "AREA4", "FType", 460);
        }

        /// <summary>
        /// wbArea may be null, leaving WBArea_Permanent_Identifier empty.
        /// </summary>
        int Path558(string pid, string wbArea, params double[] xy)
        {
            return Add("NHDFlowline", Line(xy), "Permanent_Identifier", pid, "FType", 558, "WBArea_Permanent_Identifier", wbArea);
        }

        string WbArea(int oid) { return _fc.GetFeature(oid).get_Value(_fc.FindField("WBArea_Permanent_Identifier")).ToString(); }

        List<string> MetadataRows()
        {
            var t = ((IFeatureWorkspace)_ws).OpenTable("NHDFeatureToMetadata");
            var rows = new List<string>();
            var c = t.Search(null, false);
            // Each row is read as "PID:ProcessID".
            for (var r = c.NextRow(); r != null; r = c.NextRow()) rows.Add(r.get_Value(t.FindField("Permanent_Identifier")) + ":" + r.get_Value(t.FindField("Meta_ProcessID")));
            return rows;
        }

        /// <summary>One intersecting feature is taken as it is; among several, a containing lake/pond comes first,
        /// then stream areas (greatest OID), then other waterbodies; a current PID among them is kept.</summary>
        [Fact]
        public void GetBestWBAreaPID_FollowsThePriorityRules()
        {
            WaterAndAreas();
            var f = new[] {
                Path558("F1", null, 1, 1, 2, 2), Path558("F2", null, 21, 1, 22, 2), Path558("F3", null, 39, 1, 41, 1),
                Path558("F4", "SWAMP", 21, 1, 22, 2), Path558("F5", null, 55, 5, 52, 5, 49, 5), Path558("F6", null, 70, 0, 71, 0) };
            var util = new WBAreaPIDUtility((IFeatureWorkspace)_ws);

            var best = f.Select(oid => util.GetBestWBAreaPID(_fc.GetFeature(oid))).ToArray();

            // F1 lies inside LAKE, so LAKE wins over AREA1. F2 meets only a swamp and two stream
            // areas, so AREA3 wins with the greater OID. F3 runs from 39 to 41 and crosses LAKE2's
            // edge at 40, so the lake does not contain it and AREA4 wins. F4 already holds SWAMP,
            // which is among the features it meets, so SWAMP is kept. F5 meets only AREA4. F6 at x
            // 70 meets nothing and gets "".
            Assert.Equal(new[] { "LAKE", "AREA3", "AREA4", "SWAMP", "AREA4", "" }, best);
        }

        [Fact]
        public void FixAllWBAreaPIDs_UpdatesArtificialPathsAndLinksThemToTheProcess()
        {
            WaterAndAreas();
            int f1 = Path558("F1", null, 1, 1, 2, 2), f2 = Path558("F2", "AREA2", 21, 1, 22, 2), f3 = Path558("F3", "LAKE", 39, 1, 41, 1);
            int stream = Flowline("S", 1, 1, 2, 2);
            Add("NHDFeatureToMetadata", null, "Permanent_Identifier", "F3", "Meta_ProcessID", "P1");

            new WBAreaPIDUtility((IFeatureWorkspace)_ws).FixAllWBAreaPIDs("P1");

            // F1 is filled with LAKE. F2's AREA2 is current and stays. F3's LAKE is not among
            // LAKE2 and AREA4, so it becomes AREA4. The FType 460 stream is left empty.
            Assert.Equal(new[] { "LAKE", "AREA2", "AREA4", "" }, new[] { f1, f2, f3, stream }.Select(WbArea).ToArray());
            // F3 already had a P1 row, and no second one is added. F2 did not change, so it gets
            // no row.
            Assert.Equal(new[] { "F1:P1", "F3:P1" }, MetadataRows().OrderBy(s => s).ToArray());
        }

        [Fact]
        public void FixWBAreaPID_UpdatesOnceAndAddsTheMetadataRow()
        {
            WaterAndAreas();
            int f1 = Path558("F1", "OLD", 1, 1, 2, 2);
            var util = new WBAreaPIDUtility((IFeatureWorkspace)_ws);

            // The first call replaces OLD with LAKE and returns true. The second finds LAKE
            // already set and returns false without adding another row.
            Assert.True(util.FixWBAreaPID(_fc.GetFeature(f1), "P2", true));
            Assert.False(util.FixWBAreaPID(_fc.GetFeature(f1), "P2", true));
            Assert.Equal("LAKE", WbArea(f1));
            Assert.Equal(new[] { "F1:P2" }, MetadataRows().ToArray());
        }

        [Fact]
        public void CalculateMValues_ReturnsFalseAndLogsTheErrorOfAClassWithoutReachCode()
        {
            Add("NHDLine", Line(0, 0, 1, 0));
            string log = Path.Combine(_dir, "m.log");

            // NHDLine is expected to fail here. The call must return false, write the failure to
            // the given log and leave no edit session open, which the last assert checks.
            Assert.False(new MValueUtility().CalculateMValues(((IFeatureWorkspace)_ws).OpenFeatureClass("NHDLine"), log, true));

            Assert.Contains("M-value calculation failed", File.ReadAllText(log));
            Assert.False(((IWorkspaceEdit)_ws).IsBeingEdited());
        }
    }
}
