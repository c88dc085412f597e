// Stand-in for ArcObjects ESRI.ArcGIS.Geometry classes (not the real ESRI assembly): points, curves,
// polygons, envelopes and bags kept as parts of XYZM coordinates; the topological, relational and
// proximity operators are NetTopologySuite's.
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.esriSystem;
using NetTopologySuite.Algorithm;
using NetTopologySuite.Geometries.Implementation;
using NG = NetTopologySuite.Geometries;
using ZM = NetTopologySuite.Geometries.CoordinateZM;

namespace ESRI.ArcGIS.Geometry
{
    public abstract class GeometryBase : IGeometry, IClone, ITopologicalOperator3, IRelationalOperator, IProximityOperator, IMAware
    {
        /// <summary>
        /// The geometries here run on a floating precision model with SRID 0, so the topological,
        /// relational and proximity operators apply no tolerance or snapping. ArcObjects uses the
        /// XY resolution and tolerance of the spatial reference.
        /// </summary>
        internal static readonly NG.GeometryFactory Fac = new NG.GeometryFactory(new NG.PrecisionModel(), 0, CoordinateArraySequenceFactory.Instance);
        public ISpatialReference SpatialReference { get; set; }
        public bool MAware { get; set; }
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
        internal static ZM Zm(NG.Coordinate c) => new ZM(c.X, c.Y, c.Z, c.M);
        internal GeometryBase Copy() { var g = (GeometryBase)Activator.CreateInstance(GetType()); g.CopyFrom(this); return g; }
        internal void CopyBase(GeometryBase s) { SpatialReference = s.SpatialReference; MAware = s.MAware; }

        // IClone
        public IClone Clone() => Copy();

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
        public IGeometry Buffer(double distance) => R(ToNts().Buffer(distance), 2);
        public IGeometry Union(IGeometry other) => R(ToNts().Union(N(other)), OwnDim);

        // IRelationalOperator
        public bool Contains(IGeometry other) => ToNts().Contains(N(other));
        public bool Disjoint(IGeometry other) => !ToNts().Intersects(N(other));

        // IProximityOperator
        public double ReturnDistance(IGeometry other) => ToNts().Distance(N(other));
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
        internal override void CopyFrom(GeometryBase s) { CopyBase(s); var p = (Point)s; C = new ZM(p.C.X, p.C.Y, p.C.Z, p.C.M); }
        public override void SetEmpty() { C = new ZM(double.NaN, double.NaN, double.NaN, double.NaN); }
        public double X { get => C.X; set => C.X = value; }
        public double Y { get => C.Y; set => C.Y = value; }
        public double Z { get => C.Z; set => C.Z = value; }
        public double M { get => C.M; set => C.M = value; }
        public void PutCoords(double x, double y) { C.X = x; C.Y = y; }
        internal static Point Of(ZM c, ISpatialReference sr) => new Point { C = new ZM(c.X, c.Y, c.Z, c.M), SpatialReference = sr };
    }
    public class PointClass : Point { }

    // Geometries made of parts (paths, rings, or one list of points), each a list of XYZM coordinates.
    public abstract class PartsGeometry : GeometryBase, IPointCollection, IGeometryCollection, IMSegmentation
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
        public Indexed<int, IPoint> Point => new Indexed<int, IPoint>(get_Point);
        public IPoint get_Point(int i) { var (p, k) = Locate(i); return ESRI.ArcGIS.Geometry.Point.Of(p[k], SpatialReference); }
        public virtual void AddPoint(IPoint inPoint, object before = null, object after = null)
        {
            if (before == null && after == null) { Last().Add(Zm(inPoint)); return; }
            var (p, k) = Locate(before != null ? Convert.ToInt32(before) : Convert.ToInt32(after) + 1);
            p.Insert(k, Zm(inPoint));
        }

        // IGeometryCollection
        public virtual int GeometryCount => Parts.Count;
        public virtual IGeometry get_Geometry(int index)
        {
            PartsGeometry g = this is Polygon ? new Ring() : (PartsGeometry)new Path();
            g.Parts[0] = Parts[index]; g.SpatialReference = SpatialReference; g.MAware = MAware; return g;
        }

        // ICurve members shared by the curve classes.
        public double Length => Parts.Sum(PartLength);
        static double PartLength(List<ZM> p) { double s = 0; for (int i = 1; i < p.Count; i++) s += p[i].Distance(p[i - 1]); return s; }
        public IPoint FromPoint { get { var r = new Point { SpatialReference = SpatialReference }; QueryFromPoint(r); return r; } set => Parts[0][0] = Zm(value); }
        public IPoint ToPoint { get { var r = new Point { SpatialReference = SpatialReference }; QueryToPoint(r); return r; } set { var l = Last(); l[l.Count - 1] = Zm(value); } }
        public void QueryFromPoint(IPoint from) { if (IsEmpty) from.SetEmpty(); else Set(from, Parts.First(p => p.Count > 0)[0]); }
        public void QueryToPoint(IPoint to) { if (IsEmpty) to.SetEmpty(); else { var l = Parts.Last(p => p.Count > 0); Set(to, l[l.Count - 1]); } }
        static void Set(IPoint p, ZM c) { p.PutCoords(c.X, c.Y); p.Z = c.Z; p.M = c.M; }

