// Stand-in for ArcObjects' geometric networks (not ESRI's assemblies): the network loader, the
// network's elements, forward star, net browser and flow directions, and the network members of
// features. A network is a catalog item (type esriDTGeometricNetwork) of its feature dataset,
// definition "network type|snap tolerance|edge classes"; its elements are rows of the SQLite table
// gdb_net_<name>: kind (1 junction, 2 edge), eid (from 1 per kind), an edge's class id and OID,
// from/to junction, enabled, flow direction; a junction keeps its x, y.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public enum esriNetworkType { esriNTUtilityNetwork = 1 }
    public enum esriElementType { esriET_Edge = 2 }
    public enum esriFlowDirection { esriFDUninitialized = 0, esriFDWithFlow = 1 }

    public partial interface IGeometricNetwork
    {
        INetwork Network { get; }
        esriNetworkType NetworkType { get; }
        Indexed<esriFeatureType, IEnumFeatureClass> ClassesByType { get; }
    }
    public partial interface INetworkCollection
    {
        Indexed<string, IGeometricNetwork> GeometricNetworkByName { get; }
    }
    public partial interface IFeatureClass { int FeatureClassID { get; } }
    public partial class GdbTable { public int FeatureClassID { get { return Id; } } }
    public interface IEnumFeatureClass { IFeatureClass Next(); void Reset(); }
    public interface INetwork
    {
        IForwardStar CreateForwardStar(bool isDirected, object junctionWeight, object fromToEdgeWeight, object toFromEdgeWeight, object junctionFilterWeight);
        IEnumNetEID CreateNetBrowser(esriElementType elementType);
    }
    public interface INetElements
    {
        int GetEID(int userClassID, int userID, int userSubID, esriElementType elementType);
        IEnumNetEID GetEIDs(int userClassID, int userID, esriElementType elementType);
        void QueryIDs(int eid, esriElementType elementType, out int userClassID, out int userID, out int userSubID);
    }
    public interface IUtilityNetwork2 { void SetFlowDirection(int edgeEID, esriFlowDirection flowDirection); }
    public interface IForwardStar
    {
        void FindAdjacent(int atEdgeEID, int atJunctionEID, out int adjacentEdgeCount);
        void QueryAdjacentEdge(int index, out int adjacentEdgeEID, out bool reverseOrientation, out object edgeWeightValue);
    }
    public interface IEnumNetEID { int Count { get; } int Next(); void Reset(); }
    public interface INetworkFeature { IGeometricNetwork GeometricNetwork { get; } }
    public interface IEdgeFeature { int ToJunctionEID { get; } }

    public partial class GdbFeatureDataset
    {
        static GdbFeatureDataset() { GdbWorkspace.Openers[esriDatasetType.esriDTGeometricNetwork] = (ws, name) => new GdbGeometricNetwork(ws, name); }
        public Indexed<string, IGeometricNetwork> GeometricNetworkByName { get { return new Indexed<string, IGeometricNetwork>(get_GeometricNetworkByName); } }
        public IGeometricNetwork get_GeometricNetworkByName(string name)
        {
            var r = Networks().FirstOrDefault(n => string.Equals((string)n[0], name, StringComparison.OrdinalIgnoreCase));
            return r == null ? null : (IGeometricNetwork)Ws.OpenItem((string)r[0]);
        }
        /// <summary>The first network of this dataset whose edges come from the named class.</summary>
        internal GdbGeometricNetwork NetworkOf(string className)
        {
            return Networks().Select(n => (GdbGeometricNetwork)Ws.OpenItem((string)n[0])).FirstOrDefault(n => n.EdgeClasses.Contains(className, StringComparer.OrdinalIgnoreCase));
        }
    }

    public partial class GdbRow : INetworkFeature, IEdgeFeature
    {
        GdbGeometricNetwork Net { get { var d = T.FeatureDataset as GdbFeatureDataset; return d == null ? null : d.NetworkOf(T.Name); } }
        public IGeometricNetwork GeometricNetwork { get { return Net; } }
        public int ToJunctionEID { get { return GdbWorkspace.I(T.Ws.Scalar("SELECT to_j FROM " + Net.Table + " WHERE kind=2 AND class_id=@p0 AND oid=@p1", T.Id, OID)); } }
    }

    public class GdbGeometricNetwork : IGeometricNetwork, INetwork, INetElements, IUtilityNetwork2, IDataset, ISchemaLock
    {
        internal readonly GdbWorkspace Ws;
        public string Name { get; private set; }
        internal GdbGeometricNetwork(GdbWorkspace ws, string name) { Ws = ws; Name = name; }
        internal string Table { get { return GdbWorkspace.Q("gdb_net_" + Name); } }
        string[] Def { get { return GdbWorkspace.S(Ws.Item(Name)[10]).Split('|'); } }
        internal string[] EdgeClasses { get { return Def[2].Split(','); } }
        List<int> Eids(string where, params object[] args) { return Ws.Rows("SELECT eid FROM " + Table + " WHERE " + where, args).Select(r => GdbWorkspace.I(r[0])).ToList(); }

        public INetwork Network { get { return this; } }
        public esriNetworkType NetworkType { get { return (esriNetworkType)int.Parse(Def[0]); } }
        public Indexed<esriFeatureType, IEnumFeatureClass> ClassesByType { get { return new Indexed<esriFeatureType, IEnumFeatureClass>(get_ClassesByType); } }
        public IEnumFeatureClass get_ClassesByType(esriFeatureType type)
        {
            return new EnumFeatureClass(type != esriFeatureType.esriFTSimpleEdge ? new List<IFeatureClass>() : EdgeClasses.Select(n => (IFeatureClass)Ws.OpenItem(n)).ToList());
        }

        /// <summary>
        /// This stub ignores all four weight arguments, so QueryAdjacentEdge always gives a null
        /// edge weight. In ArcObjects, the weights passed here supply the weight values and the
        /// junction filtering.
        /// </summary>
        public IForwardStar CreateForwardStar(bool isDirected, object junctionWeight, object fromToEdgeWeight, object toFromEdgeWeight, object junctionFilterWeight) { return new ForwardStar(this, isDirected); }
        public IEnumNetEID CreateNetBrowser(esriElementType elementType) { return new EnumNetEID(Eids("kind=@p0 ORDER BY eid", (int)elementType)); }

        public int GetEID(int userClassID, int userID, int userSubID, esriElementType elementType) { return GetEIDs(userClassID, userID, elementType).Next(); }
        public IEnumNetEID GetEIDs(int userClassID, int userID, esriElementType elementType) { return new EnumNetEID(Eids("kind=@p0 AND class_id=@p1 AND oid=@p2", (int)elementType, userClassID, userID)); }
        public void QueryIDs(int eid, esriElementType elementType, out int userClassID, out int userID, out int userSubID)
        {
            var r = Ws.Rows("SELECT class_id, oid FROM " + Table + " WHERE kind=@p0 AND eid=@p1", (int)elementType, eid).FirstOrDefault();
            if (r == null) throw new ArgumentException("No network element " + eid);
            userClassID = GdbWorkspace.I(r[0]); userID = GdbWorkspace.I(r[1]); userSubID = 0;
        }
        public void SetFlowDirection(int edgeEID, esriFlowDirection flowDirection) { Ws.Exec("UPDATE " + Table + " SET flow=@p0 WHERE kind=2 AND eid=@p1", (int)flowDirection, edgeEID); }

        public esriDatasetType Type { get { return esriDatasetType.esriDTGeometricNetwork; } }
        public IWorkspace Workspace { get { return Ws; } }
        public IName FullName { get { return new GdbName(Ws, Name, Type); } }
        /// <summary>
        /// Setting BrowseName does nothing in this stub. In ArcObjects it changes the name the
        /// dataset is browsed under.
        /// </summary>
        public string BrowseName { get { return Name; } set { } }
        public IEnumDataset Subsets { get { return new EnumDataset(new List<IDataset>()); } }
        public bool CanDelete() { return true; }
        public void Delete() { Ws.Exec("DROP TABLE IF EXISTS " + Table); Ws.RemoveItem(Name); }
        /// <summary>
        /// This body is empty in this stub, so no lock is taken or checked. In ArcObjects, asking
        /// for an exclusive lock fails while other users hold shared locks.
        /// </summary>
        public void ChangeSchemaLock(esriSchemaLock schemaLock) { }
    }

    /// <summary>Enabled edges at a junction; directed, only those whose flow leads away from it (with flow from their from-junction, against flow from their to-junction).</summary>
    internal class ForwardStar : IForwardStar
    {
        readonly GdbGeometricNetwork _n; readonly bool _directed; List<object[]> _adj = new List<object[]>();
        internal ForwardStar(GdbGeometricNetwork n, bool directed) { _n = n; _directed = directed; }
        public void FindAdjacent(int atEdgeEID, int atJunctionEID, out int adjacentEdgeCount)
        {
            _adj = _n.Ws.Rows("SELECT eid, from_j<>@p0 FROM " + _n.Table + " WHERE kind=2 AND enabled=1 AND (from_j=@p0 OR to_j=@p0)" +
                (_directed ? " AND flow=CASE WHEN from_j=@p0 THEN 1 ELSE 2 END" : "") + " ORDER BY eid", atJunctionEID);
            adjacentEdgeCount = _adj.Count;
        }
        public void QueryAdjacentEdge(int index, out int adjacentEdgeEID, out bool reverseOrientation, out object edgeWeightValue)
        {
            adjacentEdgeEID = GdbWorkspace.I(_adj[index][0]); reverseOrientation = GdbWorkspace.I(_adj[index][1]) != 0; edgeWeightValue = null;
        }
    }

    internal class EnumNetEID : IEnumNetEID
    {
        readonly List<int> _l; int _i;
        internal EnumNetEID(List<int> l) { _l = l; }
        public int Count { get { return _l.Count; } }
        public int Next() { return _i < _l.Count ? _l[_i++] : 0; }
        public void Reset() { _i = 0; }
    }
    internal class EnumFeatureClass : ListEnumerator<IFeatureClass>, IEnumFeatureClass
    {
        internal EnumFeatureClass(List<IFeatureClass> l) : base(l) { }
    }
}

