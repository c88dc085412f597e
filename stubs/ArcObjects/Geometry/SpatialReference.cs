// Stand-in for ArcObjects ESRI.ArcGIS.Geometry spatial references (not the real ESRI assembly):
// plain objects carrying name, WKID and WKT, made from a small table; no datum or projection maths.
using System;
using System.Globalization;
using System.IO;
using System.Text.RegularExpressions;

namespace ESRI.ArcGIS.Geometry
{
    public interface IUnit { string Name { get; } int FactoryCode { get; } }
    public interface ILinearUnit : IUnit { double MetersPerUnit { get; } }
    public interface IAngularUnit : IUnit { double RadiansPerUnit { get; } }
    public interface ISpatialReference
    {
        string Name { get; }
        int FactoryCode { get; }
        string Abbreviation { get; }
        string Alias { get; }
        void SetDomain(double xMin, double xMax, double yMin, double yMax);
        void GetDomain(out double xMin, out double xMax, out double yMin, out double yMax);
        void SetZDomain(double inZMin, double inZMax);
        void GetZDomain(out double outZMin, out double outZMax);
        void SetMDomain(double inMMin, double inMMax);
        void GetMDomain(out double outMMin, out double outMMax);
        void SetFalseOriginAndUnits(double falseX, double falseY, double xyUnits);
        void SetZFalseOriginAndUnits(double falseZ, double zUnits);
        void SetMFalseOriginAndUnits(double falseM, double mUnits);
        bool HasXYPrecision();
        bool HasZPrecision();
        bool HasMPrecision();
        void Changed();
    }
    public interface ISpatialReferenceTolerance { double XYTolerance { get; set; } double ZTolerance { get; set; } double MTolerance { get; set; } void SetDefaultXYTolerance(); void SetDefaultZTolerance(); void SetDefaultMTolerance(); }
    public interface IESRISpatialReferenceGEN { string ExportToESRISpatialReference(out int size); }
    public interface IGeographicCoordinateSystem : ISpatialReference { IAngularUnit CoordinateUnit { get; } }
    public interface IProjectedCoordinateSystem : ISpatialReference { ILinearUnit CoordinateUnit { get; } IGeographicCoordinateSystem GeographicCoordinateSystem { get; } }
    public interface IUnknownCoordinateSystem : ISpatialReference { }
    public interface ISpatialReferenceFactory
    {
        IGeographicCoordinateSystem CreateGeographicCoordinateSystem(int gcsType);
        IProjectedCoordinateSystem CreateProjectedCoordinateSystem(int pcsType);
        ISpatialReference CreateSpatialReference(int srType);
        ILinearUnit CreateUnit(int unitType);
        ISpatialReference CreateESRISpatialReferenceFromPRJFile(string prjFile);
    }
    public interface ISpatialReferenceFactory2 : ISpatialReferenceFactory { }
    public interface ISpatialReferenceFactory3 : ISpatialReferenceFactory2 { }

    public class LinearUnit : ILinearUnit
    {
        public string Name { get; set; } public int FactoryCode { get; set; } public double MetersPerUnit { get; set; }
        internal static LinearUnit Meter => new LinearUnit { Name = "Meter", FactoryCode = 9001, MetersPerUnit = 1 };
        internal static LinearUnit Foot => new LinearUnit { Name = "Foot", FactoryCode = 9002, MetersPerUnit = 0.3048 };
        internal static LinearUnit FootUS => new LinearUnit { Name = "Foot_US", FactoryCode = 9003, MetersPerUnit = 1200.0 / 3937 };
    }
    public class LinearUnitClass : LinearUnit { }
    public class AngularUnit : IAngularUnit { public string Name { get; set; } = "Degree"; public int FactoryCode { get; set; } = 9102; public double RadiansPerUnit { get; set; } = Math.PI / 180; }

