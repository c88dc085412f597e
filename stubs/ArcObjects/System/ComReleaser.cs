// Stand-in for ArcObjects ESRI.ArcGIS.ADF.ComReleaser (not the real ESRI assembly): releases COM
// objects and disposes managed stand-in objects; never throws for a managed object.
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;

namespace ESRI.ArcGIS.ADF
{
    public class ComReleaser : IDisposable
    {
        readonly List<object> _objects = new List<object>();
        public void ManageLifetime(object o) { if (o != null) _objects.Add(o); }
        public void Dispose() { foreach (var o in _objects) ReleaseCOMObject(o); _objects.Clear(); }
        public static void ReleaseCOMObject(object o)
        {
            if (o == null) return;
            if (Marshal.IsComObject(o)) { while (Marshal.ReleaseComObject(o) > 0) { } }
            else (o as IDisposable)?.Dispose();
        }
    }
}
