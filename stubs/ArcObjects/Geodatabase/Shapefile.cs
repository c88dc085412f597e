// Stand-in for ArcObjects' shapefile workspace (not ESRI's assemblies): a folder is a workspace,
// its .shp files are feature classes and lone .dbf files tables. Each is read on first use into
// an in-memory SQLite database (so tables, rows and cursors are the geodatabase ones) and the
// whole file is written again, through NetTopologySuite.IO.Esri.Shapefile, after each write.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using NetTopologySuite.Features;
using NetTopologySuite.IO.Esri;
using NetTopologySuite.IO.Esri.Dbf;
using NetTopologySuite.IO.Esri.Dbf.Fields;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;
using Path = System.IO.Path;

namespace ESRI.ArcGIS.Geodatabase
{
    public class ShapefileWorkspace : GdbWorkspace
    {
        readonly HashSet<string> _dirty = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        bool _loading;
        internal ShapefileWorkspace(string path, IWorkspaceFactory f) : base(path, f, ":memory:")
        {
            AppDomain.CurrentDomain.ProcessExit += (s, e) => { foreach (var n in _dirty.ToList()) Write(n); };
        }
        public override esriWorkspaceType Type { get { return esriWorkspaceType.esriFileSystemWorkspace; } }

        string FileOf(string name, string ext)
        {
            return Directory.GetFiles(PathName).FirstOrDefault(f => string.Equals(Path.GetFileName(f), name + ext, StringComparison.OrdinalIgnoreCase));
        }
        IEnumerable<string> Names()
        {
            var files = Directory.GetFiles(PathName);
            var shp = files.Where(f => f.EndsWith(".shp", StringComparison.OrdinalIgnoreCase)).Select(Path.GetFileNameWithoutExtension).ToList();
            return shp.Concat(files.Where(f => f.EndsWith(".dbf", StringComparison.OrdinalIgnoreCase)).Select(Path.GetFileNameWithoutExtension).Where(n => !shp.Contains(n, StringComparer.OrdinalIgnoreCase)));
        }
        internal override IEnumerable<object[]> Items(string where, params object[] args)
        {
            foreach (var n in Names()) if (Item(n) == null) LoadItem(n);
            return base.Items(where, args);
        }

        internal override bool LoadItem(string name)
        {
            if (name.EndsWith(".shp", StringComparison.OrdinalIgnoreCase) || name.EndsWith(".dbf", StringComparison.OrdinalIgnoreCase)) name = name.Substring(0, name.Length - 4);
            string shp = FileOf(name, ".shp"), dbf = FileOf(name, ".dbf");
            if (shp == null && dbf == null) return false;
            name = Path.GetFileNameWithoutExtension(shp ?? dbf);
            var fields = new Fields();
            fields.AddField(new Field { Name = "FID", Type_2 = esriFieldType.esriFieldTypeOID });
            var rows = new List<object[]>();
            ISpatialReference sr = null;
            IReadOnlyList<DbfField> dbfFields;
            if (shp != null)
            {
                using (var r = Shapefile.OpenRead(shp))
                {
                    if (!string.IsNullOrEmpty(r.Projection)) sr = GeometryCodec.SpatialReferenceFromText("0|NaN|" + r.Projection);
                    var st = r.ShapeType;
                    var gt = st.IsPoint() ? esriGeometryType.esriGeometryPoint : st.IsMultiPoint() ? esriGeometryType.esriGeometryMultipoint : st.IsPolyLine() ? esriGeometryType.esriGeometryPolyline : esriGeometryType.esriGeometryPolygon;
                    fields.AddField(new Field { Name = "Shape", Type_2 = esriFieldType.esriFieldTypeGeometry, GeometryDef = new GeometryDef { GeometryType = gt, HasZ = st.HasZ(), HasM = st.HasM(), SpatialReference = sr } });
                    dbfFields = r.Fields.ToList();
                    while (r.Read())
                        rows.Add(new object[] { r.Geometry == null || r.Geometry.IsEmpty ? null : GeometryCodec.ToWkb(GeometryCodec.FromNts(r.Geometry, sr)) }.Concat(r.Fields.Select(f => f.Value)).ToArray());
                }
            }
            else
            {
                using (var r = new DbfReader(dbf))
                {
                    dbfFields = r.Fields.ToList();
                    foreach (var rec in r) rows.Add(rec.GetValues().ToArray());
                }
            }
            foreach (var f in dbfFields)
            {
                var t = f.FieldType == DbfType.Character ? esriFieldType.esriFieldTypeString : f.FieldType == DbfType.Date ? esriFieldType.esriFieldTypeDate : f.FieldType == DbfType.Logical ? esriFieldType.esriFieldTypeSmallInteger
                    : f.NumericScale == 0 && f.Length <= 9 ? esriFieldType.esriFieldTypeInteger : esriFieldType.esriFieldTypeDouble;
                fields.AddField(new Field { Name = f.Name, Type = t, Length = f.FieldType == DbfType.Character ? f.Length : 0, Precision = f.FieldType == DbfType.Character ? 0 : f.Length, Scale = f.NumericScale });
            }
            _loading = true;
            try { base.CreateClass(name, fields, null, shp != null ? esriDatasetType.esriDTFeatureClass : esriDatasetType.esriDTTable, esriFeatureType.esriFTSimple, "Shape", null); } finally { _loading = false; }
            Exec("BEGIN");
            for (int i = 0; i < rows.Count; i++)
            {
                var v = new object[] { i }.Concat(rows[i].Select((x, k) => k == 0 && shp != null ? x : x is bool ? ((bool)x ? 1 : 0) : x)).ToArray();
                Exec("INSERT INTO " + Q(name) + " VALUES(" + string.Join(",", v.Select((x, k) => "@p" + k)) + ")", v);
            }
            Exec("COMMIT");
            _dirty.Remove(name);
            return true;
        }

