// Stand-in for ArcObjects ESRI.ArcGIS.Geometry classes (not the real ESRI assembly): points, curves,
// polygons, envelopes and bags kept as parts of XYZM coordinates; the topological, relational and
// proximity operators are NetTopologySuite's.
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.esriSystem;
using NetTopologySuite.Algorithm;
using NetTopologySuite.Geometries.Implementation;
using NetTopologySuite.Operation.Distance;
using NG = NetTopologySuite.Geometries;
using ZM = NetTopologySuite.Geometries.CoordinateZM;

namespace ESRI.ArcGIS.Geometry
{
    public abstract class GeometryBase : IGeometry, IClone, ITopologicalOperator3, IRelationalOperator, IProximityOperator, IZAware, IMAware
    {
        internal static readonly NG.GeometryFactory Fac = new NG.GeometryFactory(new NG.PrecisionModel(), 0, CoordinateArraySequenceFactory.Instance);
        bool _knownSimple;
        public ISpatialReference SpatialReference { get; set; }
        public bool ZAware { get; set; }
        public bool MAware { get; set; }
        public bool ZSimple => Coords.All(c => !double.IsNaN(c.Z));
        public bool MSimple => Coords.All(c => !double.IsNaN(c.M));
        public void DropZs() { foreach (var c in Coords) c.Z = double.NaN; }
        public void DropMs() { foreach (var c in Coords) c.M = double.NaN; }
        public abstract esriGeometryType GeometryType { get; }
        public abstract esriGeometryDimension Dimension { get; }
        internal abstract NG.Geometry ToNts();
        internal abstract IEnumerable<ZM> Coords { get; }
        internal abstract void CopyFrom(GeometryBase src);
        public abstract void SetEmpty();
        public virtual bool IsEmpty => !Coords.Any();
        public IEnvelope Envelope { get { var e = new Envelope(); QueryEnvelope(e); return e; } }
        public void QueryEnvelope(IEnvelope outEnvelope)
        {
            var e = (Envelope)outEnvelope; e.SetEmpty(); e.SpatialReference = SpatialReference;
            foreach (var c in Coords) e.Add(c);
        }
        public void Project(ISpatialReference newReferenceSystem) { SpatialReference = newReferenceSystem; }
        public void SnapToSpatialReference() { }
        internal static ZM Zm(NG.Coordinate c) => new ZM(c.X, c.Y, c.Z, c.M);
        internal GeometryBase Copy() { var g = (GeometryBase)Activator.CreateInstance(GetType()); g.CopyFrom(this); return g; }
        internal void CopyBase(GeometryBase s) { SpatialReference = s.SpatialReference; ZAware = s.ZAware; MAware = s.MAware; }

        // IClone
        public IClone Clone() => Copy();
        public void Assign(IClone src) { CopyFrom((GeometryBase)src); }
        public bool IsEqual(IClone other) => other is IGeometry g && Equals(g);
        public bool IsIdentical(IClone other) => ReferenceEquals(this, other);

