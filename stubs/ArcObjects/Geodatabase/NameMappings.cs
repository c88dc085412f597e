// Stand-in for ArcObjects' name enumerators, scratch workspaces, GeoDBDataTransfer name mapping
// and IGdbXmlExport.ExportDatasetsSchema (not ESRI's assemblies): a scratch workspace is a new
// file geodatabase in the temp folder; a mapping gives each name its target name in a workspace
// (feature classes of a mapped feature dataset become its children); the schema export writes
// the mapped datasets, under their target names, with the source workspace's domains.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.esriSystem
{
    public interface IEnumName { IName Next(); void Reset(); }
    public interface IEnumNameEdit { void Add(IName name); }
    public class NamesEnumerator : ListEnumerator<IName>, IEnumName, IEnumNameEdit
    {
        public NamesEnumerator() : base(new List<IName>()) { }
        public void Add(IName name) { List.Add(name); }
    }
    public class NamesEnumeratorClass : NamesEnumerator { }
}

namespace ESRI.ArcGIS.Geodatabase
{
    /// <summary>
    /// IScratchWorkspaceFactory declares only CreateNewScratchWorkspace here; ArcObjects' interface
    /// also has CurrentScratchWorkspace and DefaultScratchWorkspace.
    /// </summary>
    public interface IScratchWorkspaceFactory { IWorkspace CreateNewScratchWorkspace(); }
}

namespace ESRI.ArcGIS.DataSourcesGDB
{
    public class ScratchWorkspaceFactory : IScratchWorkspaceFactory
    {
        public IWorkspace CreateNewScratchWorkspace()
        {
            var f = new FileGDBWorkspaceFactory();
            return (IWorkspace)((IName)f.Create(Path.GetTempPath(), "scratch_" + Guid.NewGuid().ToString("N") + ".gdb", null, 0)).Open();
        }
    }
    public class ScratchWorkspaceFactoryClass : ScratchWorkspaceFactory { }
}

namespace ESRI.ArcGIS.GeoDatabaseDistributed
{
    public partial interface INameMapping { IEnumNameMapping Children { get; } string GetSuggestedName(IName workspaceName); }
    public partial class NameMapping
    {
        internal IDatasetName Source;
        internal readonly List<NameMapping> Kids = new List<NameMapping>();
        public IEnumNameMapping Children { get { return Kids.Count == 0 ? null : new EnumNameMapping(Kids); } }
        public string GetSuggestedName(IName workspaceName)
        {
            var ws = (GdbWorkspace)workspaceName.Open();
            string t = Name;
            for (int i = 1; ws.Item(t) != null; i++) t = Name + "_" + i;
            return t;
        }
    }

    /// <summary>
    /// Only GenerateNameMapping is declared; ArcObjects' IGeoDBDataTransfer also has Transfer,
    /// which copies the mapped datasets to the target.
    /// </summary>
    public interface IGeoDBDataTransfer { bool GenerateNameMapping(IEnumName fromNames, IName toName, out IEnumNameMapping fromNameMapping); }
    public class GeoDBDataTransfer : IGeoDBDataTransfer
    {
        /// <summary>True when a target name is taken in the target workspace.</summary>
        public bool GenerateNameMapping(IEnumName fromNames, IName toName, out IEnumNameMapping fromNameMapping)
        {
            var target = (GdbWorkspace)toName.Open();
            var all = new List<NameMapping>();
            fromNames.Reset();
            for (var n = fromNames.Next(); n != null; n = fromNames.Next())
            {
                var dn = (IDatasetName)n;
                all.Add(new NameMapping { Name = dn.Name, TargetName = dn.Name, NameConflicts = target.Item(dn.Name) != null, DatasetType = dn.Type, Source = dn });
            }
            var top = new List<NameMapping>();
            foreach (var m in all)
            {
                var fc = m.Source as IFeatureClassName;
                var fd = fc == null || m.DatasetType != esriDatasetType.esriDTFeatureClass ? null : fc.FeatureDatasetName;
                var parent = fd == null ? null : all.FirstOrDefault(p => p.DatasetType == esriDatasetType.esriDTFeatureDataset && string.Equals(p.Name, fd.Name, StringComparison.OrdinalIgnoreCase));
                if (parent != null) parent.Kids.Add(m); else top.Add(m);
            }
            fromNameMapping = new EnumNameMapping(top);
            return all.Any(m => m.NameConflicts);
        }
    }
    public class GeoDBDataTransferClass : GeoDBDataTransfer { }

    public partial interface IGdbXmlExport { void ExportDatasetsSchema(IEnumNameMapping enumNameMapping, string xmlPath, bool binaryGeometry, bool compressed); }
    public partial class GdbExporter
    {
        public void ExportDatasetsSchema(IEnumNameMapping enumNameMapping, string xmlPath, bool binaryGeometry, bool compressed)
        {
            var top = ((EnumNameMapping)enumNameMapping).List;
            if (top.Count == 0) throw new ArgumentException("No datasets to export.");
            var ws = (GdbWorkspace)((IName)top[0].Source.WorkspaceName).Open();
            var defs = new XElement("DatasetDefinitions", new XAttribute(Xw.Xsi + "type", "esri:ArrayOfDataElement"));
            foreach (var m in top)
            {
                var e = Renamed(Element(ws, m.Name), m);
                var ch = e.Element("Children");
                if (ch != null) { ch.RemoveNodes(); foreach (var k in m.Kids) ch.Add(Renamed(Element(ws, k.Name), k)); }
                defs.Add(e);
            }
            ExportWorkspaceSchema(ws, xmlPath, binaryGeometry, compressed);
            var doc = XDocument.Load(xmlPath.Replace('\\', '/'));
            doc.Root.Element("WorkspaceDefinition").Element("DatasetDefinitions").ReplaceWith(defs);
            doc.Save(xmlPath.Replace('\\', '/'));
        }
        static XElement Renamed(XElement e, NameMapping m)
        {
            e.SetElementValue("Name", m.TargetName);
            var p = e.Element("CatalogPath");
            if (p != null) p.Value = p.Value.Substring(0, p.Value.LastIndexOf('=') + 1) + m.TargetName;
            return e;
        }
    }
}
