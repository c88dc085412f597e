// Stand-in for ArcObjects' tables, feature classes, rows and cursors (not ESRI's assemblies):
// rows live in one SQLite table per class (OID column INTEGER PRIMARY KEY, geometry as WKB);
// where clauses go to SQLite as written, spatial filters are tested with NetTopologySuite.
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial class GdbTable : ITable, IFeatureClass, IDataset, IGeoDataset, ISubtypes, ISchemaLock
    {
        internal readonly GdbWorkspace Ws;
        public string Name { get; private set; }
        internal Fields Flds;
        internal int OidIndex, ShapeIndex, Id;
        internal esriDatasetType DsType;
        internal string DatasetName, Alias, ShapeField, SubtypeField, Srs;
        internal esriFeatureType FType;
        internal int DefaultSubtype;
        string _cols;

        internal GdbTable(GdbWorkspace ws, string name) { Ws = ws; Name = name; Reload(); }

        /// <summary>Reads the class's schema from the catalog again.</summary>
        public void Reload()
        {
            var it = Ws.Item(Name);
            Id = GdbWorkspace.I(it[0]); DsType = (esriDatasetType)GdbWorkspace.I(it[2]); DatasetName = GdbWorkspace.S(it[3]); Alias = GdbWorkspace.S(it[4]);
            FType = (esriFeatureType)GdbWorkspace.I(it[5]); ShapeField = GdbWorkspace.S(it[6]); Srs = GdbWorkspace.S(it[7]);
            SubtypeField = GdbWorkspace.S(it[8]); DefaultSubtype = GdbWorkspace.I(it[9]);
            var sr = Srs == null ? null : GeometryCodec.SpatialReferenceFromText(Srs);
            Flds = new Fields();
            foreach (var r in Ws.Rows("SELECT name,alias,type,length,precision,scale,nullable,editable,required,default_value,domain,geometry_type,has_z,has_m,srs FROM gdb_fields WHERE item=@p0 ORDER BY pos", Name))
            {
                var t = (esriFieldType)GdbWorkspace.I(r[2]);
                var f = new Field { Name = (string)r[0], AliasName = GdbWorkspace.S(r[1]), Type = t, Length = GdbWorkspace.I(r[3]), Precision = GdbWorkspace.I(r[4]), Scale = GdbWorkspace.I(r[5]),
                    IsNullable = GdbWorkspace.I(r[6]) != 0, Editable = GdbWorkspace.I(r[7]) != 0, Required = GdbWorkspace.I(r[8]) != 0 };
                if (!(r[9] is DBNull)) f.DefaultValue = GdbValue.ToFieldType(r[9], t);
                if (!(r[10] is DBNull)) f.Domain = Ws.get_DomainByName((string)r[10]);
                if (!(r[11] is DBNull)) f.GeometryDef = new GeometryDef { GeometryType = (esriGeometryType)GdbWorkspace.I(r[11]), HasZ = GdbWorkspace.I(r[12]) != 0, HasM = GdbWorkspace.I(r[13]) != 0, SpatialReference = r[14] is DBNull ? sr : GeometryCodec.SpatialReferenceFromText((string)r[14]) };
                Flds.AddField(f);
            }
            OidIndex = Flds.List.FindIndex(f => f.Type == esriFieldType.esriFieldTypeOID);
            ShapeIndex = ShapeField == null ? -1 : Flds.FindField(ShapeField);
            _cols = string.Join(",", Flds.List.Select(f => GdbWorkspace.Q(f.Name)));
        }
        internal string OidName { get { return Flds.get_Field(OidIndex).Name; } }
        internal ISpatialReference SR { get { return ShapeIndex < 0 ? null : Flds.get_Field(ShapeIndex).GeometryDef.SpatialReference; } }

        // ---- IClass / IObjectClass
        public int FindField(string name) { return Flds.FindField(name); }
        public IFields Fields { get { return Flds; } }
        public bool HasOID { get { return OidIndex >= 0; } }
        public string OIDFieldName { get { return OidName; } }
        public void AddField(IField field)
        {
            Ws.SaveField(Name, Flds.FieldCount, field);
            Ws.Exec("ALTER TABLE " + GdbWorkspace.Q(Name) + " ADD COLUMN " + GdbWorkspace.ColumnDef(field));
            if (field.DefaultValue != null) Ws.Exec("UPDATE " + GdbWorkspace.Q(Name) + " SET " + GdbWorkspace.Q(field.Name) + "=@p0", GdbValue.ToStorage(field.DefaultValue, field.Type));
            Reload(); Ws.Save(Name);
        }
        public void DeleteField(IField field)
        {
            Ws.Exec("ALTER TABLE " + GdbWorkspace.Q(Name) + " DROP COLUMN " + GdbWorkspace.Q(field.Name));
            Ws.Exec("DELETE FROM gdb_fields WHERE item=@p0 AND name=@p1 COLLATE NOCASE", Name, field.Name);
            Ws.Exec("UPDATE gdb_fields SET pos=(SELECT COUNT(*) FROM gdb_fields g WHERE g.item=gdb_fields.item AND g.pos<gdb_fields.pos) WHERE item=@p0", Name);
            Reload(); Ws.Save(Name);
        }
        public string AliasName { get { return Alias ?? Name; } }

        // ---- rows
        internal GdbRow Fetch(int oid)
        {
            using (var c = Ws.Command("SELECT " + _cols + " FROM " + GdbWorkspace.Q(Name) + " WHERE " + GdbWorkspace.Q(OidName) + "=@p0", oid))
            using (var r = c.ExecuteReader())
            {
                if (!r.Read()) return null;
                var v = new object[Flds.FieldCount];
                r.GetValues(v);
                for (int i = 0; i < v.Length; i++) if (i != ShapeIndex) v[i] = GdbValue.ToFieldType(v[i], Flds.List[i].Type);
                return new GdbRow(this, v, oid);
            }
        }
        internal List<int> Ids(IQueryFilter filter)
        {
            string sql = "SELECT " + GdbWorkspace.Q(OidName) + " FROM " + GdbWorkspace.Q(Name);
            if (filter != null && !string.IsNullOrWhiteSpace(filter.WhereClause)) sql += " WHERE " + filter.WhereClause;
            var d = filter as IQueryFilterDefinition;
            if (d != null && !string.IsNullOrWhiteSpace(d.PostfixClause)) sql += " " + d.PostfixClause;
            return Ws.Rows(sql).Select(r => GdbWorkspace.I(r[0])).ToList();
        }
        internal int Insert(object[] vals)
        {
            var idx = Enumerable.Range(0, vals.Length).Where(i => i != OidIndex).ToList();
            string sql = "INSERT INTO " + GdbWorkspace.Q(Name) + "(" + string.Join(",", idx.Select(i => GdbWorkspace.Q(Flds.List[i].Name))) + ") VALUES(" + string.Join(",", idx.Select((i, k) => "@p" + k)) + ")";
            Ws.Exec(sql, idx.Select(i => GdbValue.ToStorage(vals[i], Flds.List[i].Type)).ToArray());
            return GdbWorkspace.I(Ws.Scalar("SELECT last_insert_rowid()"));
        }
        internal void Update(int oid, object[] vals, IEnumerable<int> idx)
        {
            var l = idx.Where(i => i != OidIndex).ToList();
            if (l.Count == 0) return;
            var args = l.Select(i => GdbValue.ToStorage(vals[i], Flds.List[i].Type)).ToList();
            args.Add(oid);
            Ws.Exec("UPDATE " + GdbWorkspace.Q(Name) + " SET " + string.Join(",", l.Select((i, k) => GdbWorkspace.Q(Flds.List[i].Name) + "=@p" + k)) + " WHERE " + GdbWorkspace.Q(OidName) + "=@p" + l.Count, args.ToArray());
        }
        internal void DeleteRow(int oid) { Ws.Exec("DELETE FROM " + GdbWorkspace.Q(Name) + " WHERE " + GdbWorkspace.Q(OidName) + "=@p0", oid); }
        internal GdbRow NewRow()
        {
            var v = Flds.List.Select(f => f.DefaultValue ?? (object)DBNull.Value).ToArray();
            if (SubtypeField != null && HasSubtype) v[SubtypeFieldIndex] = GdbValue.ToFieldType(DefaultSubtype, Flds.List[SubtypeFieldIndex].Type);
            return new GdbRow(this, v, -1);
        }

        /// <summary>
        /// The update flag, and the recycling argument in every caller, are ignored, so each
        /// NextRow fetches a new row object from SQLite. An ArcObjects recycling cursor hands back
        /// the same object on each call, so here a row kept from an earlier call keeps its own
        /// values.
        /// </summary>
        GdbCursor Cursor(IQueryFilter filter, bool update) { return new GdbCursor(this, Ids(filter), filter as ISpatialFilter); }
        public int RowCount(IQueryFilter filter)
        {
            if (filter is ISpatialFilter && ((ISpatialFilter)filter).Geometry != null) { int n = 0; var c = Cursor(filter, false); while (c.NextRow() != null) n++; return n; }
            return Ids(filter).Count;
        }
        ICursor ITable.Search(IQueryFilter filter, bool recycling) { return Cursor(filter, false); }
        ICursor ITable.Update(IQueryFilter filter, bool recycling) { return Cursor(filter, true); }
        /// <summary>
        /// useBuffering is ignored, so InsertRow writes each row to the table at once and Flush
        /// only saves the class. With buffering, ArcObjects may hold rows back until Flush.
        /// </summary>
        ICursor ITable.Insert(bool useBuffering) { return new GdbCursor(this, new List<int>(), null); }
        /// <summary>
        /// A missing OID throws ArgumentException in this stub, where ArcObjects raises a
        /// COMException.
        /// </summary>
        public IRow GetRow(int oid) { var r = Fetch(oid); if (r == null) throw new ArgumentException("No row with OID " + oid + " in " + Name); return r; }
        public IRow CreateRow() { var r = NewRow(); r.Store(); return r; }
        public IRowBuffer CreateRowBuffer() { return NewRow(); }
        public void DeleteSearchedRows(IQueryFilter filter)
        {
            var c = Cursor(filter, true);
            for (var r = c.NextRow(); r != null; r = c.NextRow()) DeleteRow(r.OID);
            Ws.Save(Name);
        }
        public void UpdateSearchedRows(IQueryFilter filter, IRowBuffer buffer)
        {
            var b = (GdbRow)buffer;
            var c = Cursor(filter, true);
            for (var r = c.NextRow(); r != null; r = c.NextRow()) Update(r.OID, b.Vals, b.Changed);
            Ws.Save(Name);
        }
        public ISelectionSet Select(IQueryFilter filter, esriSelectionType type, esriSelectionOption option, IWorkspace selectionContainer)
        {
            var ids = new List<int>();
            if (option != esriSelectionOption.esriSelectionOptionEmpty)
            {
                var c = Cursor(filter, false);
                for (var r = c.NextRow(); r != null && (option != esriSelectionOption.esriSelectionOptionOnlyOne || ids.Count == 0); r = c.NextRow()) ids.Add(r.OID);
            }
            return new SelectionSet(this, ids);
        }

        // ---- IFeatureClass
        public esriGeometryType ShapeType { get { return ShapeIndex < 0 ? default(esriGeometryType) : Flds.get_Field(ShapeIndex).GeometryDef.GeometryType; } }
        public string ShapeFieldName { get { return ShapeField; } }
        public esriFeatureType FeatureType { get { return FType; } }
        public IFeatureDataset FeatureDataset { get { return DatasetName == null ? null : (IFeatureDataset)Ws.OpenItem(DatasetName); } }
        public int FeatureCount(IQueryFilter filter) { return RowCount(filter); }
        IFeatureCursor IFeatureClass.Search(IQueryFilter filter, bool recycling) { return Cursor(filter, false); }
        IFeatureCursor IFeatureClass.Update(IQueryFilter filter, bool recycling) { return Cursor(filter, true); }
        /// <summary>
        /// As with ITable.Insert, useBuffering is ignored and each InsertFeature writes its row
        /// straight away.
        /// </summary>
        IFeatureCursor IFeatureClass.Insert(bool useBuffering) { return new GdbCursor(this, new List<int>(), null); }
        public IFeature GetFeature(int oid) { return (IFeature)GetRow(oid); }
        public IFeature CreateFeature() { return (IFeature)CreateRow(); }
        public IFeatureBuffer CreateFeatureBuffer() { return NewRow(); }

        // ---- IDataset / IGeoDataset
        public esriDatasetType Type { get { return DsType; } }
        public IWorkspace Workspace { get { return Ws; } }
        public IName FullName { get { return new GdbName(Ws, Name, DsType); } }
        /// <summary>
        /// The setter ignores its value, so the browse name always stays the class name. In
        /// ArcObjects, setting BrowseName changes it.
        /// </summary>
        public string BrowseName { get { return Name; } set { } }
        public IEnumDataset Subsets { get { return new EnumDataset(new List<IDataset>()); } }
        public bool CanDelete() { return true; }
        public virtual void Delete() { Ws.Exec("DROP TABLE IF EXISTS " + GdbWorkspace.Q(Name)); Ws.RemoveItem(Name); Ws.Save(Name); }
        public ISpatialReference SpatialReference { get { return SR; } }

        // ---- ISubtypes
        public bool HasSubtype { get { return SubtypeField != null && Ws.Rows("SELECT 1 FROM gdb_subtypes WHERE item=@p0", Name).Count > 0; } }
        public string SubtypeFieldName
        {
            get { return SubtypeField; }
            set { SubtypeField = string.IsNullOrEmpty(value) ? null : value; Ws.Exec("UPDATE gdb_items SET subtype_field=@p1 WHERE name=@p0", Name, SubtypeField); }
        }
        public int SubtypeFieldIndex { get { return SubtypeField == null ? -1 : FindField(SubtypeField); } }
        public int DefaultSubtypeCode
        {
            get { return DefaultSubtype; }
            set { DefaultSubtype = value; Ws.Exec("UPDATE gdb_items SET default_subtype=@p1 WHERE name=@p0", Name, value); }
        }
        public IEnumSubtype Subtypes { get { return new EnumSubtype(Ws.Rows("SELECT code,name FROM gdb_subtypes WHERE item=@p0 ORDER BY code", Name)); } }
        Indexed<int, string> ISubtypes.SubtypeName { get { return new Indexed<int, string>(get_SubtypeName); } }
        public string get_SubtypeName(int code)
        {
            var r = Ws.Rows("SELECT name FROM gdb_subtypes WHERE item=@p0 AND code=@p1", Name, code).FirstOrDefault();
            if (r == null) throw new ArgumentException("No subtype " + code + " in " + Name);
            return (string)r[0];
        }
        public void set_Domain(int code, string field, IDomain domain)
        {
            if (domain != null && Ws.get_DomainByName(domain.Name) == null) Ws.AddDomain(domain);
            SetSubtypeField(code, field, "domain", domain == null ? null : domain.Name);
        }
        public void set_DefaultValue(int code, string field, object value) { SetSubtypeField(code, field, "default_value", GdbValue.ToStorage(value, Flds.List[FindField(field)].Type)); }
        void SetSubtypeField(int code, string field, string column, object value)
        {
            if (Ws.Exec("UPDATE gdb_subtype_fields SET " + column + "=@p3 WHERE item=@p0 AND code=@p1 AND field=@p2", Name, code, field, value) == 0)
                Ws.Exec("INSERT INTO gdb_subtype_fields(item,code,field," + column + ") VALUES(@p0,@p1,@p2,@p3)", Name, code, field, value);
        }
        public void AddSubtype(int code, string name) { Ws.Exec("INSERT INTO gdb_subtypes VALUES(@p0,@p1,@p2)", Name, code, name); }

        /// <summary>
        /// Empty in this stub, so no schema lock is ever taken, released or checked. ArcObjects
        /// takes or releases a shared or exclusive lock and fails when it conflicts with another
        /// holder's lock.
        /// </summary>
        public void ChangeSchemaLock(esriSchemaLock schemaLock) { }
    }

    public partial class GdbRow : IFeature, IFeatureBuffer
    {
        internal readonly GdbTable T;
        internal object[] Vals;
        internal readonly HashSet<int> Changed = new HashSet<int>();
        int _oid;
        internal GdbRow(GdbTable t, object[] vals, int oid) { T = t; Vals = vals; _oid = oid; if (oid >= 0 && t.OidIndex >= 0) Vals[t.OidIndex] = oid; }

        public Indexed<int, object> Value { get { return new Indexed<int, object>(get_Value, set_Value); } }
        public object get_Value(int index)
        {
            if (index == T.ShapeIndex && Vals[index] is byte[]) Vals[index] = GeometryCodec.FromWkb((byte[])Vals[index], T.SR);
            var v = Vals[index];
            return v == null ? (index == T.ShapeIndex ? null : DBNull.Value) : v;
        }
        public void set_Value(int index, object value)
        {
            var f = T.Flds.List[index];
            Vals[index] = f.Type == esriFieldType.esriFieldTypeGeometry || f.Type == esriFieldType.esriFieldTypeBlob ? value : GdbValue.ToFieldType(value, f.Type);
            Changed.Add(index);
        }
        public IFields Fields { get { return T.Flds; } }
        public int OID { get { return _oid; } }
        public ITable Table { get { return T; } }
        public IObjectClass Class { get { return T; } }
        public void Store()
        {
            if (_oid < 0) { _oid = T.Insert(Vals); if (T.OidIndex >= 0) Vals[T.OidIndex] = _oid; }
            else T.Update(_oid, Vals, Changed);
            Changed.Clear();
            T.Ws.Save(T.Name);
        }
        public void Delete() { T.DeleteRow(_oid); T.Ws.Save(T.Name); }
        public IGeometry Shape
        {
            get { return T.ShapeIndex < 0 ? null : get_Value(T.ShapeIndex) as IGeometry; }
            set { set_Value(T.ShapeIndex, value); }
        }
        public IGeometry ShapeCopy { get { var s = Shape; return s == null ? null : GeometryCodec.FromWkb(GeometryCodec.ToWkb(s), s.SpatialReference); } }
        public IEnvelope Extent { get { var s = Shape; return s == null ? null : s.Envelope; } }
        public esriFeatureType FeatureType { get { return T.FType; } }
    }

    internal class GdbCursor : ICursor, IFeatureCursor
    {
        readonly GdbTable _t; readonly List<int> _ids; readonly ISpatialFilter _sf; int _pos;
        readonly NetTopologySuite.Geometries.Geometry _g;
        internal GdbCursor(GdbTable t, List<int> ids, ISpatialFilter sf)
        {
            _t = t; _ids = ids;
            if (sf != null && sf.Geometry != null && t.ShapeIndex >= 0) { _sf = sf; _g = GeometryCodec.ToNts(sf.Geometry); }
        }
        public int FindField(string name) { return _t.FindField(name); }
        public IRow NextRow()
        {
            while (_pos < _ids.Count)
            {
                var r = _t.Fetch(_ids[_pos++]);
                if (r != null && (_sf == null || Match(r))) return r;
            }
            return null;
        }
        bool Match(GdbRow r)
        {
            var s = r.Shape;
            if (s == null || s.IsEmpty) return false;
            var g = GeometryCodec.ToNts(s);
            switch (_sf.SpatialRel)
            {
                case esriSpatialRelEnum.esriSpatialRelEnvelopeIntersects: return g.EnvelopeInternal.Intersects(_g.EnvelopeInternal);
                case esriSpatialRelEnum.esriSpatialRelTouches: return g.Touches(_g);
                case esriSpatialRelEnum.esriSpatialRelOverlaps: return g.Overlaps(_g);
                case esriSpatialRelEnum.esriSpatialRelCrosses: return g.Crosses(_g);
                // Within / Contains: the filter's geometry is within / contains the feature.
                case esriSpatialRelEnum.esriSpatialRelWithin: return _g.Within(g);
                case esriSpatialRelEnum.esriSpatialRelContains: return _g.Contains(g);
                default: return g.Intersects(_g);
            }
        }
        public object InsertRow(IRowBuffer buffer)
        {
            var b = (GdbRow)buffer;
            var v = (object[])b.Vals.Clone();
            if (_t.ShapeIndex >= 0 && v[_t.ShapeIndex] is byte[]) v[_t.ShapeIndex] = b.get_Value(_t.ShapeIndex);
            return _t.Insert(v);
        }
        public void UpdateRow(IRow row) { row.Store(); }
        public void Flush() { _t.Ws.Save(_t.Name); }
        public IFeature NextFeature() { return (IFeature)NextRow(); }
        public object InsertFeature(IFeatureBuffer buffer) { return InsertRow((IRowBuffer)buffer); }
    }

    internal class SelectionSet : ISelectionSet, IEnumIDs
    {
        readonly GdbTable _t; readonly List<int> _ids; int _i;
        internal SelectionSet(GdbTable t, List<int> ids) { _t = t; _ids = ids; }
        public int Count { get { return _ids.Count; } }
        public IEnumIDs IDs { get { return new SelectionSet(_t, _ids); } }
        public int Next() { return _i < _ids.Count ? _ids[_i++] : -1; }
        public void Reset() { _i = 0; }
    }

    internal class EnumSubtype : IEnumSubtype
    {
        readonly List<object[]> _l; int _i;
        internal EnumSubtype(List<object[]> l) { _l = l; }
        public string Next(out int code)
        {
            if (_i >= _l.Count) { code = 0; return null; }
            var r = _l[_i++]; code = GdbWorkspace.I(r[0]); return (string)r[1];
        }
    }
}
