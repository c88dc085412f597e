// Stand-in for ArcObjects' dataset names and GeoDatabaseUI ExportOperation (not ESRI's
// assemblies): IDatasetName.SubsetNames of a feature dataset, FeatureClassName for a class to be
// made, and ExportFeatureClass copying a feature class's fields and rows into a new class of the
// output workspace (field names cut to 10 characters for a shapefile folder).
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial interface IDatasetName { IEnumDatasetName SubsetNames { get; } }

    public partial class GdbName
    {
        public IEnumDatasetName SubsetNames { get { return new EnumDatasetName(_ws.Items("dataset=@p0", Name).Select(r => (IDatasetName)new GdbName(_ws, (string)r[0], (esriDatasetType)GdbWorkspace.I(r[1]))).ToList()); } }
        // The name of an existing class: its shape and type are the class's own.
        esriFeatureType IFeatureClassName.FeatureType { get { return FeatureType; } set { throw new NotSupportedException(); } }
        esriGeometryType IFeatureClassName.ShapeType { get { return ShapeType; } set { throw new NotSupportedException(); } }
        string IFeatureClassName.ShapeFieldName { get { return ShapeFieldName; } set { throw new NotSupportedException(); } }
    }

    /// <summary>The name of a feature class to be made in WorkspaceName's workspace.</summary>
    public class FeatureClassName : IDatasetName, IFeatureClassName
    {
        public string Name { get; set; }
        public esriDatasetType Type { get { return esriDatasetType.esriDTFeatureClass; } }
        public IWorkspaceName WorkspaceName { get; set; }
        public IEnumDatasetName SubsetNames { get { return new EnumDatasetName(new List<IDatasetName>()); } }
        public IDatasetName FeatureDatasetName { get; set; }
        public esriFeatureType FeatureType { get; set; } = esriFeatureType.esriFTSimple;
        public esriGeometryType ShapeType { get; set; }
        public string ShapeFieldName { get; set; } = "Shape";
    }

}

namespace ESRI.ArcGIS.GeoDatabaseUI
{
    using ESRI.ArcGIS.Geodatabase;
    public interface IExportOperation
    {
        void ExportFeatureClass(IDatasetName inputDatasetName, IQueryFilter queryFilter, ISelectionSet selectionSet, IGeometryDef geometryDef, IFeatureClassName outputFeatureClassName, int hWnd);
    }

    /// <summary>Copies the rows the filter selects (selection set and geometry definition are not taken).</summary>
    public class ExportOperation : IExportOperation
    {
        public void ExportFeatureClass(IDatasetName inputDatasetName, IQueryFilter queryFilter, ISelectionSet selectionSet, IGeometryDef geometryDef, IFeatureClassName outputFeatureClassName, int hWnd)
        {
            var src = (IFeatureClass)((IName)inputDatasetName).Open();
            var outName = (IDatasetName)outputFeatureClassName;
            var wsName = (WorkspaceName)outName.WorkspaceName;
            var ws = (IFeatureWorkspace)(wsName.Factory ?? FactoryOf(wsName.WorkspaceFactoryProgID)).OpenFromFile(wsName.PathName, 0);
            bool shp = ws is ShapefileWorkspace;
            var fields = new Fields();
            var map = new List<int>();
            for (int i = 0; i < src.Fields.FieldCount; i++)
            {
                var f = Field.From(src.Fields.get_Field(i));
                if (f.Type == esriFieldType.esriFieldTypeOID) continue;
                if (f.Type == esriFieldType.esriFieldTypeGeometry) f.Name = outputFeatureClassName.ShapeFieldName;
                else if (shp && f.Name.Length > 10)
                {
                    string n = f.Name.Substring(0, 10);
                    for (int k = 1; fields.FindField(n) >= 0; k++) n = f.Name.Substring(0, 10 - k.ToString().Length - 1) + "_" + k;
                    f.Name = n; f.AliasName = n;
                }
                fields.AddField(f);
                map.Add(i);
            }
            var dst = ws.CreateFeatureClass(outName.Name, fields, null, null, outputFeatureClassName.FeatureType, outputFeatureClassName.ShapeFieldName, "");
            var ins = dst.Insert(true);
            var c = src.Search(queryFilter, false);
            for (var r = c.NextFeature(); r != null; r = c.NextFeature())
            {
                var b = dst.CreateFeatureBuffer();
                for (int k = 0; k < map.Count; k++) b.set_Value(dst.Fields.FindField(fields.get_Field(k).Name), r.get_Value(map[k]));
                ins.InsertFeature(b);
            }
            ins.Flush();
        }
        // The factory class whose ProgID the name gives ("…Factory" or "…Factory.1").
        static IWorkspaceFactory FactoryOf(string id)
        {
            return (IWorkspaceFactory)Activator.CreateInstance(typeof(ExportOperation).Assembly.GetTypes().First(t => t.GetCustomAttributes(typeof(System.Runtime.InteropServices.ProgIdAttribute), false)
                .Cast<System.Runtime.InteropServices.ProgIdAttribute>().Any(a => id == a.Value || id.StartsWith(a.Value + "."))));
        }
    }
}
