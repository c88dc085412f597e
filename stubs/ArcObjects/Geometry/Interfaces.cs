// Stand-in for ArcObjects ESRI.ArcGIS.Geometry (not the real ESRI assembly): interfaces and enums
// of the geometry types the suite calls; implemented over NetTopologySuite in Geometries.cs.
namespace ESRI.ArcGIS.Geometry
{
    /// <summary>
    /// Only these geometry types are declared; ArcObjects' enumeration has more, such as
    /// esriGeometryMultiPatch.
    /// </summary>
    public enum esriGeometryType { esriGeometryNull = 0, esriGeometryPoint = 1, esriGeometryMultipoint = 2, esriGeometryPolyline = 3, esriGeometryPolygon = 4, esriGeometryEnvelope = 5, esriGeometryPath = 6, esriGeometryRing = 11, esriGeometryLine = 13, esriGeometryBag = 17 }
    public enum esriGeometryDimension { esriGeometryNoDimension = -1, esriGeometry0Dimension = 1, esriGeometry1Dimension = 2, esriGeometry2Dimension = 4 }

    public interface IGeometry
    {
        esriGeometryType GeometryType { get; }
        esriGeometryDimension Dimension { get; }
        bool IsEmpty { get; }
        IEnvelope Envelope { get; }
        ISpatialReference SpatialReference { get; set; }
        void SetEmpty();
    }
    public interface IPoint : IGeometry
    {
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
        double M { get; set; }
        void PutCoords(double x, double y);
    }
    public interface IEnvelope : IGeometry
    {
        double XMin { get; set; }
        double YMin { get; set; }
        double XMax { get; set; }
        double YMax { get; set; }
        void Expand(double dx, double dy, bool asRatio);
    }
    public interface ICurve : IGeometry
    {
        double Length { get; }
        IPoint FromPoint { get; set; }
        IPoint ToPoint { get; set; }
    }
    /// <summary>
    /// ArcObjects puts IPolycurve between ICurve and IPolyline or IPolygon; here both derive from
    /// ICurve directly.
    /// </summary>
    public interface IPolyline : ICurve { }
    public interface IPolygon : ICurve { }
    public interface IPolygon4 : IPolygon { }
    public interface IPointCollection
    {
        int PointCount { get; }
        Indexed<int, IPoint> Point { get; }
        IPoint get_Point(int i);
        /// <summary>
        /// ArcObjects declares before and after as ref parameters; here they are optional values.
        /// </summary>
        void AddPoint(IPoint inPoint, object before = null, object after = null);
    }
    public interface IGeometryCollection
    {
        int GeometryCount { get; }
        IGeometry get_Geometry(int index);
    }
    public interface IMAware { bool MAware { get; set; } }
    public interface IMSegmentation { void SetAndInterpolateMsBetween(double fromM, double toM); }
    public interface ITopologicalOperator
    {
        IGeometry Boundary { get; }
        IGeometry Buffer(double distance);
        IGeometry Union(IGeometry other);
    }
    public interface ITopologicalOperator3 : ITopologicalOperator { }
    public interface IRelationalOperator
    {
        bool Contains(IGeometry other);
        bool Disjoint(IGeometry other);
    }
    public interface IProximityOperator { double ReturnDistance(IGeometry other); }
    public interface IPointArray
    {
        int Count { get; }
        IPoint get_Element(int index);
        void Add(IPoint p);
        void RemoveAll();
    }
}