        // IMSegmentation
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
    }
    public class PolylineClass : Polyline { }

    public class Path : PartsGeometry
    {
        public Path() { Parts.Add(new List<ZM>()); }
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryPath;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry1Dimension;
        internal override NG.Geometry ToNts() => Parts[0].Count == 0 ? Fac.CreateLineString() : Line(Parts[0]);
        public override void SetEmpty() { Parts[0].Clear(); }
    }
    public class Ring : Path
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryRing;
    }

    public class Polygon : PartsGeometry, IPolygon4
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
    }
    public class PolygonClass : Polygon { }

    public class Multipoint : PartsGeometry
    {
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryMultipoint;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry0Dimension;
        internal override NG.Geometry ToNts() => Fac.CreateMultiPoint(Coords.Select(c => Fac.CreatePoint((NG.Coordinate)c.Copy())).ToArray());
        public override int GeometryCount => PointCount;
        public override IGeometry get_Geometry(int index) => get_Point(index);
    }

    public class GeometryBag : GeometryBase, IGeometryCollection
    {
        internal List<IGeometry> Items = new List<IGeometry>();
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryBag;
        public override esriGeometryDimension Dimension => Items.Count == 0 ? esriGeometryDimension.esriGeometryNoDimension : Items.Max(g => g.Dimension);
        internal override IEnumerable<ZM> Coords => Items.SelectMany(g => ((GeometryBase)g).Coords);
        internal override NG.Geometry ToNts() => Fac.CreateGeometryCollection(Items.Select(g => ((GeometryBase)g).ToNts()).ToArray());
        internal override void CopyFrom(GeometryBase s) { CopyBase(s); Items = ((GeometryBag)s).Items.Select(g => (IGeometry)((GeometryBase)g).Copy()).ToList(); }
        public override void SetEmpty() { Items.Clear(); }
        public int GeometryCount => Items.Count;
        public IGeometry get_Geometry(int index) => Items[index];
    }

    public class Envelope : GeometryBase, IEnvelope
    {
        double x0 = double.NaN, y0 = double.NaN, x1 = double.NaN, y1 = double.NaN;
        public override esriGeometryType GeometryType => esriGeometryType.esriGeometryEnvelope;
        public override esriGeometryDimension Dimension => esriGeometryDimension.esriGeometry2Dimension;
        public override bool IsEmpty => double.IsNaN(x0) || double.IsNaN(y0);
        internal override IEnumerable<ZM> Coords
        {
            get { if (!IsEmpty) { yield return new ZM(x0, y0, double.NaN, double.NaN); yield return new ZM(x1, y1, double.NaN, double.NaN); } }
        }
        internal override NG.Geometry ToNts() => IsEmpty ? (NG.Geometry)Fac.CreatePolygon() : Fac.ToGeometry(new NG.Envelope(x0, x1, y0, y1));
        internal override void CopyFrom(GeometryBase s)
        {
            CopyBase(s); var e = (Envelope)s; x0 = e.x0; y0 = e.y0; x1 = e.x1; y1 = e.y1;
        }
        public override void SetEmpty() { x0 = y0 = x1 = y1 = double.NaN; }
        static double Mn(double a, double b) => double.IsNaN(a) ? b : double.IsNaN(b) ? a : Math.Min(a, b);
        static double Mx(double a, double b) => double.IsNaN(a) ? b : double.IsNaN(b) ? a : Math.Max(a, b);
        internal void Add(ZM c)
        {
            x0 = Mn(x0, c.X); y0 = Mn(y0, c.Y); x1 = Mx(x1, c.X); y1 = Mx(y1, c.Y);
        }
        public double XMin { get => x0; set => x0 = value; }
        public double YMin { get => y0; set => y0 = value; }
        public double XMax { get => x1; set => x1 = value; }
        public double YMax { get => y1; set => y1 = value; }
        public double Width => x1 - x0;
        public double Height => y1 - y0;
        public void Expand(double dx, double dy, bool asRatio)
        {
            if (asRatio) { dx = Width * (dx - 1) / 2; dy = Height * (dy - 1) / 2; }
            x0 -= dx; x1 += dx; y0 -= dy; y1 += dy;
        }
    }

    public class PointArray : IPointArray
    {
        readonly List<IPoint> _l = new List<IPoint>();
        public int Count => _l.Count;
        public IPoint get_Element(int index) => _l[index];
        public void Add(IPoint p) { _l.Add(p); }
        public void RemoveAll() { _l.Clear(); }
    }
    public class PointArrayClass : PointArray { }
}