        // Builds a stand-in geometry from an NTS one; dim 0/1/2 forces a multipoint, polyline or
        // polygon from the parts of that dimension, -1 follows the NTS type.
        internal static GeometryBase FromNts(NG.Geometry g, ISpatialReference sr, int dim)
        {
            GeometryBase r;
            if (dim < 0)
            {
                if (g is NG.Point p) { r = new Point(); if (!p.IsEmpty) ((Point)r).C = Zm(p.Coordinate); }
                else if (g is NG.MultiPoint) r = FromNts(g, sr, 0);
                else if (g is NG.ILineal) r = FromNts(g, sr, 1);
                else if (g is NG.IPolygonal) r = FromNts(g, sr, 2);
                else { var b = new GeometryBag(); for (int i = 0; i < g.NumGeometries; i++) b.Items.Add(FromNts(g.GetGeometryN(i), sr, -1)); r = b; }
            }
            else
            {
                var atoms = new List<NG.Geometry>(); Atoms(g, atoms);
                var pg = dim == 0 ? new Multipoint() : dim == 1 ? (PartsGeometry)new Polyline() : new Polygon();
                foreach (var a in atoms)
                {
                    if (dim == 0 && a is NG.Point && !a.IsEmpty) pg.Last().Add(Zm(a.Coordinate));
                    else if (dim == 1 && a is NG.LineString l && !l.IsEmpty) pg.Parts.Add(l.Coordinates.Select(Zm).ToList());
                    else if (dim == 2 && a is NG.Polygon poly && !poly.IsEmpty)
                    {
                        pg.Parts.Add(Orient(poly.Shell, false));
                        foreach (var h in poly.Holes) pg.Parts.Add(Orient(h, true));
                    }
                }
                r = pg;
            }
            r.SpatialReference = sr;
            r.ZAware = r.Coords.Any(c => !double.IsNaN(c.Z));
            r.MAware = r.Coords.Any(c => !double.IsNaN(c.M));
            return r;
        }
        static void Atoms(NG.Geometry g, List<NG.Geometry> list)
        {
            if (g is NG.GeometryCollection) { for (int i = 0; i < g.NumGeometries; i++) Atoms(g.GetGeometryN(i), list); }
            else list.Add(g);
        }
        static List<ZM> Orient(NG.LineString ring, bool ccw)
        {
            var l = ring.Coordinates.Select(Zm).ToList();
            if (l.Count > 3 && Orientation.IsCCW(ring.Coordinates) != ccw) l.Reverse();
            return l;
        }
        GeometryBase R(NG.Geometry g, int dim = -1) => FromNts(g, SpatialReference, dim);
        int OwnDim => Dimension == esriGeometryDimension.esriGeometry0Dimension ? 0 : Dimension == esriGeometryDimension.esriGeometry1Dimension ? 1 : 2;
        static NG.Geometry N(IGeometry g) => ((GeometryBase)g).ToNts();

        // ITopologicalOperator
        public IGeometry Boundary => R(ToNts().Boundary);
        public bool IsKnownSimple => _knownSimple;
        public bool IsKnownSimple_2 { set { _knownSimple = value; } }
        public bool IsSimple => ToNts().IsValid;
        public IGeometry Buffer(double distance) => R(ToNts().Buffer(distance), 2);
        public IGeometry ConvexHull() => R(ToNts().ConvexHull());
        public IGeometry Difference(IGeometry other) => R(ToNts().Difference(N(other)), OwnDim);
        public IGeometry Intersect(IGeometry other, esriGeometryDimension resultDimension) =>
            R(ToNts().Intersection(N(other)), resultDimension == esriGeometryDimension.esriGeometry0Dimension ? 0 : resultDimension == esriGeometryDimension.esriGeometry1Dimension ? 1 : 2);
        public IGeometry SymmetricDifference(IGeometry other) => R(ToNts().SymmetricDifference(N(other)), OwnDim);
        public IGeometry Union(IGeometry other) => R(ToNts().Union(N(other)), OwnDim);
        public void Clip(IEnvelope clipperEnvelope) { var r = (GeometryBase)Intersect(clipperEnvelope, Dimension); if (this is Envelope) r = (GeometryBase)r.Envelope; CopyFrom(r); }
        public void QueryClipped(IEnvelope clipperEnvelope, IGeometry clippedGeometry) { var c = Copy(); c.Clip(clipperEnvelope); ((GeometryBase)clippedGeometry).CopyFrom(c); }
        public virtual void Simplify() { _knownSimple = true; }

        // IRelationalOperator
        public bool Contains(IGeometry other) => ToNts().Contains(N(other));
        public bool Crosses(IGeometry other) => ToNts().Crosses(N(other));
        public bool Disjoint(IGeometry other) => !ToNts().Intersects(N(other));
        public bool Equals(IGeometry other) => other != null && (IsEmpty && other.IsEmpty || ToNts().EqualsTopologically(N(other)));
        public bool Overlaps(IGeometry other) => ToNts().Overlaps(N(other));
        public bool Touches(IGeometry other) => ToNts().Touches(N(other));
        public bool Within(IGeometry other) => ToNts().Within(N(other));
        public bool Relation(IGeometry other, string relationDescription)
        {
            var m = System.Text.RegularExpressions.Regex.Match(relationDescription ?? "", "'([TF*012]{9})'");
            return ToNts().Relate(N(other), m.Success ? m.Groups[1].Value : relationDescription.Trim());
        }