    public abstract class SpatialReferenceBase : ISpatialReference, ISpatialReferenceTolerance, IESRISpatialReferenceGEN
    {
        double[] _dom = { double.NaN, double.NaN, double.NaN, double.NaN }; double[] _z = { double.NaN, double.NaN }, _m = { double.NaN, double.NaN };
        public string Name { get; set; } = "Unknown";
        public int FactoryCode { get; set; }
        public string Abbreviation { get; set; } = "";
        public string Alias { get; set; } = "";
        public string Wkt { get; set; } = "";
        public double XYTolerance { get; set; } = double.NaN;
        public double ZTolerance { get; set; } = 0.001;
        public double MTolerance { get; set; } = 0.001;
        public void SetDefaultXYTolerance() { XYTolerance = this is IGeographicCoordinateSystem ? 8.983152841195215E-09 : 0.001 / Meters; }
        public void SetDefaultZTolerance() { ZTolerance = 0.001; }
        public void SetDefaultMTolerance() { MTolerance = 0.001; }
        internal virtual double Meters => 1;
        public void SetDomain(double xMin, double xMax, double yMin, double yMax) { _dom = new[] { xMin, xMax, yMin, yMax }; }
        public void GetDomain(out double xMin, out double xMax, out double yMin, out double yMax) { xMin = _dom[0]; xMax = _dom[1]; yMin = _dom[2]; yMax = _dom[3]; }
        public void SetZDomain(double a, double b) { _z = new[] { a, b }; }
        public void GetZDomain(out double a, out double b) { a = _z[0]; b = _z[1]; }
        public void SetMDomain(double a, double b) { _m = new[] { a, b }; }
        public void GetMDomain(out double a, out double b) { a = _m[0]; b = _m[1]; }
        public void SetFalseOriginAndUnits(double falseX, double falseY, double xyUnits) { }
        public void SetZFalseOriginAndUnits(double falseZ, double zUnits) { }
        public void SetMFalseOriginAndUnits(double falseM, double mUnits) { }
        public bool HasXYPrecision() => true;
        public bool HasZPrecision() => true;
        public bool HasMPrecision() => true;
        public void Changed() { }
        public string ExportToESRISpatialReference(out int size) { size = Wkt.Length; return Wkt; }
        public override string ToString() => Name;
    }
    public class GeographicCoordinateSystem : SpatialReferenceBase, IGeographicCoordinateSystem { public IAngularUnit CoordinateUnit { get; set; } = new AngularUnit(); }
    public class GeographicCoordinateSystemClass : GeographicCoordinateSystem { }
    public class ProjectedCoordinateSystem : SpatialReferenceBase, IProjectedCoordinateSystem
    {
        public ILinearUnit CoordinateUnit { get; set; } = LinearUnit.Meter;
        public IGeographicCoordinateSystem GeographicCoordinateSystem { get; set; }
        internal override double Meters => CoordinateUnit.MetersPerUnit;
    }
    public class ProjectedCoordinateSystemClass : ProjectedCoordinateSystem { }
    public class UnknownCoordinateSystem : SpatialReferenceBase, IUnknownCoordinateSystem { }
    public class UnknownCoordinateSystemClass : UnknownCoordinateSystem { }

    public class SpatialReferenceEnvironment : ISpatialReferenceFactory3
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
            var p = new ProjectedCoordinateSystem { Name = n, FactoryCode = pcsType, CoordinateUnit = unit, GeographicCoordinateSystem = gcs,
                Wkt = "PROJCS[\"" + n + "\"," + ((GeographicCoordinateSystem)gcs).Wkt + ",UNIT[\"" + unit.Name + "\"," + unit.MetersPerUnit.ToString("R", CultureInfo.InvariantCulture) + "]]" };
            p.SetDefaultXYTolerance(); return p;
        }
        public ISpatialReference CreateSpatialReference(int srType)
        {
            if (GeoName(srType) != null) return CreateGeographicCoordinateSystem(srType);
            if (ProjName(srType, out _, out _) != null) return CreateProjectedCoordinateSystem(srType);
            throw new ArgumentException("Unknown spatial reference " + srType);
        }
        public ILinearUnit CreateUnit(int unitType) => unitType == 9002 ? LinearUnit.Foot : unitType == 9003 ? LinearUnit.FootUS : LinearUnit.Meter;
        public ISpatialReference CreateESRISpatialReferenceFromPRJFile(string prjFile) => FromWkt(File.ReadAllText(prjFile));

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
                if (u.Success) { var mpu = double.Parse(u.Groups[2].Value, CultureInfo.InvariantCulture); unit = new LinearUnit { Name = u.Groups[1].Value, MetersPerUnit = mpu, FactoryCode = Math.Abs(mpu - 0.3048) < 1e-9 ? 9002 : Math.Abs(mpu - 1) < 1e-12 ? 9001 : Math.Abs(mpu - 1200.0 / 3937) < 1e-9 ? 9003 : 0 }; }
                var g = Regex.Match(wkt, "GEOGCS\\[\"([^\"]*)\"").Groups[1].Value;
                sr = new ProjectedCoordinateSystem { CoordinateUnit = unit, GeographicCoordinateSystem = new GeographicCoordinateSystem { Name = g, Wkt = GcsWkt(g.Length > 4 ? g : "GCS_" + g) } };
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
    public class SpatialReferenceEnvironmentClass : SpatialReferenceEnvironment { }
}
