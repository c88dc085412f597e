// Stand-in for ArcObjects ESRI.ArcGIS.Geometry spatial references (not the real ESRI assembly):
// plain objects carrying name, WKID and WKT, made from a small table; no datum or projection maths.
using System;
using System.Globalization;
using System.Text.RegularExpressions;

namespace ESRI.ArcGIS.Geometry
{
    public interface ILinearUnit { string Name { get; } double MetersPerUnit { get; } }
    public interface ISpatialReference
    {
        string Name { get; }
        int FactoryCode { get; }
        bool HasZPrecision();
        bool HasMPrecision();
    }
    public interface ISpatialReferenceTolerance { double XYTolerance { get; set; } }
    public interface IGeographicCoordinateSystem : ISpatialReference { }
    public interface IProjectedCoordinateSystem : ISpatialReference { ILinearUnit CoordinateUnit { get; } }

    public class LinearUnit : ILinearUnit
    {
        public string Name { get; set; } public double MetersPerUnit { get; set; }
        internal static LinearUnit Meter => new LinearUnit { Name = "Meter", MetersPerUnit = 1 };
    }

    public abstract class SpatialReferenceBase : ISpatialReference, ISpatialReferenceTolerance
    {
        public string Name { get; set; } = "Unknown";
        public int FactoryCode { get; set; }
        public string Wkt { get; set; } = "";
        public double XYTolerance { get; set; } = double.NaN;
        public void SetDefaultXYTolerance() { XYTolerance = this is IGeographicCoordinateSystem ? 8.983152841195215E-09 : 0.001 / Meters; }
        internal virtual double Meters => 1;
        /// <summary>
        /// Both report true for every spatial reference in this stub, whereas ArcObjects reports
        /// whether Z or M precision has been defined.
        /// </summary>
        public bool HasZPrecision() => true;
        public bool HasMPrecision() => true;
        public override string ToString() => Name;
    }
    public class GeographicCoordinateSystem : SpatialReferenceBase, IGeographicCoordinateSystem { }
    public class ProjectedCoordinateSystem : SpatialReferenceBase, IProjectedCoordinateSystem
    {
        public ILinearUnit CoordinateUnit { get; set; } = LinearUnit.Meter;
        internal override double Meters => CoordinateUnit.MetersPerUnit;
    }
    public class UnknownCoordinateSystem : SpatialReferenceBase { }