        // IProximityOperator
        public double ReturnDistance(IGeometry other) => ToNts().Distance(N(other));
        public IPoint ReturnNearestPoint(IPoint p, esriSegmentExtension extension) { var r = new Point(); QueryNearestPoint(p, extension, r); return r; }
        public void QueryNearestPoint(IPoint p, esriSegmentExtension extension, IPoint nearest)
        {
            var c = DistanceOp.NearestPoints(ToNts(), N(p))[0];
            nearest.PutCoords(c.X, c.Y); nearest.SpatialReference = SpatialReference;
        }
    }

    public class Point : GeometryBase, IPoint
    {
        internal ZM C = new ZM(double.NaN, double.NaN, double.NaN, double.NaN);
        public Point() { }
        public Point(double x, double y) { PutCoords(x, y); }
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPoint;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry0Dimension;
        internal override IEnumerable<ZM> Coords { get { if (!IsEmpty) yield return C; } }
        public override bool IsEmpty => double.IsNaN(C.X) || double.IsNaN(C.Y);
        internal override NG.Geometry ToNts() => IsEmpty ? Fac.CreatePoint() : Fac.CreatePoint(new ZM(C.X, C.Y, C.Z, C.M));
        internal override void CopyFrom(GeometryBase s) { CopyBase(s); var p = (Point)s; C = new ZM(p.C.X, p.C.Y, p.C.Z, p.C.M); ID = p.ID; }
        public override void SetEmpty() { C = new ZM(double.NaN, double.NaN, double.NaN, double.NaN); }
        public double X { get => C.X; set => C.X = value; }
        public double Y { get => C.Y; set => C.Y = value; }
        public double Z { get => C.Z; set => C.Z = value; }
        public double M { get => C.M; set => C.M = value; }
        public int ID { get; set; }
        public void PutCoords(double x, double y) { C.X = x; C.Y = y; }
        public void QueryCoords(out double x, out double y) { x = C.X; y = C.Y; }
        public double Compare(IPoint otherPoint) => X != otherPoint.X ? Math.Sign(X - otherPoint.X) : Math.Sign(Y - otherPoint.Y);
        internal static Point Of(ZM c, ISpatialReference sr) => new Point { C = new ZM(c.X, c.Y, c.Z, c.M), SpatialReference = sr };
    }
    public class PointClass : Point { }

    // Geometries made of parts (paths, rings, or one list of points), each a list of XYZM coordinates.
    public abstract class PartsGeometry : GeometryBase, IPointCollection, IGeometryCollection, ISegmentCollection, IMSegmentation2
    {
        internal List<List<ZM>> Parts = new List<List<ZM>>();
        internal override IEnumerable<ZM> Coords => Parts.SelectMany(p => p);
        internal List<ZM> Last() { if (Parts.Count == 0) Parts.Add(new List<ZM>()); return Parts[Parts.Count - 1]; }
        internal override void CopyFrom(GeometryBase s)
        {
            CopyBase(s); var src = ((PartsGeometry)s).Parts.Select(p => p.Select(c => new ZM(c.X, c.Y, c.Z, c.M)).ToList()).ToList();
            Parts.Clear(); Parts.AddRange(src);
        }
        public override void SetEmpty() { Parts.Clear(); }
        static ZM Zm(IPoint p) => new ZM(p.X, p.Y, p.Z, p.M);
        (List<ZM>, int) Locate(int i)
        {
            foreach (var p in Parts) { if (i < p.Count) return (p, i); i -= p.Count; }
            if (i == 0) return (Last(), Last().Count);
            throw new ArgumentOutOfRangeException("index");
        }

