// Stand-in for ArcObjects (not the real ESRI assembly): converts stand-in geometries to and from
// NetTopologySuite and ISO WKB with Z and M, and spatial references to one storable string.
using System.Globalization;
using NetTopologySuite.IO;
using NG = NetTopologySuite.Geometries;

namespace ESRI.ArcGIS.Geometry
{
    public static class GeometryCodec
    {
        public static byte[] ToWkb(IGeometry g)
        {
            if (g == null) return null;
            return new WKBWriter(ByteOrder.LittleEndian, false, true, true).Write(ToNts(g));
        }
        public static IGeometry FromWkb(byte[] wkb, ISpatialReference sr)
        {
            if (wkb == null || wkb.Length == 0) return null;
            return FromNts(new WKBReader().Read(wkb), sr);
        }
        public static NG.Geometry ToNts(IGeometry g) => g == null ? null : ((GeometryBase)g).ToNts();
        public static IGeometry FromNts(NG.Geometry g, ISpatialReference sr) => g == null ? null : GeometryBase.FromNts(g, sr, -1);

        // "wkid|xytolerance|wkt"; null and "" stand for no spatial reference.
        public static string ToText(ISpatialReference sr)
        {
            if (sr == null) return "";
            var b = sr as SpatialReferenceBase;
            return sr.FactoryCode.ToString(CultureInfo.InvariantCulture) + "|" + (b == null ? double.NaN : b.XYTolerance).ToString("R", CultureInfo.InvariantCulture) + "|" + (b == null ? "" : b.Wkt);
        }
        public static ISpatialReference SpatialReferenceFromText(string text)
        {
            if (string.IsNullOrEmpty(text)) return null;
            var p = text.Split(new[] { '|' }, 3);
            int wkid = int.Parse(p[0], CultureInfo.InvariantCulture);
            ISpatialReference sr;
            if (p.Length < 3 || p[2].Length == 0)
                try { sr = new SpatialReferenceEnvironment().CreateSpatialReference(wkid); } catch { sr = SpatialReferenceEnvironment.FromWkt("", wkid); }
            else sr = SpatialReferenceEnvironment.FromWkt(p[2], wkid);
            if (p.Length > 1 && !p[1].Equals("NaN")) ((SpatialReferenceBase)sr).XYTolerance = double.Parse(p[1], CultureInfo.InvariantCulture);
            return sr;
        }
    }
}