namespace ESRI.ArcGIS.NetworkAnalysis
{
    using ESRI.ArcGIS.Geodatabase;

    public interface INetworkLoader2
    {
        IDatasetName FeatureDatasetName { get; set; }
        string NetworkName { get; set; }
        esriNetworkType NetworkType { get; set; }
        bool PreserveEnabledValues { get; set; }
        double MinSnapTolerance { get; }
        double SnapTolerance { get; set; }
        string ConfigurationKeyword { get; set; }
        void AddFeatureClass(string featureClassName, esriFeatureType featureType, object junctionSubtypes, bool shouldSnap);
        void LoadNetwork();
    }

    /// <summary>Builds a network: one edge per feature of the added classes, as digitized, and a junction at each end point (end points within the snap tolerance share one).</summary>
    public class NetworkLoader : INetworkLoader2
    {
        readonly List<string> _classes = new List<string>();
        double _snap = double.NaN;
        public IDatasetName FeatureDatasetName { get; set; }
        public string NetworkName { get; set; }
        public esriNetworkType NetworkType { get; set; } = esriNetworkType.esriNTUtilityNetwork;
        public bool PreserveEnabledValues { get; set; }
        /// <summary>
        /// The keyword is stored but LoadNetwork never reads it in this stub. In ArcObjects it
        /// picks the storage configuration for the network's tables.
        /// </summary>
        public string ConfigurationKeyword { get; set; }
        GdbFeatureDataset Dataset { get { return (GdbFeatureDataset)((IName)FeatureDatasetName).Open(); } }
        public double MinSnapTolerance
        {
            get { var sr = Dataset.SpatialReference as ISpatialReferenceTolerance; return sr == null || double.IsNaN(sr.XYTolerance) ? 0 : sr.XYTolerance; }
        }
        public double SnapTolerance { get { return double.IsNaN(_snap) ? MinSnapTolerance : _snap; } set { _snap = value; } }
        /// <summary>
        /// Only the class name is kept. featureType, junctionSubtypes and shouldSnap are ignored in
        /// this stub, so LoadNetwork turns every feature of every added class into an edge. In
        /// ArcObjects, featureType decides whether a class gives junctions or edges, and shouldSnap
        /// decides whether it is snapped.
        /// </summary>
        public void AddFeatureClass(string featureClassName, esriFeatureType featureType, object junctionSubtypes, bool shouldSnap) { _classes.Add(featureClassName); }