        // IPointCollection
        public int PointCount => Parts.Sum(p => p.Count);
        public Indexed<int, IPoint> Point => new Indexed<int, IPoint>(get_Point, UpdatePoint);
        public IPoint get_Point(int i) { var (p, k) = Locate(i); return ESRI.ArcGIS.Geometry.Point.Of(p[k], SpatialReference); }
        public virtual void AddPoint(IPoint inPoint, object before = null, object after = null)
        {
            if (before == null && after == null) { Last().Add(Zm(inPoint)); return; }
            var (p, k) = Locate(before != null ? Convert.ToInt32(before) : Convert.ToInt32(after) + 1);
            p.Insert(k, Zm(inPoint));
        }
        public void AddPointCollection(IPointCollection newPoints) { for (int i = 0, n = newPoints.PointCount; i < n; i++) AddPoint(newPoints.get_Point(i)); }
        public void UpdatePoint(int i, IPoint p) { var (l, k) = Locate(i); l[k] = Zm(p); }
        public void QueryPoint(int index, IPoint outPoint) { var (l, k) = Locate(index); var c = l[k]; outPoint.PutCoords(c.X, c.Y); outPoint.Z = c.Z; outPoint.M = c.M; }
        public void RemovePoints(int index, int count)
        {
            for (int n = 0; n < count; n++) { var (l, k) = Locate(index); l.RemoveAt(k); }
            Parts.RemoveAll(p => p.Count == 0);
        }
        public void SetPointCollection(IPointCollection newPoints)
        {
            if (newPoints is PartsGeometry g) { var s = SpatialReference; CopyFrom(g); SpatialReference = s; return; }
            Parts.Clear(); AddPointCollection(newPoints);
        }

        // IGeometryCollection
        public virtual int GeometryCount => Parts.Count;
        public Indexed<int, IGeometry> Geometry => new Indexed<int, IGeometry>(get_Geometry);
        public virtual IGeometry get_Geometry(int index)
        {
            PartsGeometry g = this is Polygon ? new Ring() : (PartsGeometry)new Path();
            g.Parts[0] = Parts[index]; g.SpatialReference = SpatialReference; g.ZAware = ZAware; g.MAware = MAware; return g;
        }
        public virtual void AddGeometry(IGeometry inGeometry, object before = null, object after = null)
        {
            var add = ((PartsGeometry)((GeometryBase)inGeometry).Copy()).Parts.Where(p => p.Count > 0);
            int at = before != null ? Convert.ToInt32(before) : after != null ? Convert.ToInt32(after) + 1 : Parts.Count;
            Parts.InsertRange(at, add);
        }
        public void AddGeometryCollection(IGeometryCollection newGeometries) { for (int i = 0; i < newGeometries.GeometryCount; i++) AddGeometry(newGeometries.get_Geometry(i)); }
        public virtual void RemoveGeometries(int index, int count) { Parts.RemoveRange(index, count); }
        public void GeometriesChanged() { }

        // ISegmentCollection (straight lines only)
        public int SegmentCount => Parts.Sum(p => Math.Max(0, p.Count - 1));
        public Indexed<int, ISegment> Segment => new Indexed<int, ISegment>(get_Segment);
        public ISegment get_Segment(int i)
        {
            foreach (var p in Parts)
            {
                if (i < p.Count - 1) { var l = new Line(); l.Parts[0].Add(p[i].Copy() as ZM); l.Parts[0].Add(p[i + 1].Copy() as ZM); l.SpatialReference = SpatialReference; return l; }
                i -= Math.Max(0, p.Count - 1);
            }
            throw new ArgumentOutOfRangeException("i");
        }
        public void AddSegment(ISegment inSegment, object before = null, object after = null)
        {
            var f = inSegment.FromPoint; var t = inSegment.ToPoint;
            var l = Parts.Count > 0 ? Last() : null;
            if (l != null && l.Count > 0 && l[l.Count - 1].X == f.X && l[l.Count - 1].Y == f.Y) l.Add(Zm(t));
            else Parts.Add(new List<ZM> { Zm(f), Zm(t) });
        }

