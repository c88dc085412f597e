// Stand-in for ArcObjects' ESRI.ArcGIS.Geodatabase (not ESRI's assembly): the enums and
// interfaces the suite's code calls, written from its callers. See README.md.
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public enum esriFieldType { esriFieldTypeSmallInteger, esriFieldTypeInteger, esriFieldTypeSingle, esriFieldTypeDouble, esriFieldTypeString, esriFieldTypeDate, esriFieldTypeOID, esriFieldTypeGeometry, esriFieldTypeBlob, esriFieldTypeRaster, esriFieldTypeGUID, esriFieldTypeGlobalID, esriFieldTypeXML }
    public enum esriDatasetType { esriDTAny = 1, esriDTContainer, esriDTFeatureDataset = 4, esriDTFeatureClass, esriDTGeometricNetwork = 7, esriDTTopology, esriDTTable = 10, esriDTRelationshipClass }
    public enum esriFeatureType { esriFTSimple = 1, esriFTSimpleJunction = 7, esriFTSimpleEdge = 8, esriFTComplexJunction = 9 }
    public enum esriWorkspaceType { esriFileSystemWorkspace, esriLocalDatabaseWorkspace, esriRemoteDatabaseWorkspace }
    public enum esriSpatialRelEnum { esriSpatialRelIntersects = 1, esriSpatialRelEnvelopeIntersects, esriSpatialRelIndexIntersects, esriSpatialRelTouches, esriSpatialRelOverlaps, esriSpatialRelCrosses, esriSpatialRelWithin, esriSpatialRelContains }
    /// <summary>
    /// Only the coded-value domain type is declared here; ArcObjects' esriDomainType also has
    /// esriDTRange.
    /// </summary>
    public enum esriDomainType { esriDTCodedValue = 2 }
    public enum esriMergePolicyType { esriMPTDefaultValue = 3 }
    public enum esriSplitPolicyType { esriSPTDuplicate = 2, esriSPTDefaultValue }
    public enum esriSchemaLock { esriSharedSchemaLock = 1, esriExclusiveSchemaLock }
    /// <summary>
    /// ArcObjects' esriSelectionTypeSnapshot is not declared in this stub.
    /// </summary>
    public enum esriSelectionType { esriSelectionTypeIDSet = 1, esriSelectionTypeHybrid = 3 }
    public enum esriSelectionOption { esriSelectionOptionNormal = 1, esriSelectionOptionOnlyOne, esriSelectionOptionEmpty }

    public interface IWorkspace
    {
        string PathName { get; }
        esriWorkspaceType Type { get; }
        IWorkspaceFactory WorkspaceFactory { get; }
        Indexed<esriDatasetType, IEnumDataset> Datasets { get; }
        Indexed<esriDatasetType, IEnumDatasetName> DatasetNames { get; }
    }
    public interface IWorkspace2 { bool NameExists(esriDatasetType type, string name); }
    public partial interface IFeatureWorkspace
    {
        ITable OpenTable(string name);
        IFeatureClass OpenFeatureClass(string name);
        IFeatureDataset OpenFeatureDataset(string name);
        ITable CreateTable(string name, IFields fields, object clsid, object extClsid, string configKeyword);
        IFeatureClass CreateFeatureClass(string name, IFields fields, object clsid, object extClsid, esriFeatureType featureType, string shapeFieldName, string configKeyword);
        IFeatureDataset CreateFeatureDataset(string name, ISpatialReference spatialReference);
    }
    public interface IWorkspaceEdit
    {
        void StartEditing(bool withUndoRedo);
        void StopEditing(bool saveEdits);
        void StartEditOperation();
        void StopEditOperation();
        void AbortEditOperation();
        bool IsBeingEdited();
    }
    public interface IDataset
    {
        string Name { get; }
        esriDatasetType Type { get; }
        IWorkspace Workspace { get; }
        IName FullName { get; }
        string BrowseName { get; set; }
        IEnumDataset Subsets { get; }
        bool CanDelete();
        void Delete();
    }
    public interface IFeatureDataset : IDataset { }
    public interface IGeoDataset { ISpatialReference SpatialReference { get; } }
    public interface IEnumDataset { IDataset Next(); void Reset(); }
    public interface IEnumDatasetName { IDatasetName Next(); void Reset(); }
    public partial interface IDatasetName
    {
        string Name { get; set; }
        esriDatasetType Type { get; }
        IWorkspaceName WorkspaceName { get; set; }
    }
    public interface IFeatureClassName { IDatasetName FeatureDatasetName { get; set; } esriFeatureType FeatureType { get; set; } esriGeometryType ShapeType { get; set; } string ShapeFieldName { get; set; } }
    public interface IWorkspaceName
    {
        string PathName { get; set; }
        string WorkspaceFactoryProgID { get; set; }
    }
    /// <summary>
    /// IWorkspaceFactory lacks Open(IPropertySet, hWnd) here, so a workspace opens only from a file
    /// path, unlike ArcObjects.
    /// </summary>
    public interface IWorkspaceFactory
    {
        IWorkspaceName Create(string parentDirectory, string name, IPropertySet connectionProperties, int hWnd);
        IWorkspace OpenFromFile(string fileName, int hWnd);
        bool IsWorkspace(string fileName);
    }
    public interface IWorkspaceFactory2 : IWorkspaceFactory { }

    public interface IClass
    {
        int FindField(string name);
        IFields Fields { get; }
        bool HasOID { get; }
        string OIDFieldName { get; }
        void AddField(IField field);
        void DeleteField(IField field);
    }
    public interface IObjectClass : IClass { string AliasName { get; } }
    public partial interface ITable : IClass
    {
        int RowCount(IQueryFilter filter);
        ICursor Search(IQueryFilter filter, bool recycling);
        ICursor Update(IQueryFilter filter, bool recycling);
        ICursor Insert(bool useBuffering);
        IRow CreateRow();
        IRowBuffer CreateRowBuffer();
        void DeleteSearchedRows(IQueryFilter filter);
        void UpdateSearchedRows(IQueryFilter filter, IRowBuffer buffer);
    }
    public partial interface IFeatureClass : IObjectClass
    {
        esriGeometryType ShapeType { get; }
        string ShapeFieldName { get; }
        esriFeatureType FeatureType { get; }
        IFeatureDataset FeatureDataset { get; }
        int FeatureCount(IQueryFilter filter);
        IFeatureCursor Search(IQueryFilter filter, bool recycling);
        IFeatureCursor Update(IQueryFilter filter, bool recycling);
        IFeatureCursor Insert(bool useBuffering);
        IFeature GetFeature(int oid);
        IFeature CreateFeature();
        IFeatureBuffer CreateFeatureBuffer();
        ISelectionSet Select(IQueryFilter filter, esriSelectionType type, esriSelectionOption option, IWorkspace selectionContainer);
    }
    public interface ISelectionSet { int Count { get; } IEnumIDs IDs { get; } }
    public interface IEnumIDs { int Next(); void Reset(); }

    public interface IRowBuffer { Indexed<int, object> Value { get; } object get_Value(int index); void set_Value(int index, object value); IFields Fields { get; } }
    /// <summary>
    /// IRow has no HasOID in this stub, unlike ArcObjects' IRow.
    /// </summary>
    public interface IRow : IRowBuffer { int OID { get; } ITable Table { get; } void Store(); void Delete(); }
    public interface IObject : IRow { IObjectClass Class { get; } }
    public interface IFeatureBuffer : IRowBuffer { IGeometry Shape { get; set; } }
    public interface IFeature : IObject { IGeometry Shape { get; set; } IGeometry ShapeCopy { get; } IEnvelope Extent { get; } esriFeatureType FeatureType { get; } }
    /// <summary>
    /// ICursor here has no DeleteRow and no Fields, both of which ArcObjects' ICursor declares.
    /// </summary>
    public interface ICursor { int FindField(string name); IRow NextRow(); object InsertRow(IRowBuffer buffer); void UpdateRow(IRow row); void Flush(); }
    /// <summary>
    /// IFeatureCursor lacks FindField, UpdateFeature and DeleteFeature in this stub, so a cursor
    /// from IFeatureClass.Update cannot write back through it, unlike ArcObjects.
    /// </summary>
    public interface IFeatureCursor { IFeature NextFeature(); object InsertFeature(IFeatureBuffer buffer); void Flush(); }

    public interface IFields { int FieldCount { get; } Indexed<int, IField> Field { get; } IField get_Field(int index); int FindField(string name); }
    /// <summary>
    /// ArcObjects names this setter FieldCount_2; the stub exposes it as a settable FieldCount
    /// instead.
    /// </summary>
    public interface IFieldsEdit : IFields { new int FieldCount { get; set; } void AddField(IField field); }
    public interface IField
    {
        string Name { get; }
        string AliasName { get; }
        esriFieldType Type { get; }
        int Length { get; }
        int Precision { get; }
        int Scale { get; }
        bool IsNullable { get; }
        bool Editable { get; }
        bool Required { get; }
        object DefaultValue { get; }
        IDomain Domain { get; }
        IGeometryDef GeometryDef { get; }
    }
    public interface IFieldEdit : IField
    {
        /// <summary>
        /// Of ArcObjects' underscore-2 setters only these four are declared; DefaultValue, Domain,
        /// Editable and Required have no setter of any name here.
        /// </summary>
        string Name_2 { set; }
        esriFieldType Type_2 { set; }
        int Length_2 { set; }
        IGeometryDef GeometryDef_2 { set; }
        // VB sets these by their plain names (pFieldEdit.Name = ...)
        new string Name { get; set; } new string AliasName { get; set; } new esriFieldType Type { get; set; } new int Length { get; set; } new int Precision { get; set; } new int Scale { get; set; } new bool IsNullable { get; set; } new IGeometryDef GeometryDef { get; set; }
    }
    public interface IGeometryDef { esriGeometryType GeometryType { get; } bool HasZ { get; } bool HasM { get; } ISpatialReference SpatialReference { get; } }
    public interface IGeometryDefEdit : IGeometryDef
    {
        esriGeometryType GeometryType_2 { set; }
        new esriGeometryType GeometryType { get; set; } new bool HasZ { get; set; } new bool HasM { get; set; } new ISpatialReference SpatialReference { get; set; }
    }

    public interface IQueryFilter { string WhereClause { get; set; } string SubFields { get; set; } }
    public interface IQueryFilter2 : IQueryFilter { }
    public interface IQueryFilterDefinition { string PostfixClause { get; set; } }
    public interface ISpatialFilter : IQueryFilter
    {
        IGeometry Geometry { get; set; }
        string GeometryField { get; set; }
        esriSpatialRelEnum SpatialRel { get; set; }
    }

    public interface IDomain
    {
        string Name { get; set; }
        string Description { get; set; }
        esriFieldType FieldType { get; set; }
        string Owner { get; set; }
        esriMergePolicyType MergePolicy { get; set; }
        esriSplitPolicyType SplitPolicy { get; set; }
        esriDomainType Type { get; }
    }
    /// <summary>
    /// ICodedValueDomain has no DeleteCode here, unlike ArcObjects.
    /// </summary>
    public interface ICodedValueDomain
    {
        int CodeCount { get; }
        Indexed<int, object> Value { get; }
        Indexed<int, string> Name { get; }
        void AddCode(object value, string name);
    }
    /// <summary>
    /// IEnumDomain here has no Reset, which ArcObjects' IEnumDomain declares; IEnumSubtype below
    /// likewise lacks Reset.
    /// </summary>
    public interface IEnumDomain { IDomain Next(); }
    /// <summary>
    /// Only DomainByName is declared; ArcObjects' IWorkspaceDomains also has AddDomain,
    /// DeleteDomain and Domains.
    /// </summary>
    public interface IWorkspaceDomains
    {
        Indexed<string, IDomain> DomainByName { get; }
    }
    public interface IWorkspaceDomains2 : IWorkspaceDomains { void AlterDomain(IDomain domain); }

    public interface ISubtypes
    {
        string SubtypeFieldName { get; set; }
        int DefaultSubtypeCode { get; set; }
        IEnumSubtype Subtypes { get; }
        Indexed<int, string> SubtypeName { get; }
        void set_Domain(int code, string field, IDomain domain);
        void set_DefaultValue(int code, string field, object value);
        void AddSubtype(int code, string name);
    }
    public interface IEnumSubtype { string Next(out int code); }
    public interface ISchemaLock { void ChangeSchemaLock(esriSchemaLock schemaLock); }
}
