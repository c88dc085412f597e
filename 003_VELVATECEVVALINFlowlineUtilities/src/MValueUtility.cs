namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using log4net;
    using log4net.Appender;
    using log4net.Core;
    using VELVATEC.EVVALIN.FlowlineUtilities.Properties;
    using File = System.IO.File;
    using Path = System.IO.Path;

    /// <summary>
    /// Sets flowline M values by NHD's reach measures: per ReachCode, 0 at the reach's downstream end to 100 at its upstream end, in proportion to length.
    /// Flowlines are digitized downstream, so the lines of a reach chain upstream from a line's from point to the next line's to point.
    /// </summary>
    public class MValueUtility
    {
        #region Methods

        /// <summary>
        /// Sets the M values of every flowline of the feature class.
        /// </summary>
        /// <param name="fc">The flowline feature class.</param>
        /// <param name="logPath">The log file.</param>
        /// <param name="startEditSession">True to start and stop an edit session around the update.</param>
        /// <returns>True if set, false if it failed (the error is logged).</returns>
        public bool CalculateMValues(IFeatureClass fc, string logPath, bool startEditSession)
        {
            IWorkspaceEdit edit = (IWorkspaceEdit)((IDataset)fc).Workspace;
            try
            {
                int rc = fc.FindField(Settings.Default.Field_Reachcode);
                Dictionary<string, List<IFeature>> reaches = new Dictionary<string, List<IFeature>>();
                IFeatureCursor cursor = fc.Search(null, false);
                for (IFeature f = cursor.NextFeature(); f != null; f = cursor.NextFeature())
                {
                    string code = f.get_Value(rc).ToString().Trim();
                    if (code == "")
                    {
                        code = "OID " + f.OID;
                    }

                    if (!reaches.ContainsKey(code))
                    {
                        reaches[code] = new List<IFeature>();
                    }

                    reaches[code].Add(f);
                }

                if (startEditSession)
                {
                    edit.StartEditing(false);
                    edit.StartEditOperation();
                }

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

                if (startEditSession)
                {
                    edit.StopEditOperation();
                    edit.StopEditing(true);
                }

                Log(logPath, string.Format("{0}: M values set on {1} reach(es).", ((IDataset)fc).Name, reaches.Count));
                return true;
            }
            catch (Exception ex)
            {
                if (startEditSession && edit.IsBeingEdited())
                {
                    edit.StopEditing(false);
                }

                Log(logPath, "M-value calculation failed: " + ex);
                return false;
            }
        }

        /// <summary>
        /// Orders the reach's lines from its downstream end up: a line no other line continues downstream, then the line ending at its from point, and so on.
        /// </summary>
        /// <param name="reach">The lines of one reach.</param>
        /// <returns>The lines in upstream order.</returns>
        private static List<IFeature> Upstream(List<IFeature> reach)
        {
            List<IFeature> left = new List<IFeature>(reach);
            List<IFeature> ordered = new List<IFeature>();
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

        /// <summary>
        /// Gets the from point of the line feature.
        /// </summary>
        /// <param name="f">The line feature.</param>
        /// <returns>The from point.</returns>
        private static IPoint From(IFeature f)
        {
            return ((IPolyline)f.Shape).FromPoint;
        }

        /// <summary>
        /// Gets the to point of the line feature.
        /// </summary>
        /// <param name="f">The line feature.</param>
        /// <returns>The to point.</returns>
        private static IPoint To(IFeature f)
        {
            return ((IPolyline)f.Shape).ToPoint;
        }

        /// <summary>
        /// Writes the message to the log4net file appenders holding the log file open (the caller's log); without one, appends it to the file.
        /// </summary>
        /// <param name="logPath">The log file; nothing is written if empty.</param>
        /// <param name="message">The message.</param>
        private static void Log(string logPath, string message)
        {
            if (string.IsNullOrEmpty(logPath))
            {
                return;
            }

            string path = Path.GetFullPath(logPath);
            List<FileAppender> held = LogManager.GetRepository().GetAppenders().OfType<FileAppender>().Where(a => Path.GetFullPath(a.File) == path).ToList();
            foreach (FileAppender a in held)
            {
                a.DoAppend(new LoggingEvent(typeof(MValueUtility), LogManager.GetRepository(), "MValueUtility", Level.Info, message, null));
            }

            if (held.Count == 0)
            {
                File.AppendAllText(path, DateTime.Now + " MValueUtility - " + message + Environment.NewLine);
            }
        }

        #endregion
    }
}
