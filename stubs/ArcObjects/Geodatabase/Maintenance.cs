// Stand-in for ArcObjects' geodatabase upkeep (not ESRI's assemblies): replicas (rows of the
// catalog table gdb_replicas, when a geodatabase has one), topologies (catalog items of type
// esriDTTopology in a feature dataset), compacting (SQLite VACUUM), and the required fields of a
// new object class.
using System.Collections.Generic;
using System.Linq;

namespace ESRI.ArcGIS.Geodatabase
{
    public interface IReplica { string Name { get; } }
    public interface IEnumReplica { IReplica Next(); void Reset(); }
    public interface IWorkspaceReplicas2 { IEnumReplica Replicas { get; } }
    public interface IWorkspaceReplicasAdmin { void UnregisterReplica(IReplica replica, bool removeAll); }
    public interface IDatabaseCompact { bool CanCompact(); void Compact(); }
    /// <summary>
    /// ITopology declares nothing in this stub, unlike ArcObjects, whose ITopology has members such
    /// as ClusterTolerance, State and ValidateTopology.
    /// </summary>
    public interface ITopology { }
    /// <summary>
    /// Only the indexed Topology getter is declared; ArcObjects' ITopologyContainer also has
    /// TopologyCount, TopologyByName and CreateTopology.
    /// </summary>
    public interface ITopologyContainer { Indexed<int, ITopology> Topology { get; } }
    public interface IWorkspaceName2 : IWorkspaceName { }
    public interface IObjectClassDescription { IFields RequiredFields { get; } }

    public partial class GdbWorkspace : IWorkspaceReplicas2, IWorkspaceReplicasAdmin, IDatabaseCompact
    {
        class Replica : IReplica { public string Name { get; set; } }
        class EnumReplica : ListEnumerator<IReplica>, IEnumReplica
        {
            internal EnumReplica(List<IReplica> l) : base(l) { }
        }
        bool HasReplicas { get { return Scalar("SELECT 1 FROM sqlite_master WHERE name='gdb_replicas'") != null; } }
        public IEnumReplica Replicas { get { return new EnumReplica(HasReplicas ? Rows("SELECT name FROM gdb_replicas").Select(r => (IReplica)new Replica { Name = S(r[0]) }).ToList() : new List<IReplica>()); } }
        public void UnregisterReplica(IReplica replica, bool removeAll) { Exec("DELETE FROM gdb_replicas WHERE name=@p0", replica.Name); }
        public bool CanCompact() { return true; }
        public void Compact() { Exec("VACUUM"); }
    }

    public class GdbTopology : ITopology, IDataset
    {
        readonly GdbWorkspace _ws;
        internal GdbTopology(GdbWorkspace ws, string name) { _ws = ws; Name = name; }
        public string Name { get; private set; }
        public esriDatasetType Type { get { return esriDatasetType.esriDTTopology; } }
        public IWorkspace Workspace { get { return _ws; } }
        public esriSystem.IName FullName { get { return new GdbName(_ws, Name, Type); } }
        public string BrowseName { get { return Name; } set { } }
        public IEnumDataset Subsets { get { return new EnumDataset(new List<IDataset>()); } }
        public bool CanDelete() { return true; }
        public void Delete() { _ws.RemoveItem(Name); }
    }

    public partial class GdbFeatureDataset : ITopologyContainer
    {
        List<object[]> Topologies() { return Ws.Items("dataset=@p0 AND type=@p1", Name, (int)esriDatasetType.esriDTTopology).ToList(); }
        public Indexed<int, ITopology> Topology { get { return new Indexed<int, ITopology>(get_Topology); } }
        public ITopology get_Topology(int index) { return new GdbTopology(Ws, (string)Topologies()[index][0]); }
    }

    public class ObjectClassDescription : IObjectClassDescription
    {
        public IFields RequiredFields { get { var f = new Fields(); f.AddField(new Field { Name = "OBJECTID", Type_2 = esriFieldType.esriFieldTypeOID }); return f; } }
    }
}
