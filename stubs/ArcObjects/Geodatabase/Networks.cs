// Stand-in for ArcObjects' geometric network access from a feature dataset (not ESRI's
// assemblies): networks are catalog items (type esriDTGeometricNetwork) of the feature dataset,
// opened through GdbWorkspace.Openers. The interfaces are partial: the network stand-in adds
// its members in its own file.
using System.Linq;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial interface IGeometricNetwork { }
    public partial interface INetworkCollection
    {
        int GeometricNetworkCount { get; }
        Indexed<int, IGeometricNetwork> GeometricNetwork { get; }
    }

    public partial class GdbFeatureDataset : INetworkCollection
    {
        System.Collections.Generic.List<object[]> Networks() { return Ws.Items("dataset=@p0 AND type=@p1", Name, (int)esriDatasetType.esriDTGeometricNetwork).ToList(); }
        public int GeometricNetworkCount { get { return Networks().Count; } }
        public Indexed<int, IGeometricNetwork> GeometricNetwork { get { return new Indexed<int, IGeometricNetwork>(get_GeometricNetwork); } }
        public IGeometricNetwork get_GeometricNetwork(int index) { return (IGeometricNetwork)Ws.OpenItem((string)Networks()[index][0]); }
    }
}
