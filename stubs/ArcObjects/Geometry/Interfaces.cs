// Stand-in for ArcObjects ESRI.ArcGIS.Geometry (not the real ESRI assembly): interfaces and enums
// of the geometry types the suite calls; implemented over NetTopologySuite in Geometries.cs.
namespace ESRI.ArcGIS.Geometry
{
    public enum esriGeometryType { esriGeometryNull = 0, esriGeometryPoint = 1, esriGeometryMultipoint = 2, esriGeometryPolyline = 3, esriGeometryPolygon = 4, esriGeometryEnvelope = 5, esriGeometryPath = 6, esriGeometryAny = 7, esriGeometryMultiPatch = 9, esriGeometryRing = 11, esriGeometryLine = 13, esriGeometryCircularArc = 14, esriGeometryBezier3Curve = 15, esriGeometryEllipticArc = 16, esriGeometryBag = 17, esriGeometryTriangleStrip = 18, esriGeometryTriangleFan = 19, esriGeometryRay = 20, esriGeometrySphere = 21, esriGeometryTriangles = 22 }
    public enum esriGeometryDimension { esriGeometryNoDimension = -1, esriGeometry0Dimension = 1, esriGeometry1Dimension = 2, esriGeometry2Dimension = 4, esriGeometry25Dimension = 5, esriGeometry3Dimension = 6 }
    public enum esriSegmentExtension { esriNoExtension = 0, esriExtendTangentAtFrom = 1, esriExtendTangentAtTo = 2, esriExtendTangents = 3, esriExtendEmbeddedAtFrom = 4, esriExtendEmbeddedAtTo = 8, esriExtendEmbedded = 12 }

