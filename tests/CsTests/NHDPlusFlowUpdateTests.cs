/*
 * A single test builds a 2.2-template file geodatabase in a new temporary directory and adds an
 * InNetwork field to NHDFlowline. It writes three flowlines and six NHDFlow rows, runs
 * NHDPlusFlowUpdate over them, and then compares the remaining flow rows, sorted, with the
 * expected starts, ends and kept connections.
 */
using System;
using System.Collections.Generic;
using Path = System.IO.Path;
using Directory = System.IO.Directory;
using System.Linq;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using VELVATEC.EVVALIN.NHDUtilities.UpdateFlowsNHDPlus;
using VELVATEC.EVVALIN.NHDUtilities.Utilities;
using VELVATEC.EVVALIN.NHDUtilities.XmlUtilities;
using Xunit;

namespace CsTests
{
    public class NHDPlusFlowUpdateTests
    {
        /// <summary>
        /// Returns the table written to, not the new row's OID.
        /// </summary>
        static ITable Add(IWorkspace ws, string table, Dictionary<string, object> values, IGeometry shape = null)
        {
            var t = ((IFeatureWorkspace)ws).OpenTable(table);
            var r = t.CreateRow();
            foreach (var v in values) r.set_Value(t.FindField(v.Key), v.Value);
            if (shape != null) ((IFeature)r).Shape = shape;
            r.Store();
            return t;
        }

        /// <summary>
        /// Each line is a unit segment from (x,0) to (x+1,0), so P, Q and R, placed at x 0, 1 and
        /// 2, meet end to end.
        /// </summary>
        static void Flowline(IWorkspace ws, string permId, int inNetwork, int flowDir, double x)
        {
            IPointCollection line = new PolylineClass();
            line.AddPoint(new PointClass { X = x, Y = 0 });
            line.AddPoint(new PointClass { X = x + 1, Y = 0 });
            Add(ws, "NHDFlowline", new Dictionary<string, object> { { "Permanent_Identifier", permId }, { "InNetwork", inNetwork }, { "FlowDir", flowDir }, { "FType", 460 } }, (IGeometry)line);
        }

        static void Flow(IWorkspace ws, string from, string to, int direction)
        {
            Add(ws, "NHDFlow", new Dictionary<string, object> { { "From_Permanent_Identifier", from }, { "To_Permanent_Identifier", to }, { "Direction", direction } });
        }

        /// <summary>P is outside the network and digitized with flow: its rows become a start and an end; duplicates (P→Q, Q→P) and the resulting 0→0 row go.</summary>
        [Fact]
        public void UpdateNHDPlusFlow_TurnsRowsOfLinesOutsideTheNetworkIntoStartsAndEnds()
        {
            string dir = Path.Combine(Path.GetTempPath(), "nhdtest_" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            Environment.SetEnvironmentVariable("NHD_LOAD_LOGS", dir);
            IWorkspace ws = XmlHelper.CreateFileGdbFromXMLSchema(UtilityHelper.GetTemplatePath("2.2"), dir, "plus.gdb");
            ((IFeatureWorkspace)ws).OpenTable("NHDFlowline").AddField(new FieldClass { Name = "InNetwork", Type = esriFieldType.esriFieldTypeSmallInteger });
            // P and R are both outside the network (InNetwork 0), but P has FlowDir 1 and R has
            // FlowDir 0.
            Flowline(ws, "P", 0, 1, 0);
            Flowline(ws, "Q", 1, 1, 1);
            Flowline(ws, "R", 0, 0, 2);
            Flow(ws, "P", "Q", 709);
            // Each of P→Q and Q→P is written twice, and both pairs must collapse to a single row.
            Flow(ws, "P", "Q", 709);
            Flow(ws, "Q", "P", 709);
            Flow(ws, "Q", "P", 709);
            // Once P's rows are rewritten, this row would read 0→0, and it is expected to be
            // removed.
            Flow(ws, "0", "P", 712);
            Flow(ws, "Q", "R", 709);

            new NHDPlusFlowUpdate("NHDFlowline", "NHDFlow").UpdateNHDPlusFlow(ws);

            var t = ((IFeatureWorkspace)ws).OpenTable("NHDFlow");
            var rows = new List<string>();
            var c = t.Search(null, false);
            for (var r = c.NextRow(); r != null; r = c.NextRow())
                rows.Add(string.Format("{0}>{1}:{2}", r.get_Value(t.FindField("From_Permanent_Identifier")), r.get_Value(t.FindField("To_Permanent_Identifier")), r.get_Value(t.FindField("Direction"))));
            // An ordinal sort makes the check independent of table order. P→Q has become the start
            // 0>Q:712 and Q→P the end Q>0:713. Q>R:709 stays as written although R is outside the
            // network.
            Assert.Equal(new[] { "0>Q:712", "Q>0:713", "Q>R:709" }, rows.OrderBy(s => s, StringComparer.Ordinal).ToArray());
        }
    }
}