        // ICurve members shared by the curve classes.
        public double Length => Parts.Sum(PartLength);
        static double PartLength(List<ZM> p) { double s = 0; for (int i = 1; i < p.Count; i++) s += p[i].Distance(p[i - 1]); return s; }
        public IPoint FromPoint { get { var r = new Point { SpatialReference = SpatialReference }; QueryFromPoint(r); return r; } set => Parts[0][0] = Zm(value); }
        public IPoint ToPoint { get { var r = new Point { SpatialReference = SpatialReference }; QueryToPoint(r); return r; } set { var l = Last(); l[l.Count - 1] = Zm(value); } }
        public bool IsClosed => Parts.Count > 0 && Parts.All(p => p.Count > 1 && p[0].Equals2D(p[p.Count - 1]));
        public void QueryFromPoint(IPoint from) { if (IsEmpty) from.SetEmpty(); else Set(from, Parts.First(p => p.Count > 0)[0]); }
        public void QueryToPoint(IPoint to) { if (IsEmpty) to.SetEmpty(); else { var l = Parts.Last(p => p.Count > 0); Set(to, l[l.Count - 1]); } }
        static void Set(IPoint p, ZM c) { p.PutCoords(c.X, c.Y); p.Z = c.Z; p.M = c.M; }
        public void QueryPoint(esriSegmentExtension extension, double distanceAlongCurve, bool asRatio, IPoint outPoint)
        {
            double d = asRatio ? distanceAlongCurve * Length : distanceAlongCurve;
            outPoint.SpatialReference = SpatialReference;
            ZM last = null;
            foreach (var p in Parts)
                for (int i = 1; i < p.Count; i++)
                {
                    double s = p[i].Distance(p[i - 1]);
                    if (d <= s) { Set(outPoint, Lerp(p[i - 1], p[i], s == 0 ? 0 : Math.Max(0, d) / s)); return; }
                    d -= s; last = p[i];
                }
            if (last != null) Set(outPoint, last); else QueryFromPoint(outPoint);
        }
        static ZM Lerp(ZM a, ZM b, double t) => new ZM(a.X + (b.X - a.X) * t, a.Y + (b.Y - a.Y) * t, a.Z + (b.Z - a.Z) * t, a.M + (b.M - a.M) * t);
        public void QueryPointAndDistance(esriSegmentExtension extension, IPoint inPoint, bool asRatio, IPoint outPoint, ref double distanceAlongCurve, ref double distanceFromCurve, ref bool bRightSide)
        {
            var q = new NG.Coordinate(inPoint.X, inPoint.Y); double best = double.MaxValue, along = 0, run = 0; ZM bp = null; bool right = false;
            foreach (var p in Parts)
                for (int i = 1; i < p.Count; i++)
                {
                    var seg = new NG.LineSegment(p[i - 1], p[i]); double f = Math.Max(0, Math.Min(1, seg.ProjectionFactor(q)));
                    var c = Lerp(p[i - 1], p[i], f); double dist = c.Distance(q);
                    if (dist < best) { best = dist; bp = c; along = run + seg.Length * f; right = Orientation.Index(p[i - 1], p[i], q) == OrientationIndex.Clockwise; }
                    run += seg.Length;
                }
            if (bp == null) return;
            Set(outPoint, bp); outPoint.SpatialReference = SpatialReference;
            distanceAlongCurve = asRatio && run > 0 ? along / run : along; distanceFromCurve = best; bRightSide = right;
        }
        public void ReverseOrientation() { Parts.Reverse(); foreach (var p in Parts) p.Reverse(); }
        public void Densify(double maxSegmentLength, double maxDeviation)
        {
            foreach (var p in Parts)
                for (int i = p.Count - 1; i > 0; i--)
                {
                    var a = p[i - 1]; var b = p[i]; int n = (int)Math.Ceiling(a.Distance(b) / maxSegmentLength);
                    for (int k = n - 1; k > 0; k--) p.Insert(i, Lerp(a, b, (double)k / n));
                }
        }
        public void Generalize(double maxAllowableOffset)
        {
            var g = NetTopologySuite.Simplify.DouglasPeuckerSimplifier.Simplify(ToNts(), maxAllowableOffset);
            var r = FromNts(g, SpatialReference, this is Polygon ? 2 : 1); Parts.Clear(); Parts.AddRange(((PartsGeometry)r).Parts);
        }

        // IMSegmentation
        public double MMin => Coords.Where(c => !double.IsNaN(c.M)).Select(c => c.M).DefaultIfEmpty(double.NaN).Min();
        public double MMax => Coords.Where(c => !double.IsNaN(c.M)).Select(c => c.M).DefaultIfEmpty(double.NaN).Max();
        public void SetMsAsDistance(bool asRatio) { SetMsAsDistance2(null, asRatio && Length > 0 ? 1 / Length : 1, 0, true); }
        public void SetMsAsDistance2(IPoint origin, double scale, double offset, bool ignoreGaps)
        {
            double run = 0; ZM prev = null; MAware = true;
            foreach (var p in Parts)
                foreach (var c in p)
                {
                    if (prev != null && (p.IndexOf(c) > 0 || !ignoreGaps)) run += c.Distance(prev);
                    c.M = run * scale + offset; prev = c;
                }
        }
        public void SetAndInterpolateMsBetween(double fromM, double toM)
        {
            double len = Length; SetMsAsDistance2(null, len > 0 ? (toM - fromM) / len : 0, fromM, true);
        }
        internal NG.LineString Line(List<ZM> p) => Fac.CreateLineString((p.Count == 1 ? new[] { p[0], p[0] } : p.ToArray()).Select(c => (NG.Coordinate)c.Copy()).ToArray());
    }

