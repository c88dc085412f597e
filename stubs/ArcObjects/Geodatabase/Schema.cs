// Stand-in for ArcObjects' ESRI.ArcGIS.Geodatabase (not ESRI's assembly): fields, geometry
// definitions, domains, query and spatial filters. See README.md.
using System;
using System.Collections.Generic;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public class Field : IFieldEdit
    {
        public string Name { get; set; }
        public string AliasName { get { return _alias ?? Name; } set { _alias = value; } }
        private string _alias;
        public esriFieldType Type { get; set; } = esriFieldType.esriFieldTypeString;
        public int Length { get; set; }
        public int Precision { get; set; }
        public int Scale { get; set; }
        public bool IsNullable { get; set; } = true;
        public bool Editable { get; set; } = true;
        public bool Required { get; set; }
        public object DefaultValue { get; set; }
        public IDomain Domain { get; set; }
        public IGeometryDef GeometryDef { get; set; }
        public string Name_2 { set { Name = value; } }
        public esriFieldType Type_2 { set { Type = value; if (value == esriFieldType.esriFieldTypeOID || value == esriFieldType.esriFieldTypeGeometry) { Required = true; } if (value == esriFieldType.esriFieldTypeOID) { Editable = false; IsNullable = false; } } }
        esriFieldType IFieldEdit.Type { get { return Type; } set { Type_2 = value; } }
        public int Length_2 { set { Length = value; } }
        public IGeometryDef GeometryDef_2 { set { GeometryDef = value; } }
        internal Field Copy() { return (Field)MemberwiseClone(); }
        internal static Field From(IField f)
        {
            var c = f as Field;
            if (c != null) return c.Copy();
            return new Field { Name = f.Name, AliasName = f.AliasName, Type = f.Type, Length = f.Length, Precision = f.Precision, Scale = f.Scale, IsNullable = f.IsNullable, Editable = f.Editable, Required = f.Required, DefaultValue = f.DefaultValue, Domain = f.Domain, GeometryDef = f.GeometryDef };
        }
    }
    public class FieldClass : Field { }

    public class Fields : IFieldsEdit
    {
        internal readonly List<IField> List = new List<IField>();
        public Fields() { }
        internal Fields(IEnumerable<IField> fields) { List.AddRange(fields); }
        /// <summary>
        /// Unlike ArcObjects, where FieldCount is read-only and only IFieldsEdit.FieldCount_2 sets
        /// the count, this stub's FieldCount also takes a value and passes it to FieldCount_2,
        /// which pads the list with null fields or drops those past the new count.
        /// </summary>
        public int FieldCount { get { return List.Count; } set { FieldCount_2 = value; } }
        public Indexed<int, IField> Field { get { return new Indexed<int, IField>(get_Field, set_Field); } }
        public IField get_Field(int index) { return List[index]; }
        public int FindField(string name)
        {
            if (name == null) return -1;
            name = name.Trim();
            int dot = name.LastIndexOf('.');
            for (int pass = 0; pass < 2; pass++, name = dot >= 0 ? name.Substring(dot + 1) : name)
                for (int i = 0; i < List.Count; i++)
                    if (List[i] != null && string.Equals(List[i].Name, name, StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }
        public int FieldCount_2 { set { while (List.Count < value) List.Add(null); if (List.Count > value) List.RemoveRange(value, List.Count - value); } }
        public void set_Field(int index, IField field) { List[index] = field; }
        public void AddField(IField field) { List.Add(field); }
    }
    public class FieldsClass : Fields { }

    public class GeometryDef : IGeometryDefEdit
    {
        public esriGeometryType GeometryType { get; set; }
        public bool HasZ { get; set; }
        public bool HasM { get; set; }
        public ISpatialReference SpatialReference { get; set; }
        public esriGeometryType GeometryType_2 { set { GeometryType = value; } }
    }
    public class GeometryDefClass : GeometryDef { }

    public partial class CodedValueDomain : IDomain, ICodedValueDomain
    {
        internal readonly List<KeyValuePair<object, string>> Codes = new List<KeyValuePair<object, string>>();
        public string Name { get; set; }
        public string Description { get; set; }
        public esriFieldType FieldType { get; set; } = esriFieldType.esriFieldTypeString;
        public string Owner { get; set; }
        public esriMergePolicyType MergePolicy { get; set; } = esriMergePolicyType.esriMPTDefaultValue;
        public esriSplitPolicyType SplitPolicy { get; set; } = esriSplitPolicyType.esriSPTDefaultValue;
        public esriDomainType Type { get { return esriDomainType.esriDTCodedValue; } }
        public int CodeCount { get { return Codes.Count; } }
        Indexed<int, object> ICodedValueDomain.Value { get { return new Indexed<int, object>(get_Value); } }
        public object get_Value(int index) { return Codes[index].Key; }
        Indexed<int, string> ICodedValueDomain.Name { get { return new Indexed<int, string>(get_Name); } }
        public string get_Name(int index) { return Codes[index].Value; }
        public void AddCode(object value, string name)
        {
            var v = GdbValue.ToFieldType(value, FieldType);
            if (Codes.Exists(c => object.Equals(c.Key, v))) throw new ArgumentException("Code " + v + " is already in domain " + Name);
            Codes.Add(new KeyValuePair<object, string>(v, name));
        }
    }

    public class QueryFilter : IQueryFilter2, IQueryFilterDefinition
    {
        public string WhereClause { get; set; } = "";
        public string SubFields { get; set; } = "*";
        public string PostfixClause { get; set; } = "";
    }
    public class QueryFilterClass : QueryFilter { }
    public class SpatialFilter : QueryFilter, ISpatialFilter
    {
        public IGeometry Geometry { get; set; }
        public string GeometryField { get; set; }
        public esriSpatialRelEnum SpatialRel { get; set; } = esriSpatialRelEnum.esriSpatialRelIntersects;
    }
    public class SpatialFilterClass : SpatialFilter { }

    /// <summary>Value conversions between the types the code expects per field type and SQLite's storage.</summary>
    public static class GdbValue
    {
        public static object ToFieldType(object v, esriFieldType t)
        {
            if (v == null || v is DBNull) return DBNull.Value;
            if (v is string && ((string)v).Length == 0 && t != esriFieldType.esriFieldTypeString && t != esriFieldType.esriFieldTypeGUID && t != esriFieldType.esriFieldTypeGlobalID && t != esriFieldType.esriFieldTypeXML) return DBNull.Value;
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            switch (t)
            {
                case esriFieldType.esriFieldTypeSmallInteger: return Convert.ToInt16(v, ci);
                case esriFieldType.esriFieldTypeInteger:
                case esriFieldType.esriFieldTypeOID: return Convert.ToInt32(v, ci);
                case esriFieldType.esriFieldTypeSingle: return Convert.ToSingle(v, ci);
                case esriFieldType.esriFieldTypeDouble: return Convert.ToDouble(v, ci);
                case esriFieldType.esriFieldTypeDate: return v is DateTime ? v : DateTime.Parse(Convert.ToString(v, ci), ci);
                case esriFieldType.esriFieldTypeGeometry:
                case esriFieldType.esriFieldTypeBlob:
                case esriFieldType.esriFieldTypeRaster: return v;
                default: return Convert.ToString(v, ci);
            }
        }
        /// <summary>The value as it is stored in SQLite (dates as ISO text, geometry as WKB).</summary>
        public static object ToStorage(object v, esriFieldType t)
        {
            if (t == esriFieldType.esriFieldTypeGeometry) return v == null || v is DBNull ? (object)DBNull.Value : v as byte[] ?? GeometryCodec.ToWkb((IGeometry)v);
            v = ToFieldType(v, t);
            if (v is DateTime) return ((DateTime)v).ToString("yyyy-MM-dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture);
            return v;
        }
        public static string SqlType(esriFieldType t)
        {
            switch (t)
            {
                case esriFieldType.esriFieldTypeSmallInteger: case esriFieldType.esriFieldTypeInteger: case esriFieldType.esriFieldTypeOID: return "INTEGER";
                case esriFieldType.esriFieldTypeSingle: return "REAL";
                case esriFieldType.esriFieldTypeDouble: return "DOUBLE";
                case esriFieldType.esriFieldTypeGeometry: case esriFieldType.esriFieldTypeBlob: case esriFieldType.esriFieldTypeRaster: return "BLOB";
                default: return "TEXT";
            }
        }
    }
}