    public interface IGeometry
    {
        esriGeometryType GeometryType { get; }
        esriGeometryDimension Dimension { get; }
        bool IsEmpty { get; }
        IEnvelope Envelope { get; }
        ISpatialReference SpatialReference { get; set; }
        void Project(ISpatialReference newReferenceSystem);
        void SetEmpty();
        void QueryEnvelope(IEnvelope outEnvelope);
        void SnapToSpatialReference();
    }
    public interface IPoint : IGeometry
    {
        double X { get; set; }
        double Y { get; set; }
        double Z { get; set; }
        double M { get; set; }
        int ID { get; set; }
        void PutCoords(double x, double y);
        void QueryCoords(out double x, out double y);
        double Compare(IPoint otherPoint);
    }
    public interface IEnvelope : IGeometry
    {
        double XMin { get; set; }
        double YMin { get; set; }
        double XMax { get; set; }
        double YMax { get; set; }
        double ZMin { get; set; }
        double ZMax { get; set; }
        double MMin { get; set; }
        double MMax { get; set; }
        double Width { get; set; }
        double Height { get; set; }
        IPoint LowerLeft { get; set; }
        IPoint UpperRight { get; set; }
        void Expand(double dx, double dy, bool asRatio);
        void Union(IEnvelope inEnvelope);
        void Intersect(IEnvelope inEnvelope);
        void PutCoords(double xMin, double yMin, double xMax, double yMax);
        void QueryCoords(out double xMin, out double yMin, out double xMax, out double yMax);
        void CenterAt(IPoint p);
        void Offset(double x, double y);
    }
    public interface ICurve : IGeometry
    {
        double Length { get; }
        IPoint FromPoint { get; set; }
        IPoint ToPoint { get; set; }
        bool IsClosed { get; }
        void QueryFromPoint(IPoint from);
        void QueryToPoint(IPoint to);
        void QueryPoint(esriSegmentExtension extension, double distanceAlongCurve, bool asRatio, IPoint outPoint);
        void QueryPointAndDistance(esriSegmentExtension extension, IPoint inPoint, bool asRatio, IPoint outPoint, ref double distanceAlongCurve, ref double distanceFromCurve, ref bool bRightSide);
        void ReverseOrientation();
    }
    public interface ISegment : ICurve { }
    public interface ILine : ISegment { void PutCoords(IPoint from, IPoint to); }
    public interface IPath : ICurve { }
    public interface IRing : IPath { bool IsExterior { get; } void Close(); }
    public interface IPolycurve : ICurve { void Densify(double maxSegmentLength, double maxDeviation); void Generalize(double maxAllowableOffset); }
    public interface IPolyline : IPolycurve { void SimplifyNetwork(); }
    public interface IPolygon : IPolycurve { int ExteriorRingCount { get; } void Close(); void SimplifyPreserveFromTo(); }
    public interface IPolygon4 : IPolygon { IGeometry ExteriorRingBag { get; } IGeometry ConnectedComponentBag { get; } }
    public interface IArea { double Area { get; } IPoint Centroid { get; } IPoint LabelPoint { get; } void QueryCentroid(IPoint p); }
    public interface IMultipoint : IGeometry { }
    public interface IGeometryBag : IGeometry { }
    public interface IPointCollection
    {
        int PointCount { get; }
        Indexed<int, IPoint> Point { get; }
        IPoint get_Point(int i);
        void AddPoint(IPoint inPoint, object before = null, object after = null);
        void AddPointCollection(IPointCollection newPoints);
        void UpdatePoint(int i, IPoint p);
        void QueryPoint(int index, IPoint outPoint);
        void RemovePoints(int index, int count);
        void SetPointCollection(IPointCollection newPoints);
    }
    public interface IGeometryCollection
    {
        int GeometryCount { get; }
        Indexed<int, IGeometry> Geometry { get; }
        IGeometry get_Geometry(int index);
        void AddGeometry(IGeometry inGeometry, object before = null, object after = null);
        void AddGeometryCollection(IGeometryCollection newGeometries);
        void RemoveGeometries(int index, int count);
        void GeometriesChanged();
    }
    public interface ISegmentCollection
    {
        int SegmentCount { get; }
        Indexed<int, ISegment> Segment { get; }
        ISegment get_Segment(int i);
        void AddSegment(ISegment inSegment, object before = null, object after = null);
    }
    public interface IZAware { bool ZAware { get; set; } bool ZSimple { get; } void DropZs(); }
    public interface IMAware { bool MAware { get; set; } bool MSimple { get; } void DropMs(); }
    public interface IMSegmentation { double MMin { get; } double MMax { get; } void SetMsAsDistance(bool asRatio); void SetAndInterpolateMsBetween(double fromM, double toM); }
    public interface IMSegmentation2 : IMSegmentation { void SetMsAsDistance2(IPoint origin, double scale, double offset, bool ignoreGaps); }
    public interface ITopologicalOperator
    {
        IGeometry Boundary { get; }
        bool IsKnownSimple { get; }
        bool IsSimple { get; }
        IGeometry Buffer(double distance);
        IGeometry ConvexHull();
        IGeometry Difference(IGeometry other);
        IGeometry Intersect(IGeometry other, esriGeometryDimension resultDimension);
        IGeometry SymmetricDifference(IGeometry other);
        IGeometry Union(IGeometry other);
        void Clip(IEnvelope clipperEnvelope);
        void QueryClipped(IEnvelope clipperEnvelope, IGeometry clippedGeometry);
        void Simplify();
    }
    public interface ITopologicalOperator2 : ITopologicalOperator { bool IsKnownSimple_2 { set; } }
    public interface ITopologicalOperator3 : ITopologicalOperator2 { }
    public interface IRelationalOperator
    {
        bool Contains(IGeometry other);
        bool Crosses(IGeometry other);
        bool Disjoint(IGeometry other);
        bool Equals(IGeometry other);
        bool Overlaps(IGeometry other);
        bool Touches(IGeometry other);
        bool Within(IGeometry other);
        bool Relation(IGeometry other, string relationDescription);
    }
    public interface IProximityOperator
    {
        double ReturnDistance(IGeometry other);
        IPoint ReturnNearestPoint(IPoint p, esriSegmentExtension extension);
        void QueryNearestPoint(IPoint p, esriSegmentExtension extension, IPoint nearest);
    }
    public interface IPointArray
    {
        int Count { get; }
        Indexed<int, IPoint> Element { get; }
        IPoint get_Element(int index);
        void Add(IPoint p);
        void Insert(int index, IPoint p);
        void Remove(int index);
        void RemoveAll();
    }
}