        public override GdbTable CreateClass(string name, IFields fields, string dataset, esriDatasetType type, esriFeatureType featureType, string shapeField, string alias)
        {
            var l = Enumerable.Range(0, fields.FieldCount).Select(i => fields.get_Field(i)).Where(f => f != null).ToList();
            if (!l.Any(f => f.Type == esriFieldType.esriFieldTypeOID)) l.Insert(0, new Field { Name = "FID", Type_2 = esriFieldType.esriFieldTypeOID });
            var t = base.CreateClass(name, new Fields(l), null, type, featureType, shapeField, alias);
            Write(t.Name);
            return t;
        }
        internal override void Save(string name) { if (_loading) return; _dirty.Add(name); if (!IsBeingEdited()) Write(name); }

        void Write(string name)
        {
            _dirty.Remove(name);
            var it = Item(name);
            if (it == null)
            {
                foreach (var ext in new[] { ".shp", ".shx", ".dbf", ".prj", ".cpg" }) { var f = FileOf(name, ext); if (f != null) File.Delete(f); }
                return;
            }
            var t = (GdbTable)OpenItem(name);
            var cols = t.Flds.List.Select((f, i) => new { f, i }).Where(x => x.i != t.OidIndex && x.i != t.ShapeIndex).ToList();
            var dbfFields = cols.Select(x => DbfFieldOf(x.f)).ToArray();
            var ids = t.Ids(null);
            Func<GdbRow, Dictionary<string, object>> attrs = r => cols.ToDictionary(x => x.f.Name, x => DbfValue(r.get_Value(x.i), x.f.Type));
            if (t.ShapeIndex < 0)
            {
                using (var w = new DbfWriter(Path.Combine(PathName, name + ".dbf"), dbfFields, System.Text.Encoding.UTF8))
                    foreach (var id in ids) w.Write(attrs(t.Fetch(id)));
                return;
            }
            var gd = t.Flds.get_Field(t.ShapeIndex).GeometryDef;
            var st = gd.GeometryType == esriGeometryType.esriGeometryPoint ? ShapeType.Point : gd.GeometryType == esriGeometryType.esriGeometryMultipoint ? ShapeType.MultiPoint : gd.GeometryType == esriGeometryType.esriGeometryPolygon ? ShapeType.Polygon : ShapeType.PolyLine;
            if (gd.HasZ) st = st == ShapeType.Point ? ShapeType.PointZM : st == ShapeType.MultiPoint ? ShapeType.MultiPointZM : st == ShapeType.Polygon ? ShapeType.PolygonZM : ShapeType.PolyLineZM;
            else if (gd.HasM) st = st == ShapeType.Point ? ShapeType.PointM : st == ShapeType.MultiPoint ? ShapeType.MultiPointM : st == ShapeType.Polygon ? ShapeType.PolygonM : ShapeType.PolyLineM;
            var opt = new NetTopologySuite.IO.Esri.Shapefiles.Writers.ShapefileWriterOptions(st, dbfFields);
            var srb = t.SR as SpatialReferenceBase;
            if (srb != null && !string.IsNullOrEmpty(srb.Wkt)) opt.Projection = srb.Wkt;
            var nf = NetTopologySuite.Geometries.GeometryFactory.Default;
            NetTopologySuite.Geometries.Geometry empty = st.IsPoint() ? (NetTopologySuite.Geometries.Geometry)nf.CreatePoint() : st.IsMultiPoint() ? nf.CreateMultiPoint() : st.IsPolygon() ? (NetTopologySuite.Geometries.Geometry)nf.CreateMultiPolygon() : nf.CreateMultiLineString();
            using (var w = Shapefile.OpenWrite(Path.Combine(PathName, name + ".shp"), opt))
                foreach (var id in ids)
                {
                    var r = t.Fetch(id);
                    w.Write(new Feature(r.Shape == null || r.Shape.IsEmpty ? empty : GeometryCodec.ToNts(r.Shape), new AttributesTable(attrs(r))));
                }
        }
        static DbfField DbfFieldOf(IField f)
        {
            switch (f.Type)
            {
                case esriFieldType.esriFieldTypeSmallInteger:
                case esriFieldType.esriFieldTypeInteger: return new DbfNumericInt32Field(f.Name);
                case esriFieldType.esriFieldTypeSingle:
                case esriFieldType.esriFieldTypeDouble: return f.Precision > 0 ? new DbfNumericDoubleField(f.Name, Math.Min(f.Precision, 19), Math.Min(f.Scale, 15)) : new DbfNumericDoubleField(f.Name);
                case esriFieldType.esriFieldTypeDate: return DbfField.Create(f.Name, typeof(DateTime));
                default: return new DbfCharacterField(f.Name, f.Length > 0 ? Math.Min(f.Length, 254) : 254);
            }
        }
        static object DbfValue(object v, esriFieldType t)
        {
            if (v == null || v is DBNull) return null;
            switch (t)
            {
                case esriFieldType.esriFieldTypeSmallInteger: case esriFieldType.esriFieldTypeInteger: return Convert.ToInt32(v);
                case esriFieldType.esriFieldTypeSingle: case esriFieldType.esriFieldTypeDouble: return Convert.ToDouble(v);
                case esriFieldType.esriFieldTypeDate: return (DateTime)v;
                default: return Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
            }
        }
    }