    public class SpatialReferenceEnvironment
    {
        static string GeoName(int code)
        {
            switch (code)
            {
                case 4269: return "GCS_North_American_1983";
                case 4326: return "GCS_WGS_1984";
                case 4267: return "GCS_North_American_1927";
                case 4152: return "GCS_North_American_1983_HARN";
                default: return null;
            }
        }
        static string ProjName(int code, out int geo, out ILinearUnit unit)
        {
            geo = 4269; unit = LinearUnit.Meter;
            if (code >= 26901 && code <= 26923) return "NAD_1983_UTM_Zone_" + (code - 26900) + "N";
            if (code >= 32601 && code <= 32660) { geo = 4326; return "WGS_1984_UTM_Zone_" + (code - 32600) + "N"; }
            switch (code)
            {
                case 3857: case 102100: geo = 4326; return "WGS_1984_Web_Mercator_Auxiliary_Sphere";
                case 5070: return "NAD_1983_Contiguous_USA_Albers";
                case 102039: return "USA_Contiguous_Albers_Equal_Area_Conic_USGS_version";
                case 102003: return "USA_Contiguous_Albers_Equal_Area_Conic";
                default: return null;
            }
        }
        /// <summary>
        /// ArcObjects' geographic WKT also gives a SPHEROID inside DATUM; this text has none.
        /// </summary>
        public static string GcsWkt(string name) => "GEOGCS[\"" + name + "\",DATUM[\"D_" + name.Substring(4) + "\"],PRIMEM[\"Greenwich\",0.0],UNIT[\"Degree\",0.0174532925199433]]";
        public IGeographicCoordinateSystem CreateGeographicCoordinateSystem(int gcsType)
        {
            var n = GeoName(gcsType) ?? throw new ArgumentException("Unknown geographic coordinate system " + gcsType);
            var g = new GeographicCoordinateSystem { Name = n, FactoryCode = gcsType, Wkt = GcsWkt(n) };
            g.SetDefaultXYTolerance(); return g;
        }
        public IProjectedCoordinateSystem CreateProjectedCoordinateSystem(int pcsType)
        {
            var n = ProjName(pcsType, out int geo, out ILinearUnit unit) ?? throw new ArgumentException("Unknown projected coordinate system " + pcsType);
            var gcs = CreateGeographicCoordinateSystem(geo);
            // The WKT built here has no PROJECTION or PARAMETER entries, which ArcObjects'
            // projected WKT carries.
            var p = new ProjectedCoordinateSystem { Name = n, FactoryCode = pcsType, CoordinateUnit = unit,
                Wkt = "PROJCS[\"" + n + "\"," + ((GeographicCoordinateSystem)gcs).Wkt + ",UNIT[\"" + unit.Name + "\"," + unit.MetersPerUnit.ToString("R", CultureInfo.InvariantCulture) + "]]" };
            p.SetDefaultXYTolerance(); return p;
        }
        /// <summary>
        /// Only the codes in GeoName and ProjName are known, and any other throws
        /// ArgumentException, whereas ArcObjects' factory knows a far longer list of codes.
        /// </summary>
        public ISpatialReference CreateSpatialReference(int srType)
        {
            if (GeoName(srType) != null) return CreateGeographicCoordinateSystem(srType);
            if (ProjName(srType, out _, out _) != null) return CreateProjectedCoordinateSystem(srType);
            throw new ArgumentException("Unknown spatial reference " + srType);
        }

        // Builds a spatial reference from ESRI-style WKT: the kind and the linear unit are read
        // from the text, the WKID from the name table when the name is known.
        public static ISpatialReference FromWkt(string wkt, int wkid = 0)
        {
            wkt = (wkt ?? "").Trim();
            var name = Regex.Match(wkt, "^[A-Z]+\\[\"([^\"]*)\"").Groups[1].Value;
            SpatialReferenceBase sr;
            if (wkt.StartsWith("PROJCS"))
            {
                var u = Regex.Match(wkt, "UNIT\\[\"([^\"]*)\",([0-9.Ee+-]+)\\]\\]\\s*$");
                ILinearUnit unit = LinearUnit.Meter;
                if (u.Success) unit = new LinearUnit { Name = u.Groups[1].Value, MetersPerUnit = double.Parse(u.Groups[2].Value, CultureInfo.InvariantCulture) };
                sr = new ProjectedCoordinateSystem { CoordinateUnit = unit };
            }
            else if (wkt.StartsWith("GEOGCS")) sr = new GeographicCoordinateSystem();
            else sr = new UnknownCoordinateSystem();
            sr.Name = name.Length > 0 ? name : "Unknown"; sr.Wkt = wkt; sr.FactoryCode = wkid;
            if (wkid == 0)
                for (int c = 4000; c < 4400 && wkid == 0; c++) if (GeoName(c) == sr.Name) sr.FactoryCode = c;
            if (sr.FactoryCode == 0 && sr is ProjectedCoordinateSystem)
                foreach (var c in new[] { 3857, 5070, 102039, 102003 }) if (ProjName(c, out _, out _) == sr.Name) sr.FactoryCode = c;
            var z = Regex.Match(sr.Name, "^(NAD_1983|WGS_1984)_UTM_Zone_(\\d+)N$");
            if (sr.FactoryCode == 0 && z.Success) sr.FactoryCode = (z.Groups[1].Value == "NAD_1983" ? 26900 : 32600) + int.Parse(z.Groups[2].Value);
            sr.SetDefaultXYTolerance();
            return sr;
        }
    }
}
