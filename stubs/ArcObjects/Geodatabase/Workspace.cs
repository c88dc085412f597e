// Stand-in for ArcObjects' geodatabase workspaces (not ESRI's assemblies): a geodatabase is one
// SQLite database (Mono.Data.Sqlite) whose catalog tables (gdb_*) hold the schema and whose
// other tables hold the rows. File geodatabase X.gdb = folder with gdb.sqlite; personal
// geodatabase X.mdb = the SQLite file itself. See README.md.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Mono.Data.Sqlite;
using Path = System.IO.Path;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial class GdbWorkspace : IWorkspace, IWorkspace2, IFeatureWorkspace, IWorkspaceEdit, IWorkspaceDomains2, IDataset
    {
        const string Catalog = @"
CREATE TABLE IF NOT EXISTS gdb_items(id INTEGER PRIMARY KEY, name TEXT UNIQUE COLLATE NOCASE, type INTEGER, dataset TEXT COLLATE NOCASE, alias TEXT, feature_type INTEGER, shape_field TEXT, srs TEXT, subtype_field TEXT, default_subtype INTEGER, definition TEXT);
CREATE TABLE IF NOT EXISTS gdb_fields(item TEXT COLLATE NOCASE, pos INTEGER, name TEXT, alias TEXT, type INTEGER, length INTEGER, precision INTEGER, scale INTEGER, nullable INTEGER, editable INTEGER, required INTEGER, default_value, domain TEXT, geometry_type INTEGER, has_z INTEGER, has_m INTEGER, srs TEXT);
CREATE TABLE IF NOT EXISTS gdb_domains(name TEXT PRIMARY KEY COLLATE NOCASE, description TEXT, field_type INTEGER, merge_policy INTEGER, split_policy INTEGER, owner TEXT, domain_type INTEGER);
CREATE TABLE IF NOT EXISTS gdb_codes(domain TEXT COLLATE NOCASE, pos INTEGER, code, name TEXT);
CREATE TABLE IF NOT EXISTS gdb_subtypes(item TEXT COLLATE NOCASE, code INTEGER, name TEXT);
CREATE TABLE IF NOT EXISTS gdb_subtype_fields(item TEXT COLLATE NOCASE, code INTEGER, field TEXT COLLATE NOCASE, domain TEXT, default_value);";

        static readonly Dictionary<string, GdbWorkspace> Cache = new Dictionary<string, GdbWorkspace>();
        /// <summary>Openers for catalog item types other than tables, feature classes and feature datasets (relationship classes, networks): (workspace, name) → object.</summary>
        public static readonly Dictionary<esriDatasetType, Func<GdbWorkspace, string, object>> Openers = new Dictionary<esriDatasetType, Func<GdbWorkspace, string, object>>();

        /// <summary>The workspace's SQLite connection (one per path, shared).</summary>
        public SqliteConnection Connection { get; private set; }
        public string PathName { get; private set; }
        public IWorkspaceFactory WorkspaceFactory { get; private set; }
        internal readonly Dictionary<string, object> Opened = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        bool _editing; int _ops;

        protected GdbWorkspace(string path, IWorkspaceFactory factory, string dataSource)
        {
            PathName = path; WorkspaceFactory = factory;
            Connection = new SqliteConnection("Data Source=" + dataSource + ";Version=3;");
            Connection.Open();
            Exec("PRAGMA synchronous=OFF;" + Catalog);
        }

        internal static string Norm(string path) { return Path.GetFullPath(path.Replace('\\', '/')).TrimEnd('/'); }

        /// <summary>The shared workspace of a geodatabase path, opened on first use.</summary>
        internal static GdbWorkspace Get(string path, IWorkspaceFactory factory, string dbFile, bool create)
        {
            lock (Cache)
            {
                GdbWorkspace ws;
                if (!create && Cache.TryGetValue(path, out ws) && File.Exists(dbFile)) return ws;
                if (!create && !File.Exists(dbFile)) throw new IOException("Not a geodatabase: " + path);
                if (Cache.TryGetValue(path, out ws)) ws.Connection.Close();
                return Cache[path] = new GdbWorkspace(path, factory, dbFile);
            }
        }

        // ---- SQL helpers (values always as parameters @p0, @p1, ...)
        public SqliteCommand Command(string sql, params object[] args)
        {
            var c = new SqliteCommand(sql, Connection);
            for (int i = 0; i < args.Length; i++) c.Parameters.AddWithValue("@p" + i, args[i] ?? DBNull.Value);
            return c;
        }
        public int Exec(string sql, params object[] args) { using (var c = Command(sql, args)) return c.ExecuteNonQuery(); }
        public object Scalar(string sql, params object[] args) { using (var c = Command(sql, args)) return c.ExecuteScalar(); }
        public List<object[]> Rows(string sql, params object[] args)
        {
            var l = new List<object[]>();
            using (var c = Command(sql, args)) using (var r = c.ExecuteReader())
                while (r.Read()) { var a = new object[r.FieldCount]; r.GetValues(a); l.Add(a); }
            return l;
        }
        internal static string Q(string name) { return "\"" + name.Replace("\"", "\"\"") + "\""; }
        internal static string S(object v) { return v == null || v is DBNull ? null : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture); }
        internal static int I(object v) { return v == null || v is DBNull ? 0 : Convert.ToInt32(v); }

        // ---- catalog
        /// <summary>Catalog row of an item: id, name, type, dataset, alias, feature_type, shape_field, srs, subtype_field, default_subtype, definition.</summary>
        public object[] Item(string name) { return Rows("SELECT * FROM gdb_items WHERE name=@p0", name).FirstOrDefault(); }
        /// <summary>Adds a catalog item (relationship classes, networks: definition holds their own text).</summary>
        public void AddItem(string name, esriDatasetType type, string dataset, string definition)
        {
            Exec("INSERT INTO gdb_items(name,type,dataset,definition) VALUES(@p0,@p1,@p2,@p3)", name, (int)type, dataset, definition);
        }
        internal void RemoveItem(string name)
        {
            foreach (var t in new[] { "gdb_items WHERE name", "gdb_fields WHERE item", "gdb_subtypes WHERE item", "gdb_subtype_fields WHERE item" }) Exec("DELETE FROM " + t + "=@p0", name);
            Opened.Remove(name);
        }
        internal virtual bool LoadItem(string name) { return false; }

        /// <summary>Opens a catalog item as the object the code expects (table, feature class, feature dataset or a registered type).</summary>
        public object OpenItem(string name)
        {
            object o;
            name = Local(name);
            if (Opened.TryGetValue(name, out o)) return o;
            var it = Item(name);
            if (it == null && LoadItem(name)) it = Item(name);
            if (it == null) throw new ArgumentException("Dataset not found: " + name);
            name = (string)it[1];
            var type = (esriDatasetType)I(it[2]);
            if (type == esriDatasetType.esriDTTable || type == esriDatasetType.esriDTFeatureClass) o = new GdbTable(this, name);
            else if (type == esriDatasetType.esriDTFeatureDataset) o = new GdbFeatureDataset(this, name, S(it[7]));
            else o = Openers[type](this, name);
            return Opened[name] = o;
        }
        internal virtual IEnumerable<object[]> Items(string where, params object[] args) { return Rows("SELECT name, type FROM gdb_items WHERE " + where + " ORDER BY id", args); }
        internal IEnumerable<object[]> TopItems(esriDatasetType type)
        {
            return type == esriDatasetType.esriDTAny ? Items("dataset IS NULL") : Items("dataset IS NULL AND type=@p0", (int)type);
        }

        public virtual esriWorkspaceType Type { get { return esriWorkspaceType.esriLocalDatabaseWorkspace; } }
        public Indexed<esriDatasetType, IEnumDataset> Datasets { get { return new Indexed<esriDatasetType, IEnumDataset>(get_Datasets); } }
        public IEnumDataset get_Datasets(esriDatasetType type) { return new EnumDataset(TopItems(type).Select(r => (IDataset)OpenItem((string)r[0])).ToList()); }
        public Indexed<esriDatasetType, IEnumDatasetName> DatasetNames { get { return new Indexed<esriDatasetType, IEnumDatasetName>(get_DatasetNames); } }
        public IEnumDatasetName get_DatasetNames(esriDatasetType type) { return new EnumDatasetName(TopItems(type).Select(r => (IDatasetName)new GdbName(this, (string)r[0], (esriDatasetType)I(r[1]))).ToList()); }
        public bool NameExists(esriDatasetType type, string name) { var it = Item(name); return it != null && (type == esriDatasetType.esriDTAny || I(it[2]) == (int)type) || it == null && LoadItem(name); }

        ITable IFeatureWorkspace.OpenTable(string name) { return (ITable)OpenItem(name); }
        IFeatureClass IFeatureWorkspace.OpenFeatureClass(string name) { return (IFeatureClass)OpenItem(name); }
        IFeatureDataset IFeatureWorkspace.OpenFeatureDataset(string name) { return (IFeatureDataset)OpenItem(name); }
        /// <summary>
        /// The class ID, extension class ID and configuration keyword are ignored here (also by
        /// both CreateFeatureClass methods), while ArcObjects uses them to choose the class's
        /// behavior and storage settings.
        /// </summary>
        ITable IFeatureWorkspace.CreateTable(string name, IFields fields, object clsid, object extClsid, string configKeyword)
        {
            return CreateClass(name, fields, null, esriDatasetType.esriDTTable, esriFeatureType.esriFTSimple, null, null);
        }
        IFeatureClass IFeatureWorkspace.CreateFeatureClass(string name, IFields fields, object clsid, object extClsid, esriFeatureType featureType, string shapeFieldName, string configKeyword)
        {
            return CreateClass(name, fields, null, esriDatasetType.esriDTFeatureClass, featureType, shapeFieldName, null);
        }
        IFeatureDataset IFeatureWorkspace.CreateFeatureDataset(string name, ISpatialReference spatialReference) { return CreateFeatureDataset(name, spatialReference); }
        public GdbFeatureDataset CreateFeatureDataset(string name, ISpatialReference sr)
        {
            if (Item(name) != null) throw new ArgumentException("Name already exists: " + name);
            Exec("INSERT INTO gdb_items(name,type,srs) VALUES(@p0,@p1,@p2)", name, (int)esriDatasetType.esriDTFeatureDataset, sr == null ? null : GeometryCodec.ToText(sr));
            return (GdbFeatureDataset)OpenItem(name);
        }

        /// <summary>Creates a table or feature class with its SQLite table and catalog rows (an OID field is added when the fields lack one).</summary>
        public virtual GdbTable CreateClass(string name, IFields fields, string dataset, esriDatasetType type, esriFeatureType featureType, string shapeField, string alias)
        {
            if (Item(name) != null) throw new ArgumentException("Name already exists: " + name);
            var list = Enumerable.Range(0, fields.FieldCount).Select(i => fields.get_Field(i)).Where(f => f != null).ToList();
            if (!list.Any(f => f.Type == esriFieldType.esriFieldTypeOID)) list.Insert(0, new Field { Name = "OBJECTID", Type_2 = esriFieldType.esriFieldTypeOID });
            var shape = list.FirstOrDefault(f => f.Type == esriFieldType.esriFieldTypeGeometry);
            // A requested feature class whose fields hold no geometry field silently becomes a
            // plain table in this stub, whereas ArcObjects' CreateFeatureClass fails on such
            // fields.
            if (shape == null) type = esriDatasetType.esriDTTable;
            if (type == esriDatasetType.esriDTFeatureClass && (shapeField == null || !list.Any(f => string.Equals(f.Name, shapeField, StringComparison.OrdinalIgnoreCase)))) shapeField = shape.Name;
            string srs = shape != null && shape.GeometryDef != null && shape.GeometryDef.SpatialReference != null ? GeometryCodec.ToText(shape.GeometryDef.SpatialReference) : null;
            Exec("INSERT INTO gdb_items(name,type,dataset,alias,feature_type,shape_field,srs) VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6)",
                name, (int)type, dataset, alias, type == esriDatasetType.esriDTFeatureClass ? (object)(int)featureType : null, type == esriDatasetType.esriDTFeatureClass ? shapeField : null, srs);
            for (int i = 0; i < list.Count; i++) SaveField(name, i, list[i]);
            Exec("CREATE TABLE " + Q(name) + "(" + string.Join(",", list.Select(ColumnDef)) + ")");
            Save(name);
            return (GdbTable)OpenItem(name);
        }
        internal static string ColumnDef(IField f) { return Q(f.Name) + " " + (f.Type == esriFieldType.esriFieldTypeOID ? "INTEGER PRIMARY KEY" : GdbValue.SqlType(f.Type)); }
        internal void SaveField(string item, int pos, IField f)
        {
            var g = f.GeometryDef;
            if (f.Domain != null && Rows("SELECT 1 FROM gdb_domains WHERE name=@p0", f.Domain.Name).Count == 0) AddDomain(f.Domain);
            Exec("INSERT INTO gdb_fields VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16)", item, pos, f.Name, f.AliasName, (int)f.Type, f.Length, f.Precision, f.Scale,
                f.IsNullable ? 1 : 0, f.Editable ? 1 : 0, f.Required ? 1 : 0, f.DefaultValue == null ? null : GdbValue.ToStorage(f.DefaultValue, f.Type), f.Domain == null ? null : f.Domain.Name,
                g == null ? null : (object)(int)g.GeometryType, g == null ? null : (object)(g.HasZ ? 1 : 0), g == null ? null : (object)(g.HasM ? 1 : 0), g == null || g.SpatialReference == null ? null : GeometryCodec.ToText(g.SpatialReference));
        }
        /// <summary>Hook after writes to an item's rows or schema (the shapefile workspace writes its files here).</summary>
        internal virtual void Save(string name) { }

        // ---- edit sessions: a transaction, edit operations are savepoints
        public void StartEditing(bool withUndoRedo) { if (!_editing) { Exec("BEGIN"); _editing = true; _ops = 0; } }
        public void StopEditing(bool saveEdits)
        {
            if (!_editing) return;
            _editing = false;
            Exec(saveEdits ? "COMMIT" : "ROLLBACK");
            if (saveEdits) foreach (var n in Opened.Keys.ToList()) Save(n);
        }
        public void StartEditOperation() { Exec("SAVEPOINT op" + (++_ops)); }
        public void StopEditOperation() { if (_ops > 0) Exec("RELEASE op" + (_ops--)); }
        public void AbortEditOperation() { if (_ops > 0) { Exec("ROLLBACK TO op" + _ops); Exec("RELEASE op" + (_ops--)); } }
        public bool IsBeingEdited() { return _editing; }

        // ---- domains
        public Indexed<string, IDomain> DomainByName { get { return new Indexed<string, IDomain>(get_DomainByName); } }
        public IDomain get_DomainByName(string name)
        {
            var d = Rows("SELECT name,description,field_type,merge_policy,split_policy,owner FROM gdb_domains WHERE name=@p0", name).FirstOrDefault();
            if (d == null) return null;
            // Every stored domain comes back as a coded value domain, whatever its stored
            // domain_type, unlike ArcObjects, which returns a range domain for range domains; no
            // range limits are kept here.
            var cd = new CodedValueDomain { Name = S(d[0]), Description = S(d[1]), FieldType = (esriFieldType)I(d[2]), MergePolicy = (esriMergePolicyType)I(d[3]), SplitPolicy = (esriSplitPolicyType)I(d[4]), Owner = S(d[5]) };
            foreach (var c in Rows("SELECT code,name FROM gdb_codes WHERE domain=@p0 ORDER BY pos", name)) cd.Codes.Add(new KeyValuePair<object, string>(GdbValue.ToFieldType(c[0], cd.FieldType), S(c[1])));
            return cd;
        }
        public IEnumDomain Domains { get { return new EnumDomain(Rows("SELECT name FROM gdb_domains ORDER BY rowid").Select(r => get_DomainByName(S(r[0]))).ToList()); } }
        public int AddDomain(IDomain domain)
        {
            if (Rows("SELECT 1 FROM gdb_domains WHERE name=@p0", domain.Name).Count > 0) throw new ArgumentException("Domain already exists: " + domain.Name);
            Exec("INSERT INTO gdb_domains VALUES(@p0,@p1,@p2,@p3,@p4,@p5,@p6)", domain.Name, domain.Description, (int)domain.FieldType, (int)domain.MergePolicy, (int)domain.SplitPolicy, domain.Owner, (int)domain.Type);
            var cd = domain as CodedValueDomain;
            if (cd != null) for (int i = 0; i < cd.Codes.Count; i++) Exec("INSERT INTO gdb_codes VALUES(@p0,@p1,@p2,@p3)", domain.Name, i, GdbValue.ToStorage(cd.Codes[i].Key, cd.FieldType), cd.Codes[i].Value);
            return I(Scalar("SELECT rowid FROM gdb_domains WHERE name=@p0", domain.Name));
        }
        public void AlterDomain(IDomain domain)
        {
            Exec("DELETE FROM gdb_domains WHERE name=@p0", domain.Name); Exec("DELETE FROM gdb_codes WHERE domain=@p0", domain.Name);
            AddDomain(domain);
            foreach (var o in Opened.Values.OfType<GdbTable>()) o.Reload();
        }

        // ---- IDataset
        public string Name { get { return Path.GetFileName(PathName); } }
        esriDatasetType IDataset.Type { get { return esriDatasetType.esriDTContainer; } }
        public IWorkspace Workspace { get { return this; } }
        public IName FullName { get { return new WorkspaceName { PathName = PathName, Factory = WorkspaceFactory, WorkspaceFactoryProgID = System.Runtime.InteropServices.Marshal.GenerateProgIdForType(WorkspaceFactory.GetType()) }; } }
        public string BrowseName { get { return Name; } set { } }
        public IEnumDataset Subsets { get { return get_Datasets(esriDatasetType.esriDTAny); } }
        public bool CanDelete() { return false; }
        public void Delete() { throw new NotSupportedException(); }
    }

    public partial class GdbFeatureDataset : IFeatureDataset, IGeoDataset
    {
        internal readonly GdbWorkspace Ws;
        public string Name { get; private set; }
        readonly string _srs;
        internal GdbFeatureDataset(GdbWorkspace ws, string name, string srs) { Ws = ws; Name = name; _srs = srs; }
        public esriDatasetType Type { get { return esriDatasetType.esriDTFeatureDataset; } }
        public IWorkspace Workspace { get { return Ws; } }
        public IName FullName { get { return new GdbName(Ws, Name, Type); } }
        public string BrowseName { get { return Name; } set { } }
        public IEnumDataset Subsets { get { return new EnumDataset(Ws.Items("dataset=@p0", Name).Select(r => (IDataset)Ws.OpenItem((string)r[0])).ToList()); } }
        public bool CanDelete() { return true; }
        public void Delete()
        {
            foreach (var r in Ws.Items("dataset=@p0", Name).ToList()) ((IDataset)Ws.OpenItem((string)r[0])).Delete();
            Ws.RemoveItem(Name);
        }
        public ISpatialReference SpatialReference { get { return _srs == null ? null : GeometryCodec.SpatialReferenceFromText(_srs); } }
        /// <summary>Creates a feature class in this feature dataset.</summary>
        public IFeatureClass CreateFeatureClass(string name, IFields fields, object clsid, object extClsid, esriFeatureType featureType, string shapeFieldName, string configKeyword)
        {
            return Ws.CreateClass(name, fields, Name, esriDatasetType.esriDTFeatureClass, featureType, shapeFieldName, null);
        }
    }

    public partial class GdbName : IName, IDatasetName, IFeatureClassName
    {
        readonly GdbWorkspace _ws;
        internal GdbName(GdbWorkspace ws, string name, esriDatasetType type) { _ws = ws; Name = name; Type = type; }
        public string Name { get; set; }
        public esriDatasetType Type { get; private set; }
        /// <summary>
        /// Setting WorkspaceName, and FeatureDatasetName below, has no effect in this stub, unlike
        /// ArcObjects, where assigning these retargets the name object.
        /// </summary>
        public IWorkspaceName WorkspaceName { get { return (IWorkspaceName)_ws.FullName; } set { } }
        public string NameString { get { return Name; } set { Name = value; } }
        public object Open() { return _ws.OpenItem(Name); }
        GdbTable T { get { return _ws.OpenItem(Name) as GdbTable; } }
        public IDatasetName FeatureDatasetName
        {
            get { var d = ((IFeatureClass)T).FeatureDataset; return d == null ? null : (IDatasetName)d.FullName; }
            set { }
        }
        public esriFeatureType FeatureType { get { return ((IFeatureClass)T).FeatureType; } }
        public esriGeometryType ShapeType { get { return ((IFeatureClass)T).ShapeType; } }
        public string ShapeFieldName { get { return ((IFeatureClass)T).ShapeFieldName; } }
    }

    public class WorkspaceName : IName, IWorkspaceName
    {
        internal IWorkspaceFactory Factory;
        public string PathName { get; set; }
        public string WorkspaceFactoryProgID { get; set; }
        public string NameString { get { return PathName; } set { PathName = value; } }
        public object Open() { return Factory.OpenFromFile(PathName, 0); }
    }

    internal class EnumDataset : ListEnumerator<IDataset>, IEnumDataset
    {
        internal EnumDataset(List<IDataset> l) : base(l) { }
    }
    internal class EnumDatasetName : ListEnumerator<IDatasetName>, IEnumDatasetName
    {
        internal EnumDatasetName(List<IDatasetName> l) : base(l) { }
    }
    internal class EnumDomain : ListEnumerator<IDomain>, IEnumDomain
    {
        internal EnumDomain(List<IDomain> l) : base(l) { }
    }

    /// <summary>Workspace factory of SQLite geodatabases: file (folder X.gdb holding gdb.sqlite) or personal (X.mdb file).</summary>
    public abstract class GdbWorkspaceFactory : IWorkspaceFactory2
    {
        protected abstract bool Folder { get; }
        string DbFile(string path) { return Folder ? Path.Combine(path, "gdb.sqlite") : path; }
        public IWorkspaceName Create(string parentDirectory, string name, IPropertySet connectionProperties, int hWnd)
        {
            string ext = Folder ? ".gdb" : ".mdb";
            if (!name.EndsWith(ext, StringComparison.OrdinalIgnoreCase)) name += ext;
            string path = GdbWorkspace.Norm(Path.Combine(parentDirectory.Replace('\\', '/'), name));
            if (Directory.Exists(path) || File.Exists(path)) throw new IOException("Workspace already exists: " + path);
            if (Folder) Directory.CreateDirectory(path);
            GdbWorkspace.Get(path, this, DbFile(path), true);
            return new WorkspaceName { PathName = path, Factory = this };
        }
        public IWorkspace OpenFromFile(string fileName, int hWnd)
        {
            string path = GdbWorkspace.Norm(fileName);
            if (!IsWorkspace(path)) throw new IOException("Not a " + (Folder ? "file" : "personal") + " geodatabase: " + fileName);
            return GdbWorkspace.Get(path, this, DbFile(path), false);
        }
        public bool IsWorkspace(string fileName)
        {
            string f = DbFile(GdbWorkspace.Norm(fileName));
            if (!File.Exists(f) || Folder != Directory.Exists(GdbWorkspace.Norm(fileName))) return false;
            var head = new byte[15];
            using (var s = File.OpenRead(f)) s.Read(head, 0, 15);
            return System.Text.Encoding.ASCII.GetString(head) == "SQLite format 3";
        }
    }
}

namespace ESRI.ArcGIS.DataSourcesGDB
{
    using ESRI.ArcGIS.Geodatabase;
    [System.Runtime.InteropServices.ProgId("esriDataSourcesGDB.FileGDBWorkspaceFactory")]
    public class FileGDBWorkspaceFactoryClass : GdbWorkspaceFactory { protected override bool Folder { get { return true; } } }
    public class FileGDBWorkspaceFactory : GdbWorkspaceFactory { protected override bool Folder { get { return true; } } }
    [System.Runtime.InteropServices.ProgId("esriDataSourcesGDB.AccessWorkspaceFactory")]
    public class AccessWorkspaceFactoryClass : GdbWorkspaceFactory { protected override bool Folder { get { return false; } } }
    public class AccessWorkspaceFactory : GdbWorkspaceFactory { protected override bool Folder { get { return false; } } }
}
