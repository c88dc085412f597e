// Stand-in for ArcObjects' ESRI.ArcGIS.GeoDatabaseDistributed (not ESRI's assembly): import and
// export of the schema part of XML workspace documents (domains, feature datasets, feature
// classes, tables, fields, subtypes; other data elements such as relationship classes are kept
// as their XML in the catalog and written back on export).
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Xml.Linq;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.GeoDatabaseDistributed
{
    public partial interface INameMapping { string TargetName { get; set; } bool NameConflicts { get; } }
    public interface IEnumNameMapping { INameMapping Next(); void Reset(); }
    public interface IGdbXmlImport
    {
        bool GenerateNameMapping(string xmlPath, IWorkspace targetWorkspace, out IEnumNameMapping enumNameMapping);
        void ImportWorkspace(string xmlPath, IEnumNameMapping enumNameMapping, IWorkspace targetWorkspace, bool schemaOnly);
    }
    public partial interface IGdbXmlExport { void ExportWorkspaceSchema(IWorkspace workspace, string xmlPath, bool binaryGeometry, bool compressed, bool retrieveMetadata = false); }

    public partial class NameMapping : INameMapping
    {
        public string Name { get; internal set; }
        public string TargetName { get; set; }
        public bool NameConflicts { get; internal set; }
        public esriDatasetType DatasetType { get; internal set; }
    }
    internal class EnumNameMapping : IEnumNameMapping
    {
        internal readonly List<NameMapping> List; int _i;
        internal EnumNameMapping(List<NameMapping> l) { List = l; }
        public INameMapping Next() { return _i < List.Count ? List[_i++] : null; }
        public void Reset() { _i = 0; }
    }

    internal static class Xw
    {
        internal static readonly XNamespace Xsi = "http://www.w3.org/2001/XMLSchema-instance", Esri = "http://www.esri.com/schemas/ArcGIS/10.1", Xs = "http://www.w3.org/2001/XMLSchema";
        internal static string V(XElement e, string name) { var c = e.Element(name); return c == null ? null : c.Value; }
        internal static bool B(XElement e, string name, bool dflt) { var v = V(e, name); return v == null ? dflt : v == "true"; }
        internal static int I(XElement e, string name) { var v = V(e, name); return string.IsNullOrEmpty(v) ? 0 : int.Parse(v, CultureInfo.InvariantCulture); }
        internal static T En<T>(XElement e, string name, T dflt) where T : struct { var v = V(e, name); T r; return v != null && Enum.TryParse(v, out r) ? r : dflt; }
        internal static string XsiType(XElement e) { var a = e.Attribute(Xsi + "type"); return a == null ? "" : a.Value; }
        internal static ISpatialReference Sr(XElement e)
        {
            if (e == null) return null;
            // Only the WKID, XY tolerance and WKT are read here, while ArcObjects also restores
            // the XY, Z and M origins, scales and Z and M tolerances that the element holds. The
            // writer below likewise emits only these three values.
            string wkid = V(e, "LatestWKID") ?? V(e, "WKID") ?? "0", tol = V(e, "XYTolerance") ?? "NaN";
            return GeometryCodec.SpatialReferenceFromText(wkid + "|" + tol + "|" + (V(e, "WKT") ?? ""));
        }
        internal static XElement Sr(ISpatialReference sr)
        {
            var t = GeometryCodec.ToText(sr).Split(new[] { '|' }, 3);
            string type = sr is IGeographicCoordinateSystem ? "esri:GeographicCoordinateSystem" : sr is IProjectedCoordinateSystem ? "esri:ProjectedCoordinateSystem" : "esri:UnknownCoordinateSystem";
            var e = new XElement("SpatialReference", new XAttribute(Xsi + "type", type));
            if (t.Length > 2 && t[2].Length > 0) e.Add(new XElement("WKT", t[2]));
            if (t.Length > 1 && t[1] != "NaN") e.Add(new XElement("XYTolerance", t[1]));
            if (t[0] != "0") e.Add(new XElement("WKID", t[0]), new XElement("LatestWKID", t[0]));
            return e;
        }
        internal static string XsType(object v) { return v is short ? "xs:short" : v is int ? "xs:int" : v is float ? "xs:float" : v is double ? "xs:double" : v is DateTime ? "xs:dateTime" : "xs:string"; }
        internal static string Text(object v) { return v is DateTime ? ((DateTime)v).ToString("s", CultureInfo.InvariantCulture) : Convert.ToString(v, CultureInfo.InvariantCulture); }
        internal static IEnumerable<XElement> Elements(XDocument d)
        {
            var defs = d.Root.Element("WorkspaceDefinition").Element("DatasetDefinitions");
            if (defs == null) yield break;
            foreach (var e in defs.Elements("DataElement"))
            {
                yield return e;
                var ch = e.Element("Children");
                if (ch != null) foreach (var c in ch.Elements("DataElement")) yield return c;
            }
        }
    }

    public class GdbImporter : IGdbXmlImport
    {
        public bool GenerateNameMapping(string xmlPath, IWorkspace targetWorkspace, out IEnumNameMapping enumNameMapping)
        {
            var ws = (GdbWorkspace)targetWorkspace;
            var l = Xw.Elements(XDocument.Load(xmlPath.Replace('\\', '/'))).Select(e =>
            {
                string n = Xw.V(e, "Name"), t = n;
                bool c = ws.Item(n) != null;
                for (int i = 1; ws.Item(t) != null; i++) t = n + "_" + i;
                return new NameMapping { Name = n, TargetName = t, NameConflicts = c, DatasetType = Xw.En(e, "DatasetType", esriDatasetType.esriDTAny) };
            }).ToList();
            enumNameMapping = new EnumNameMapping(l);
            return l.Any(m => m.NameConflicts);
        }

        /// <summary>
        /// schemaOnly is ignored in this stub and no rows are ever loaded, while ArcObjects also
        /// imports the records held in the document when schemaOnly is false.
        /// </summary>
        public void ImportWorkspace(string xmlPath, IEnumNameMapping enumNameMapping, IWorkspace targetWorkspace, bool schemaOnly)
        {
            var ws = (GdbWorkspace)targetWorkspace;
            var doc = XDocument.Load(xmlPath.Replace('\\', '/'));
            var map = enumNameMapping == null ? new Dictionary<string, string>() : ((EnumNameMapping)enumNameMapping).List.ToDictionary(m => m.Name, m => m.TargetName, StringComparer.OrdinalIgnoreCase);
            Func<string, string> target = n => map.ContainsKey(n) ? map[n] : n;
            ws.Exec("SAVEPOINT import");
            var domains = doc.Root.Element("WorkspaceDefinition").Element("Domains");
            // Only coded value domains are imported in this stub and range domains in the document
            // are skipped, while ArcObjects imports both kinds.
            if (domains != null)
                foreach (var d in domains.Elements("Domain").Where(d => Xw.XsiType(d) == "esri:CodedValueDomain"))
                {
                    var cd = new CodedValueDomain { Name = Xw.V(d, "DomainName"), Description = Xw.V(d, "Description"), Owner = Xw.V(d, "Owner"), FieldType = Xw.En(d, "FieldType", esriFieldType.esriFieldTypeString),
                        MergePolicy = Xw.En(d, "MergePolicy", esriMergePolicyType.esriMPTDefaultValue), SplitPolicy = Xw.En(d, "SplitPolicy", esriSplitPolicyType.esriSPTDefaultValue) };
                    var cv = d.Element("CodedValues");
                    if (cv != null) foreach (var c in cv.Elements("CodedValue")) cd.AddCode(Xw.V(c, "Code"), Xw.V(c, "Name"));
                    if (ws.get_DomainByName(cd.Name) == null) ws.AddDomain(cd);
                }
            var defs = doc.Root.Element("WorkspaceDefinition").Element("DatasetDefinitions");
            if (defs != null)
                foreach (var e in defs.Elements("DataElement"))
                {
                    if (Xw.XsiType(e) == "esri:DEFeatureDataset")
                    {
                        string fd = target(Xw.V(e, "Name"));
                        ws.CreateFeatureDataset(fd, Xw.Sr(e.Element("SpatialReference")));
                        var ch = e.Element("Children");
                        if (ch != null) foreach (var c in ch.Elements("DataElement")) Import(ws, c, fd, target);
                    }
                    else Import(ws, e, null, target);
                }
            ws.Exec("RELEASE import");
        }

        static void Import(GdbWorkspace ws, XElement e, string dataset, Func<string, string> target)
        {
            string type = Xw.XsiType(e), name = target(Xw.V(e, "Name"));
            if (type != "esri:DEFeatureClass" && type != "esri:DETable")
            {
                ws.AddItem(name, Xw.En(e, "DatasetType", esriDatasetType.esriDTAny), dataset, e.ToString(SaveOptions.DisableFormatting));
                return;
            }
            var fields = new Fields();
            foreach (var f in e.Element("Fields").Element("FieldArray").Elements("Field"))
            {
                var t = Xw.En(f, "Type", esriFieldType.esriFieldTypeString);
                var fe = new Field { Name = Xw.V(f, "Name"), Type_2 = t, Length = Xw.I(f, "Length"), Precision = Xw.I(f, "Precision"), Scale = Xw.I(f, "Scale") };
                fe.IsNullable = Xw.B(f, "IsNullable", fe.IsNullable); fe.Required = Xw.B(f, "Required", fe.Required); fe.Editable = Xw.B(f, "Editable", fe.Editable);
                if (Xw.V(f, "AliasName") != null) fe.AliasName = Xw.V(f, "AliasName");
                if (Xw.V(f, "DefaultValue") != null) fe.DefaultValue = GdbValue.ToFieldType(Xw.V(f, "DefaultValue"), t);
                var dn = f.Element("Domain") == null ? null : Xw.V(f.Element("Domain"), "DomainName");
                if (dn != null) fe.Domain = ws.get_DomainByName(dn);
                var g = f.Element("GeometryDef");
                if (g != null) fe.GeometryDef = new GeometryDef { GeometryType = Xw.En(g, "GeometryType", esriGeometryType.esriGeometryPolyline), HasZ = Xw.B(g, "HasZ", false), HasM = Xw.B(g, "HasM", false), SpatialReference = Xw.Sr(g.Element("SpatialReference")) };
                fields.AddField(fe);
            }
            bool fc = type == "esri:DEFeatureClass";
            var tbl = ws.CreateClass(name, fields, dataset, fc ? esriDatasetType.esriDTFeatureClass : esriDatasetType.esriDTTable,
                Xw.En(e, "FeatureType", esriFeatureType.esriFTSimple), fc ? Xw.V(e, "ShapeFieldName") : null, Xw.V(e, "AliasName"));
            if (!string.IsNullOrEmpty(Xw.V(e, "SubtypeFieldName")))
            {
                ISubtypes st = tbl;
                st.SubtypeFieldName = Xw.V(e, "SubtypeFieldName");
                st.DefaultSubtypeCode = Xw.I(e, "DefaultSubtypeCode");
                var sts = e.Element("Subtypes");
                if (sts != null)
                    foreach (var s in sts.Elements("Subtype"))
                    {
                        int code = Xw.I(s, "SubtypeCode");
                        st.AddSubtype(code, Xw.V(s, "SubtypeName"));
                        var fi = s.Element("FieldInfos");
                        if (fi != null)
                            foreach (var i in fi.Elements("SubtypeFieldInfo"))
                            {
                                string fn = Xw.V(i, "FieldName"), dn = Xw.V(i, "DomainName");
                                if (!string.IsNullOrEmpty(dn)) st.set_Domain(code, fn, ws.get_DomainByName(dn));
                                if (Xw.V(i, "DefaultValue") != null && tbl.FindField(fn) >= 0) st.set_DefaultValue(code, fn, Xw.V(i, "DefaultValue"));
                            }
                    }
            }
            tbl.Reload();
        }
    }
    public class GdbImporterClass : GdbImporter { }

    public partial class GdbExporter : IGdbXmlExport
    {
        /// <summary>
        /// binaryGeometry, compressed and retrieveMetadata are all ignored in this stub. The output
        /// is always an uncompressed XML schema document with no metadata, unlike ArcObjects, which
        /// takes these arguments into account when it writes.
        /// </summary>
        public void ExportWorkspaceSchema(IWorkspace workspace, string xmlPath, bool binaryGeometry, bool compressed, bool retrieveMetadata = false)
        {
            var ws = (GdbWorkspace)workspace;
            var root = new XElement(Xw.Esri + "Workspace", new XAttribute(XNamespace.Xmlns + "esri", Xw.Esri), new XAttribute(XNamespace.Xmlns + "xsi", Xw.Xsi), new XAttribute(XNamespace.Xmlns + "xs", Xw.Xs));
            var def = new XElement("WorkspaceDefinition", T("esri:WorkspaceDefinition"), new XElement("WorkspaceType", ws.Type.ToString()), new XElement("Version", ""));
            var doms = new XElement("Domains", T("esri:ArrayOfDomain"));
            var ed = ws.Domains;
            for (var d = ed.Next(); d != null; d = ed.Next())
            {
                var cd = (CodedValueDomain)d;
                doms.Add(new XElement("Domain", T("esri:CodedValueDomain"), new XElement("DomainName", d.Name), new XElement("FieldType", d.FieldType.ToString()), new XElement("MergePolicy", d.MergePolicy.ToString()),
                    new XElement("SplitPolicy", d.SplitPolicy.ToString()), new XElement("Description", d.Description ?? ""), new XElement("Owner", d.Owner ?? ""),
                    new XElement("CodedValues", T("esri:ArrayOfCodedValue"), cd.Codes.Select(c => new XElement("CodedValue", T("esri:CodedValue"), new XElement("Name", c.Value), new XElement("Code", T(Xw.XsType(c.Key)), Xw.Text(c.Key)))))));
            }
            var defs = new XElement("DatasetDefinitions", T("esri:ArrayOfDataElement"));
            foreach (var r in ws.Items("dataset IS NULL")) defs.Add(Element(ws, (string)r[0]));
            def.Add(doms, defs);
            root.Add(def, new XElement("WorkspaceData", T("esri:WorkspaceData")));
            new XDocument(new XDeclaration("1.0", "UTF-8", null), root).Save(xmlPath.Replace('\\', '/'));
        }
        static XAttribute T(string type) { return new XAttribute(Xw.Xsi + "type", type); }

        static XElement Element(GdbWorkspace ws, string name)
        {
            var it = ws.Item(name);
            var type = (esriDatasetType)GdbWorkspace.I(it[2]);
            if (!(it[10] is DBNull)) return XElement.Parse((string)it[10]);
            if (type == esriDatasetType.esriDTFeatureDataset)
            {
                var fd = (GdbFeatureDataset)ws.OpenItem(name);
                return new XElement("DataElement", T("esri:DEFeatureDataset"), new XElement("CatalogPath", "/FD=" + name), new XElement("Name", name), new XElement("DatasetType", type.ToString()),
                    fd.SpatialReference == null ? null : Xw.Sr(fd.SpatialReference),
                    new XElement("Children", T("esri:ArrayOfDataElement"), ws.Items("dataset=@p0", name).Select(r => Element(ws, (string)r[0]))));
            }
            var t = (GdbTable)ws.OpenItem(name);
            bool fc = type == esriDatasetType.esriDTFeatureClass;
            var e = new XElement("DataElement", T(fc ? "esri:DEFeatureClass" : "esri:DETable"),
                new XElement("CatalogPath", (t.DatasetName == null ? "" : "/FD=" + t.DatasetName) + (fc ? "/FC=" : "/OC=") + name), new XElement("Name", name), new XElement("DatasetType", type.ToString()),
                new XElement("HasOID", t.HasOID ? "true" : "false"), new XElement("OIDFieldName", t.OIDFieldName),
                new XElement("Fields", T("esri:Fields"), new XElement("FieldArray", T("esri:ArrayOfField"), t.Flds.List.Select(Field))),
                new XElement("AliasName", t.AliasName));
            ISubtypes st = t;
            if (st.SubtypeFieldName != null)
            {
                var subs = new XElement("Subtypes", T("esri:ArrayOfSubtype"));
                var es = st.Subtypes; int code;
                for (var n = es.Next(out code); n != null; n = es.Next(out code))
                {
                    var infos = ws.Rows("SELECT field,domain,default_value FROM gdb_subtype_fields WHERE item=@p0 AND code=@p1", name, code);
                    subs.Add(new XElement("Subtype", T("esri:Subtype"), new XElement("SubtypeName", n), new XElement("SubtypeCode", code),
                        infos.Count == 0 ? null : new XElement("FieldInfos", T("esri:ArrayOfSubtypeFieldInfo"), infos.Select(i => new XElement("SubtypeFieldInfo", T("esri:SubtypeFieldInfo"),
                            new XElement("FieldName", i[0]), i[1] is DBNull ? null : new XElement("DomainName", i[1]), i[2] is DBNull ? null : new XElement("DefaultValue", Xw.Text(i[2])))))));
                }
                e.Add(new XElement("SubtypeFieldName", st.SubtypeFieldName), new XElement("DefaultSubtypeCode", st.DefaultSubtypeCode), subs);
            }
            if (fc)
            {
                var gd = t.Flds.get_Field(t.ShapeIndex).GeometryDef;
                e.Add(new XElement("FeatureType", t.FeatureType.ToString()), new XElement("ShapeType", t.ShapeType.ToString()), new XElement("ShapeFieldName", t.ShapeFieldName),
                    new XElement("HasM", gd.HasM ? "true" : "false"), new XElement("HasZ", gd.HasZ ? "true" : "false"), gd.SpatialReference == null ? null : Xw.Sr(gd.SpatialReference));
            }
            return e;
        }
        static XElement Field(IField f)
        {
            var g = f.GeometryDef;
            return new XElement("Field", T("esri:Field"), new XElement("Name", f.Name), new XElement("Type", f.Type.ToString()), new XElement("IsNullable", f.IsNullable ? "true" : "false"),
                new XElement("Length", f.Length), new XElement("Precision", f.Precision), new XElement("Scale", f.Scale),
                f.Required ? new XElement("Required", "true") : null, f.Editable ? null : new XElement("Editable", "false"), f.AliasName != f.Name ? new XElement("AliasName", f.AliasName) : null,
                f.DefaultValue == null || f.DefaultValue is DBNull ? null : new XElement("DefaultValue", T(Xw.XsType(f.DefaultValue)), Xw.Text(f.DefaultValue)),
                f.Domain == null ? null : new XElement("Domain", T("esri:CodedValueDomain"), new XElement("DomainName", f.Domain.Name)),
                g == null ? null : new XElement("GeometryDef", T("esri:GeometryDef"), new XElement("AvgNumPoints", 0), new XElement("GeometryType", g.GeometryType.ToString()),
                    new XElement("HasM", g.HasM ? "true" : "false"), new XElement("HasZ", g.HasZ ? "true" : "false"), g.SpatialReference == null ? null : Xw.Sr(g.SpatialReference), new XElement("GridSize0", 0)));
        }
    }
    public class GdbExporterClass : GdbExporter { }
}