    public class Polyline : PartsGeometry, IPolyline
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPolyline;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry1Dimension;
        internal override NG.Geometry ToNts()
        {
            var ls = Parts.Where(p => p.Count > 0).Select(Line).ToArray();
            return ls.Length == 1 ? (NG.Geometry)ls[0] : Fac.CreateMultiLineString(ls);
        }
        public override void Simplify()
        {
            foreach (var p in Parts) for (int i = p.Count - 1; i > 0; i--) if (p[i].Equals2D(p[i - 1])) p.RemoveAt(i);
            Parts.RemoveAll(p => p.Count < 2); base.Simplify();
        }
        public void SimplifyNetwork() { Simplify(); }
    }
    public class PolylineClass : Polyline { }

    public class Path : PartsGeometry, IPath
    {
        public Path() { Parts.Add(new List<ZM>()); }
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPath;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry1Dimension;
        internal override NG.Geometry ToNts() => Parts[0].Count == 0 ? Fac.CreateLineString() : Line(Parts[0]);
        public override void SetEmpty() { Parts[0].Clear(); }
    }
    public class PathClass : Path { }
    public class Ring : Path, IRing
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryRing;
        public bool IsExterior => Parts[0].Count < 4 || !Orientation.IsCCW(Parts[0].ToArray());
        public void Close() { var p = Parts[0]; if (p.Count > 0 && !p[0].Equals2D(p[p.Count - 1])) p.Add((ZM)p[0].Copy()); }
    }
    public class RingClass : Ring { }
    public class Line : Path, ILine
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryLine;
        public void PutCoords(IPoint from, IPoint to) { Parts[0].Clear(); AddPoint(from); AddPoint(to); }
    }
    public class LineClass : Line { }

    public class Polygon : PartsGeometry, IPolygon4, IArea
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPolygon;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry2Dimension;
        NG.LinearRing LRing(List<ZM> p)
        {
            var c = p.Select(x => (NG.Coordinate)x.Copy()).ToList();
            if (!c[0].Equals2D(c[c.Count - 1])) c.Add(c[0].Copy());
            while (c.Count < 4) c.Add(c[0].Copy());
            return Fac.CreateLinearRing(c.ToArray());
        }
        // Clockwise rings are exterior, counter-clockwise ones holes of the exterior ring holding them.
        internal override NG.Geometry ToNts()
        {
            var rings = Parts.Where(p => p.Count > 0).Select(LRing).ToList();
            var shells = rings.Where(r => !Orientation.IsCCW(r.CoordinateSequence)).ToList();
            if (shells.Count == 0) shells = rings;
            var holes = rings.Except(shells).ToList();
            var polys = shells.Select(s =>
            {
                var sp = Fac.CreatePolygon(s);
                var mine = holes.Where(h => sp.Contains(Fac.CreatePoint(h.GetCoordinateN(0))) || sp.Touches(Fac.CreatePoint(h.GetCoordinateN(0)))).ToList();
                holes = holes.Except(mine).ToList();
                return Fac.CreatePolygon(s, mine.ToArray());
            }).ToArray();
            return polys.Length == 1 ? (NG.Geometry)polys[0] : Fac.CreateMultiPolygon(polys);
        }
        public int ExteriorRingCount => Parts.Count(p => p.Count > 0 && LRing(p) is var r && !Orientation.IsCCW(r.CoordinateSequence));
        public void Close() { foreach (var p in Parts) if (p.Count > 0 && !p[0].Equals2D(p[p.Count - 1])) p.Add((ZM)p[0].Copy()); }
        public void SimplifyPreserveFromTo() { Simplify(); }
        public override void Simplify()
        {
            var n = ToNts();
            if (!n.IsValid) n = NetTopologySuite.Geometries.Utilities.GeometryFixer.Fix(n);
            var r = (PartsGeometry)FromNts(n, SpatialReference, 2); Parts.Clear(); Parts.AddRange(r.Parts); base.Simplify();
        }
        public IGeometry ExteriorRingBag
        {
            get
            {
                var b = new GeometryBag { SpatialReference = SpatialReference };
                for (int i = 0; i < Parts.Count; i++) { var r = (Ring)get_Geometry(i); if (r.IsExterior) b.Items.Add(r.Copy()); }
                return b;
            }
        }
        public IGeometry ConnectedComponentBag
        {
            get { var b = new GeometryBag { SpatialReference = SpatialReference }; var n = ToNts(); for (int i = 0; i < n.NumGeometries; i++) b.Items.Add(FromNts(n.GetGeometryN(i), SpatialReference, 2)); return b; }
        }
        public double Area => ToNts().Area;
        public IPoint Centroid => (IPoint)FromNts(ToNts().Centroid, SpatialReference, -1);
        public IPoint LabelPoint => (IPoint)FromNts(ToNts().InteriorPoint, SpatialReference, -1);
        public void QueryCentroid(IPoint p) { var c = Centroid; p.PutCoords(c.X, c.Y); }
    }
    public class PolygonClass : Polygon { }

    public class Multipoint : PartsGeometry, IMultipoint
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryMultipoint;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry0Dimension;
        internal override NG.Geometry ToNts() => Fac.CreateMultiPoint(Coords.Select(c => Fac.CreatePoint((NG.Coordinate)c.Copy())).ToArray());
        public override int GeometryCount => PointCount;
        public override IGeometry get_Geometry(int index) => get_Point(index);
        public override void AddGeometry(IGeometry inGeometry, object before = null, object after = null)
        {
            if (inGeometry is IPoint p) AddPoint(p, before, after); else foreach (var c in ((GeometryBase)inGeometry).Coords) AddPoint(ESRI.ArcGIS.Geometry.Point.Of(c, null));
        }
        public override void RemoveGeometries(int index, int count) { RemovePoints(index, count); }
    }
    public class MultipointClass : Multipoint { }

    public class GeometryBag : GeometryBase, IGeometryBag, IGeometryCollection
    {
        internal List<IGeometry> Items = new List<IGeometry>();
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryBag;
        public override esriGeometryDimension Dimension => Items.Count == 0 ? esriGeometryDimension.esriGeometryNoDimension : Items.Max(g => g.Dimension);
        internal override IEnumerable<ZM> Coords => Items.SelectMany(g => ((GeometryBase)g).Coords);
        internal override NG.Geometry ToNts() => Fac.CreateGeometryCollection(Items.Select(g => ((GeometryBase)g).ToNts()).ToArray());
        internal override void CopyFrom(GeometryBase s) { CopyBase(s); Items = ((GeometryBag)s).Items.Select(g => (IGeometry)((GeometryBase)g).Copy()).ToList(); }
        public override void SetEmpty() { Items.Clear(); }
        public int GeometryCount => Items.Count;
        public Indexed<int, IGeometry> Geometry => new Indexed<int, IGeometry>(get_Geometry);
        public IGeometry get_Geometry(int index) => Items[index];
        public void AddGeometry(IGeometry inGeometry, object before = null, object after = null)
        {
            Items.Insert(before != null ? Convert.ToInt32(before) : after != null ? Convert.ToInt32(after) + 1 : Items.Count, inGeometry);
        }
        public void AddGeometryCollection(IGeometryCollection newGeometries) { for (int i = 0; i < newGeometries.GeometryCount; i++) AddGeometry(newGeometries.get_Geometry(i)); }
        public void RemoveGeometries(int index, int count) { Items.RemoveRange(index, count); }
        public void GeometriesChanged() { }
    }
    public class GeometryBagClass : GeometryBag { }

    public class Envelope : GeometryBase, IEnvelope
    {
        double x0 = double.NaN, y0 = double.NaN, x1 = double.NaN, y1 = double.NaN;
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryEnvelope;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry2Dimension;
        public override bool IsEmpty => double.IsNaN(x0) || double.IsNaN(y0);
        internal override IEnumerable<ZM> Coords
        {
            get { if (!IsEmpty) { yield return new ZM(x0, y0, ZMin, MMin); yield return new ZM(x1, y1, ZMax, MMax); } }
        }
        internal override NG.Geometry ToNts() => IsEmpty ? (NG.Geometry)Fac.CreatePolygon() : Fac.ToGeometry(new NG.Envelope(x0, x1, y0, y1));
        internal override void CopyFrom(GeometryBase s)
        {
            CopyBase(s); var e = (Envelope)s; x0 = e.x0; y0 = e.y0; x1 = e.x1; y1 = e.y1; ZMin = e.ZMin; ZMax = e.ZMax; MMin = e.MMin; MMax = e.MMax;
        }
        public override void SetEmpty() { x0 = y0 = x1 = y1 = ZMin = ZMax = MMin = MMax = double.NaN; }
        static double Mn(double a, double b) => double.IsNaN(a) ? b : double.IsNaN(b) ? a : Math.Min(a, b);
        static double Mx(double a, double b) => double.IsNaN(a) ? b : double.IsNaN(b) ? a : Math.Max(a, b);
        internal void Add(ZM c)
        {
            x0 = Mn(x0, c.X); y0 = Mn(y0, c.Y); x1 = Mx(x1, c.X); y1 = Mx(y1, c.Y);
            ZMin = Mn(ZMin, c.Z); ZMax = Mx(ZMax, c.Z); MMin = Mn(MMin, c.M); MMax = Mx(MMax, c.M);
        }
        public double XMin { get => x0; set => x0 = value; }
        public double YMin { get => y0; set => y0 = value; }
        public double XMax { get => x1; set => x1 = value; }
        public double YMax { get => y1; set => y1 = value; }
        public double ZMin { get; set; } = double.NaN;
        public double ZMax { get; set; } = double.NaN;
        public double MMin { get; set; } = double.NaN;
        public double MMax { get; set; } = double.NaN;
        public double Width { get => x1 - x0; set => x1 = x0 + value; }
        public double Height { get => y1 - y0; set => y1 = y0 + value; }
        public IPoint LowerLeft { get => new Point(x0, y0) { SpatialReference = SpatialReference }; set { x0 = value.X; y0 = value.Y; } }
        public IPoint UpperRight { get => new Point(x1, y1) { SpatialReference = SpatialReference }; set { x1 = value.X; y1 = value.Y; } }
        public void Expand(double dx, double dy, bool asRatio)
        {
            if (asRatio) { dx = Width * (dx - 1) / 2; dy = Height * (dy - 1) / 2; }
            x0 -= dx; x1 += dx; y0 -= dy; y1 += dy;
        }
        public void Union(IEnvelope inEnvelope) { foreach (var c in ((Envelope)inEnvelope).Coords) Add(c); }
        public void Intersect(IEnvelope e)
        {
            if (IsEmpty || e.IsEmpty || e.XMin > x1 || e.XMax < x0 || e.YMin > y1 || e.YMax < y0) { SetEmpty(); return; }
            x0 = Math.Max(x0, e.XMin); y0 = Math.Max(y0, e.YMin); x1 = Math.Min(x1, e.XMax); y1 = Math.Min(y1, e.YMax);
        }
        public void PutCoords(double xMin, double yMin, double xMax, double yMax) { x0 = xMin; y0 = yMin; x1 = xMax; y1 = yMax; }
        public void QueryCoords(out double xMin, out double yMin, out double xMax, out double yMax) { xMin = x0; yMin = y0; xMax = x1; yMax = y1; }
        public void CenterAt(IPoint p) { Offset(p.X - (x0 + x1) / 2, p.Y - (y0 + y1) / 2); }
        public void Offset(double x, double y) { x0 += x; x1 += x; y0 += y; y1 += y; }
    }
    public class EnvelopeClass : Envelope { }

    public class PointArray : IPointArray
    {
        readonly List<IPoint> _l = new List<IPoint>();
        public int Count => _l.Count;
        public Indexed<int, IPoint> Element => new Indexed<int, IPoint>(get_Element);
        public IPoint get_Element(int index) => _l[index];
        public void Add(IPoint p) { _l.Add(p); }
        public void Insert(int index, IPoint p) { _l.Insert(index, p); }
        public void Remove(int index) { _l.RemoveAt(index); }
        public void RemoveAll() { _l.Clear(); }
    }
    public class PointArrayClass : PointArray { }
}
