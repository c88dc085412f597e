// Stand-in for ArcObjects' geoprocessor (ESRI.ArcGIS.Geoprocessor, DataManagementTools; not
// ESRI's assemblies) with the one tool the suite runs: Copy, which copies a dataset's storage
// (a file geodatabase folder or a personal geodatabase file). Each run leaves its messages;
// severity 2 are errors, and a failed run throws.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.Geoprocessor
{
    public interface IGPProcess { }

    public class Geoprocessor
    {
        readonly List<KeyValuePair<int, string>> _messages = new List<KeyValuePair<int, string>>();
        public bool OverwriteOutput { get; set; }
        public bool AddOutputsToMap { get; set; } = true;
        public int MessageCount { get { return _messages.Count; } }
        public string GetMessage(int index) { return _messages[index].Value; }
        public string GetMessages(object severity) { return string.Join(Environment.NewLine, _messages.Where(m => m.Key == Convert.ToInt32(severity)).Select(m => m.Value)); }
        // The stand-in keeps no environment settings, so there is nothing to reset.
        public void ResetEnvironments() { }
        /// <summary>Runs the tool; returns its output.</summary>
        public object Execute(IGPProcess process, ITrackCancel trackCancel)
        {
            _messages.Clear();
            var copy = (DataManagementTools.Copy)process;
            string src = Path.GetFullPath(Convert.ToString(copy.in_data).Replace('\\', '/')), dst = Path.GetFullPath(Convert.ToString(copy.out_data).Replace('\\', '/'));
            _messages.Add(new KeyValuePair<int, string>(0, "Executing: Copy " + src + " " + dst));
            try
            {
                if (!Directory.Exists(src) && !File.Exists(src)) throw new IOException("Input does not exist: " + src);
                if (Directory.Exists(dst) || File.Exists(dst))
                {
                    if (!OverwriteOutput) throw new IOException("Output already exists: " + dst);
                    if (Directory.Exists(dst)) Directory.Delete(dst, true); else File.Delete(dst);
                }
                if (File.Exists(src)) File.Copy(src, dst);
                else foreach (var f in Directory.GetFiles(src, "*", SearchOption.AllDirectories))
                    {
                        var t = Path.Combine(dst, f.Substring(src.Length + 1));
                        Directory.CreateDirectory(Path.GetDirectoryName(t));
                        File.Copy(f, t);
                    }
            }
            catch (IOException e)
            {
                _messages.Add(new KeyValuePair<int, string>(2, e.Message));
                _messages.Add(new KeyValuePair<int, string>(2, "Failed to execute (Copy)."));
                throw new COMException("Copy failed: " + e.Message);
            }
            _messages.Add(new KeyValuePair<int, string>(0, "Succeeded."));
            return dst;
        }
    }
}

namespace ESRI.ArcGIS.DataManagementTools
{
    public class Copy : ESRI.ArcGIS.Geoprocessor.IGPProcess
    {
        public Copy(object in_data, object out_data) { this.in_data = in_data; this.out_data = out_data; }
        public object in_data { get; set; }
        public object out_data { get; set; }
    }
}
