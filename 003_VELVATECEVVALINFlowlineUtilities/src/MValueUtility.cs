// Sets flowline M values by NHD's reach measures: per ReachCode, 0 at the reach's downstream end to
// 100 at its upstream end, in proportion to length. Flowlines are digitized downstream, so the
// lines of a reach chain upstream from a line's from point to the next line's to point.
using System;
using System.Collections.Generic;
using File = System.IO.File;
using Path = System.IO.Path;
using System.Linq;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using log4net;
using log4net.Appender;
using log4net.Core;
using VELVATEC.EVVALIN.FlowlineUtilities.Properties;

namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    public class MValueUtility
    {
        // Sets the M values of every flowline of fc, logging to logPath; startEditSession starts and
        // stops an edit session around the update. False when it failed (the error is logged).
        public bool CalculateMValues(IFeatureClass fc, string logPath, bool startEditSession)
        {
            IWorkspaceEdit edit = (IWorkspaceEdit)((IDataset)fc).Workspace;
            try
            {
                int rc = fc.FindField(Settings.Default.Field_Reachcode);
                var reaches = new Dictionary<string, List<IFeature>>();
                IFeatureCursor cursor = fc.Search(null, false);
                for (IFeature f = cursor.NextFeature(); f != null; f = cursor.NextFeature())
                {
                    string code = f.get_Value(rc).ToString().Trim();
                    if (code == "") code = "OID " + f.OID;
                    if (!reaches.ContainsKey(code)) reaches[code] = new List<IFeature>();
                    reaches[code].Add(f);
                }
                if (startEditSession) { edit.StartEditing(false); edit.StartEditOperation(); }
                foreach (List<IFeature> reach in reaches.Values)
                {
                    List<IFeature> lines = Upstream(reach);
                    double total = lines.Sum(f => ((IPolyline)f.Shape).Length), done = 0;
                    foreach (IFeature f in lines)
                    {
                        IPolyline line = (IPolyline)f.ShapeCopy;
                        double length = line.Length;
                        ((IMAware)line).MAware = true;
                        ((IMSegmentation)line).SetAndInterpolateMsBetween(100 * (done + length) / total, 100 * done / total);
                        f.Shape = line;
                        f.Store();
                        done += length;
                    }
                }
                if (startEditSession) { edit.StopEditOperation(); edit.StopEditing(true); }
                Log(logPath, string.Format("{0}: M values set on {1} reach(es).", ((IDataset)fc).Name, reaches.Count));
                return true;
            }
            catch (Exception ex)
            {
                if (startEditSession && edit.IsBeingEdited()) edit.StopEditing(false);
                Log(logPath, "M-value calculation failed: " + ex);
                return false;
            }
        }

        // The reach's lines from its downstream end up: a line no other line continues downstream,
        // then the line ending at its from point, and so on.
        static List<IFeature> Upstream(List<IFeature> reach)
        {
            var left = new List<IFeature>(reach);
            var ordered = new List<IFeature>();
            while (left.Count > 0)
            {
                IFeature f = left.FirstOrDefault(a => !left.Any(b => b != a && GeometryFunctions.PointsAreEqual(From(b), To(a)))) ?? left[0];
                for (; f != null; f = left.FirstOrDefault(b => GeometryFunctions.PointsAreEqual(To(b), From(f))))
                {
                    ordered.Add(f);
                    left.Remove(f);
                }
            }
            return ordered;
        }

        static IPoint From(IFeature f) { return ((IPolyline)f.Shape).FromPoint; }
        static IPoint To(IFeature f) { return ((IPolyline)f.Shape).ToPoint; }

        // The log4net appenders holding logPath open (the caller's log) get the message; without one
        // it is appended to the file.
        static void Log(string logPath, string message)
        {
            if (string.IsNullOrEmpty(logPath)) return;
            string path = Path.GetFullPath(logPath);
            List<FileAppender> held = LogManager.GetRepository().GetAppenders().OfType<FileAppender>().Where(a => Path.GetFullPath(a.File) == path).ToList();
            foreach (FileAppender a in held)
                a.DoAppend(new LoggingEvent(typeof(MValueUtility), LogManager.GetRepository(), "MValueUtility", Level.Info, message, null));
            if (held.Count == 0)
                File.AppendAllText(path, DateTime.Now + " MValueUtility - " + message + Environment.NewLine);
        }
    }
}