        public void LoadNetwork()
        {
            var fd = Dataset; var ws = fd.Ws; double snap = SnapTolerance;
            if (ws.Item(NetworkName) != null) throw new ArgumentException("Name already exists: " + NetworkName);
            string t = GdbWorkspace.Q("gdb_net_" + NetworkName), ix = "gdb_net_" + NetworkName + "_";
            ws.Exec("SAVEPOINT netload");
            ws.Exec("CREATE TABLE " + t + "(kind INTEGER, eid INTEGER, class_id INTEGER, oid INTEGER, from_j INTEGER, to_j INTEGER, enabled INTEGER, flow INTEGER, x DOUBLE, y DOUBLE, PRIMARY KEY(kind, eid));" +
                "CREATE INDEX " + GdbWorkspace.Q(ix + "f") + " ON " + t + "(from_j); CREATE INDEX " + GdbWorkspace.Q(ix + "t") + " ON " + t + "(to_j); CREATE INDEX " + GdbWorkspace.Q(ix + "o") + " ON " + t + "(class_id, oid)");
            var cells = new Dictionary<Tuple<long, long>, List<int>>();
            var xy = new List<IPoint>();
            Func<IPoint, int> junction = p =>
            {
                long cx = (long)Math.Floor(p.X / snap), cy = (long)Math.Floor(p.Y / snap);
                for (long i = cx - 1; i <= cx + 1; i++)
                    for (long k = cy - 1; k <= cy + 1; k++)
                    {
                        List<int> l;
                        if (cells.TryGetValue(Tuple.Create(i, k), out l)) foreach (var j in l) if (Math.Sqrt(Math.Pow(xy[j - 1].X - p.X, 2) + Math.Pow(xy[j - 1].Y - p.Y, 2)) <= snap) return j;
                    }
                xy.Add(p);
                var key = Tuple.Create(cx, cy);
                if (!cells.ContainsKey(key)) cells[key] = new List<int>();
                cells[key].Add(xy.Count);
                ws.Exec("INSERT INTO " + t + "(kind,eid,x,y) VALUES(1,@p0,@p1,@p2)", xy.Count, p.X, p.Y);
                return xy.Count;
            };
            int eid = 0;
            foreach (var name in _classes)
            {
                var fc = (GdbTable)ws.OpenItem(name);
                int en = PreserveEnabledValues ? fc.FindField("Enabled") : -1;
                foreach (var oid in fc.Ids(null))
                {
                    var f = fc.Fetch(oid); var c = f.Shape as ICurve;
                    if (c == null || c.IsEmpty) continue;
                    var v = en < 0 ? null : f.get_Value(en);
                    ws.Exec("INSERT INTO " + t + "(kind,eid,class_id,oid,from_j,to_j,enabled,flow) VALUES(2,@p0,@p1,@p2,@p3,@p4,@p5,0)",
                        ++eid, fc.Id, oid, junction(c.FromPoint), junction(c.ToPoint), v is DBNull || v == null || Convert.ToInt32(v) != 0 ? 1 : 0);
                }
            }
            ws.AddItem(NetworkName, esriDatasetType.esriDTGeometricNetwork, fd.Name, string.Join("|", ((int)NetworkType).ToString(CultureInfo.InvariantCulture), snap.ToString("R", CultureInfo.InvariantCulture), string.Join(",", _classes)));
            ws.Exec("RELEASE netload");
        }
    }
    public class NetworkLoaderClass : NetworkLoader { }
}