    public abstract class ShapefileWorkspaceFactoryBase : IWorkspaceFactory2
    {
        public IWorkspaceName Create(string parentDirectory, string name, IPropertySet connectionProperties, int hWnd)
        {
            string path = GdbWorkspace.Norm(Path.Combine(parentDirectory.Replace('\\', '/'), name));
            Directory.CreateDirectory(path);
            return new WorkspaceName { PathName = path, Factory = this };
        }
        public IWorkspace OpenFromFile(string fileName, int hWnd)
        {
            string path = Resolve(GdbWorkspace.Norm(fileName));
            if (!IsWorkspace(path)) throw new IOException("Not a shapefile workspace: " + fileName);
            // Each call builds a new workspace with its own in-memory copy of the folder's
            // shapefiles. ArcObjects instead hands back the workspace already open for the same
            // path. Another workspace opened here on the same folder keeps its own loaded copy and
            // does not see edits made through this one.
            return new ShapefileWorkspace(path, this);
        }
        public bool IsWorkspace(string fileName)
        {
            string path = Resolve(GdbWorkspace.Norm(fileName));
            return Directory.Exists(path) && !File.Exists(Path.Combine(path, "gdb.sqlite"));
        }
        // Folder names match in any case, as on Windows: the code opens "Hydrography" where an export wrote "hydrography".
        static string Resolve(string path)
        {
            string parent = Path.GetDirectoryName(path);
            if (Directory.Exists(path) || parent == null || !Directory.Exists(parent = Resolve(parent))) return path;
            return Directory.GetDirectories(parent).FirstOrDefault(d => string.Equals(Path.GetFileName(d), Path.GetFileName(path), StringComparison.OrdinalIgnoreCase)) ?? path;
        }
    }
}

namespace ESRI.ArcGIS.DataSourcesFile
{
    [System.Runtime.InteropServices.ProgId("esriDataSourcesFile.ShapefileWorkspaceFactory")]
    public class ShapefileWorkspaceFactoryClass : ESRI.ArcGIS.Geodatabase.ShapefileWorkspaceFactoryBase { }
    public class ShapefileWorkspaceFactory : ESRI.ArcGIS.Geodatabase.ShapefileWorkspaceFactoryBase { }
}
