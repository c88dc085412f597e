// Stand-in for ArcObjects' ArcInfo (coverage) workspace factory (not ESRI's assemblies): a coverage
// workspace is a folder holding an "info" folder; the stand-in reads no coverages and says so.
using System;
using System.IO;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.DataSourcesFile
{
    [System.Runtime.InteropServices.ProgId("esriDataSourcesFile.ArcInfoWorkspaceFactory")]
    public class ArcInfoWorkspaceFactoryClass : IWorkspaceFactory2
    {
        static Exception NotHere(string path) { return new NotSupportedException("ArcInfo coverages are not read by the stand-in: " + path); }
        public IWorkspaceName Create(string parentDirectory, string name, IPropertySet connectionProperties, int hWnd) { throw NotHere(Path.Combine(parentDirectory, name)); }
        public IWorkspace OpenFromFile(string fileName, int hWnd) { throw NotHere(fileName); }
        public bool IsWorkspace(string fileName) { return Directory.Exists(Path.Combine(fileName, "info")); }
    }
}
