// Stand-in for ArcMap's map document (ESRI.ArcGIS.ArcMapUI, Carto, Display; not ESRI's
// assemblies): a document with one map of feature layers, each with its selection; the map is
// also its own active view and display, whose visible bounds are the view's extent. Drawing and
// the table of contents are the host's: it reads the map on each update.
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.Carto;
using ESRI.ArcGIS.Display;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Framework;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Display
{
    public interface IDisplayTransformation { IEnvelope VisibleBounds { get; set; } }
    public interface IScreenDisplay { IDisplayTransformation DisplayTransformation { get; } }
}

namespace ESRI.ArcGIS.Carto
{
    public enum esriSelectionResultEnum { esriSelectionResultNew = 0 }
    public interface ILayer { string Name { get; set; } }
    public interface IFeatureLayer : ILayer { IFeatureClass FeatureClass { get; set; } }
    public interface IFeatureSelection
    {
        ISelectionSet SelectionSet { get; }
        void SelectFeatures(IQueryFilter filter, esriSelectionResultEnum method, bool justOne);
        void SelectionChanged();
        void Add(IFeature feature);
        void Clear();
    }
    public interface IEnumLayer { ILayer Next(); void Reset(); }
    public interface IActiveView
    {
        IMap FocusMap { get; }
        IEnvelope Extent { get; set; }
        IScreenDisplay ScreenDisplay { get; }
        void Refresh();
    }
    public interface IMap
    {
        int LayerCount { get; }
        Indexed<UID, bool, IEnumLayer> Layers { get; }
        IEnumLayer get_Layers(UID uid, bool recursive);
        void AddLayer(ILayer layer);
        void MoveLayer(ILayer layer, int toIndex);
        void ClearLayers();
    }

    public class FeatureLayer : IFeatureLayer, IFeatureSelection
    {
        List<int> _selected = new List<int>();
        public string Name { get; set; }
        public IFeatureClass FeatureClass { get; set; }
        public ISelectionSet SelectionSet { get { return new SelectionSet((GdbTable)FeatureClass, _selected.ToList()); } }
        public void SelectFeatures(IQueryFilter filter, esriSelectionResultEnum method, bool justOne)
        {
            var ids = new List<int>();
            var e = FeatureClass.Select(filter, esriSelectionType.esriSelectionTypeIDSet, justOne ? esriSelectionOption.esriSelectionOptionOnlyOne : esriSelectionOption.esriSelectionOptionNormal, null).IDs;
            for (int id = e.Next(); id >= 0; id = e.Next()) ids.Add(id);
            _selected = ids;
        }
        public void SelectionChanged() { }
        public void Add(IFeature feature) { if (!_selected.Contains(feature.OID)) _selected.Add(feature.OID); }
        public void Clear() { _selected.Clear(); }
    }

    internal class EnumLayer : ListEnumerator<ILayer>, IEnumLayer
    {
        internal EnumLayer(List<ILayer> l) : base(l) { }
    }

    /// <summary>The map: its layers top first (the table of contents' order).</summary>
    public class Map : IMap, IActiveView, IScreenDisplay, IDisplayTransformation
    {
        readonly List<ILayer> LayerList = new List<ILayer>();
        IEnvelope _bounds = new Envelope();
        public int LayerCount { get { return LayerList.Count; } }
        public Indexed<UID, bool, IEnumLayer> Layers { get { return new Indexed<UID, bool, IEnumLayer>(get_Layers); } }
        // Every layer here is a feature layer and none is a group, so no uid or recursion narrows the list.
        public IEnumLayer get_Layers(UID uid, bool recursive) { return new EnumLayer(LayerList.ToList()); }
        public void AddLayer(ILayer layer) { LayerList.Insert(0, layer); }
        public void MoveLayer(ILayer layer, int toIndex) { LayerList.Remove(layer); LayerList.Insert(toIndex, layer); }
        public void ClearLayers() { LayerList.Clear(); }
        public IMap FocusMap { get { return this; } }
        public IEnvelope Extent { get { return VisibleBounds; } set { VisibleBounds = value; } }
        public IScreenDisplay ScreenDisplay { get { return this; } }
        public IDisplayTransformation DisplayTransformation { get { return this; } }
        public IEnvelope VisibleBounds { get { return (IEnvelope)((IClone)_bounds).Clone(); } set { _bounds = (IEnvelope)((IClone)value).Clone(); } }
        public void Refresh() { }
    }
}

namespace ESRI.ArcGIS.ArcMapUI
{
    public interface IMxDocument
    {
        IMap FocusMap { get; }
        IActiveView ActiveView { get; }
        IActiveView ActivatedView { get; }
        void AddLayer(ILayer layer);
        void UpdateContents();
    }
    public class MxDocument : IMxDocument, IDocument
    {
        readonly Map _map = new Map();
        public IMap FocusMap { get { return _map; } }
        public IActiveView ActiveView { get { return _map; } }
        public IActiveView ActivatedView { get { return _map; } }
        public void AddLayer(ILayer layer) { _map.AddLayer(layer); }
        public void UpdateContents() { }
        public ICommandBars CommandBars { get { throw new NotSupportedException("The stand-in ArcMap has no command bars."); } }
        // The stand-in host keeps one document: it neither creates nor opens another.
#pragma warning disable CS0067
        public event Action NewDocument;
        public event Action OpenDocument;
#pragma warning restore CS0067
    }
}
