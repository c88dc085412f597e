// Stand-in for ArcObjects' ESRI.ArcGIS.Geodatabase (not ESRI's assembly): the enums and
// interfaces the suite's code calls, written from its callers. See README.md.
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geometry;

namespace ESRI.ArcGIS.Geodatabase
{
    public enum esriFieldType { esriFieldTypeSmallInteger, esriFieldTypeInteger, esriFieldTypeSingle, esriFieldTypeDouble, esriFieldTypeString, esriFieldTypeDate, esriFieldTypeOID, esriFieldTypeGeometry, esriFieldTypeBlob, esriFieldTypeRaster, esriFieldTypeGUID, esriFieldTypeGlobalID, esriFieldTypeXML }
    public enum esriDatasetType { esriDTAny = 1, esriDTContainer, esriDTGeo, esriDTFeatureDataset, esriDTFeatureClass, esriDTPlanarGraph, esriDTGeometricNetwork, esriDTTopology, esriDTText, esriDTTable, esriDTRelationshipClass, esriDTRasterDataset, esriDTRasterBand, esriDTTin, esriDTCadDrawing, esriDTRasterCatalog, esriDTToolbox, esriDTTool, esriDTNetworkDataset, esriDTTerrain, esriDTRepresentationClass, esriDTCadastralFabric, esriDTSchematicDataset, esriDTLocator }
    public enum esriFeatureType { esriFTSimple = 1, esriFTSimpleJunction = 7, esriFTSimpleEdge = 8, esriFTComplexJunction = 9, esriFTComplexEdge = 10, esriFTAnnotation = 11, esriFTCoverageAnnotation = 12, esriFTDimension = 13, esriFTRasterCatalogItem = 14 }
    public enum esriWorkspaceType { esriFileSystemWorkspace, esriLocalDatabaseWorkspace, esriRemoteDatabaseWorkspace }
    public enum esriSpatialRelEnum { esriSpatialRelUndefined, esriSpatialRelIntersects, esriSpatialRelEnvelopeIntersects, esriSpatialRelIndexIntersects, esriSpatialRelTouches, esriSpatialRelOverlaps, esriSpatialRelCrosses, esriSpatialRelWithin, esriSpatialRelContains, esriSpatialRelRelation }
    public enum esriSearchOrder { esriSearchOrderSpatial, esriSearchOrderAttribute }
    public enum esriDomainType { esriDTRange = 1, esriDTCodedValue = 2, esriDTString = 3 }
    public enum esriMergePolicyType { esriMPTSumValues = 1, esriMPTAreaWeighted, esriMPTDefaultValue }
    public enum esriSplitPolicyType { esriSPTGeometryRatio = 1, esriSPTDuplicate, esriSPTDefaultValue }
    public enum esriSchemaLock { esriSharedSchemaLock = 1, esriExclusiveSchemaLock }
    public enum esriSelectionType { esriSelectionTypeIDSet = 1, esriSelectionTypeSnapshot, esriSelectionTypeHybrid }
    public enum esriSelectionOption { esriSelectionOptionNormal = 1, esriSelectionOptionOnlyOne, esriSelectionOptionEmpty }

    public interface IWorkspace
    {
        string PathName { get; }
        esriWorkspaceType Type { get; }
        IWorkspaceFactory WorkspaceFactory { get; }
        Indexed<esriDatasetType, IEnumDataset> Datasets { get; }
        IEnumDataset get_Datasets(esriDatasetType type);
        Indexed<esriDatasetType, IEnumDatasetName> DatasetNames { get; }
        IEnumDatasetName get_DatasetNames(esriDatasetType type);
        bool IsDirectory();
        bool Exists();
    }
    public interface IWorkspace2 { bool NameExists(esriDatasetType type, string name); bool get_NameExists(esriDatasetType type, string name); }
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
        string Category { get; }
        esriDatasetType Type { get; }
        IWorkspace Workspace { get; }
        IName FullName { get; }
        string BrowseName { get; set; }
        IEnumDataset Subsets { get; }
        bool CanDelete();
        void Delete();
        bool CanRename();
        void Rename(string name);
    }
    public interface IFeatureDataset : IDataset { }
    public interface IGeoDataset { ISpatialReference SpatialReference { get; } IEnvelope Extent { get; } }
    public interface IEnumDataset { IDataset Next(); void Reset(); }
    public interface IEnumDatasetName { IDatasetName Next(); void Reset(); }
    public partial interface IDatasetName
    {
        string Name { get; set; }
        esriDatasetType Type { get; }
        string Category { get; }
        IWorkspaceName WorkspaceName { get; set; }
    }
    public interface IFeatureClassName { IDatasetName FeatureDatasetName { get; set; } esriFeatureType FeatureType { get; set; } esriGeometryType ShapeType { get; set; } string ShapeFieldName { get; set; } }
    public interface ITableName { }
    public interface IFeatureDatasetName { }
    public interface IWorkspaceName
    {
        string PathName { get; set; }
        string WorkspaceFactoryProgID { get; set; }
        IWorkspaceFactory WorkspaceFactory { get; }
        esriWorkspaceType Type { get; }
        string BrowseName { get; set; }
    }
    public interface IWorkspaceFactory
    {
        IWorkspaceName Create(string parentDirectory, string name, IPropertySet connectionProperties, int hWnd);
        IWorkspace OpenFromFile(string fileName, int hWnd);
        IWorkspace Open(IPropertySet connectionProperties, int hWnd);
        bool IsWorkspace(string fileName);
        esriWorkspaceType WorkspaceType { get; }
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
    public interface IObjectClass : IClass { int ObjectClassID { get; } string AliasName { get; } }
    public partial interface ITable : IClass
    {
        int RowCount(IQueryFilter filter);
        ICursor Search(IQueryFilter filter, bool recycling);
        ICursor Update(IQueryFilter filter, bool recycling);
        ICursor Insert(bool useBuffering);
        IRow GetRow(int oid);
        IRow CreateRow();
        IRowBuffer CreateRowBuffer();
        void DeleteSearchedRows(IQueryFilter filter);
        void UpdateSearchedRows(IQueryFilter filter, IRowBuffer buffer);
        ISelectionSet Select(IQueryFilter filter, esriSelectionType type, esriSelectionOption option, IWorkspace selectionContainer);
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
    public interface ISelectionSet { int Count { get; } IEnumIDs IDs { get; } void Search(IQueryFilter filter, bool recycling, out ICursor cursor); }
    public interface IEnumIDs { int Next(); void Reset(); }

    public interface IRowBuffer { Indexed<int, object> Value { get; } object get_Value(int index); void set_Value(int index, object value); IFields Fields { get; } }
    public interface IRow : IRowBuffer { bool HasOID { get; } int OID { get; } ITable Table { get; } void Store(); void Delete(); }
    public interface IObject : IRow { IObjectClass Class { get; } }
    public interface IFeatureBuffer : IRowBuffer { IGeometry Shape { get; set; } }
    public interface IFeature : IObject { IGeometry Shape { get; set; } IGeometry ShapeCopy { get; } IEnvelope Extent { get; } esriFeatureType FeatureType { get; } }
    public interface ICursor { IFields Fields { get; } int FindField(string name); IRow NextRow(); object InsertRow(IRowBuffer buffer); void UpdateRow(IRow row); void DeleteRow(); void Flush(); }
    public interface IFeatureCursor { IFields Fields { get; } int FindField(string name); IFeature NextFeature(); object InsertFeature(IFeatureBuffer buffer); void UpdateFeature(IFeature feature); void DeleteFeature(); void Flush(); }

    public interface IFields { int FieldCount { get; } Indexed<int, IField> Field { get; } IField get_Field(int index); int FindField(string name); int FindFieldByAliasName(string name); }
    public interface IFieldsEdit : IFields { new int FieldCount { get; set; } int FieldCount_2 { set; } Indexed<int, IField> Field_2 { get; } void set_Field(int index, IField field); void AddField(IField field); void DeleteField(IField field); void DeleteAllFields(); }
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
        bool DomainFixed { get; }
        object DefaultValue { get; }
        IDomain Domain { get; }
        IGeometryDef GeometryDef { get; }
    }
    public interface IFieldEdit : IField
    {
        string Name_2 { set; }
        string AliasName_2 { set; }
        esriFieldType Type_2 { set; }
        int Length_2 { set; }
        int Precision_2 { set; }
        int Scale_2 { set; }
        bool IsNullable_2 { set; }
        bool Editable_2 { set; }
        bool Required_2 { set; }
        bool DomainFixed_2 { set; }
        object DefaultValue_2 { set; }
        IDomain Domain_2 { set; }
        IGeometryDef GeometryDef_2 { set; }
        // VB sets these by their plain names (pFieldEdit.Name = ...)
        new string Name { get; set; } new string AliasName { get; set; } new esriFieldType Type { get; set; } new int Length { get; set; } new int Precision { get; set; } new int Scale { get; set; } new bool IsNullable { get; set; } new IGeometryDef GeometryDef { get; set; }
    }
    public interface IGeometryDef { esriGeometryType GeometryType { get; } bool HasZ { get; } bool HasM { get; } ISpatialReference SpatialReference { get; } int GridCount { get; } }
    public interface IGeometryDefEdit : IGeometryDef
    {
        esriGeometryType GeometryType_2 { set; }
        bool HasZ_2 { set; }
        bool HasM_2 { set; }
        ISpatialReference SpatialReference_2 { set; }
        int GridCount_2 { set; }
        int AvgNumPoints_2 { set; }
        new esriGeometryType GeometryType { get; set; } new bool HasZ { get; set; } new bool HasM { get; set; } new ISpatialReference SpatialReference { get; set; }
    }

    public interface IQueryFilter { string WhereClause { get; set; } string SubFields { get; set; } void AddField(string name); }
    public interface IQueryFilter2 : IQueryFilter { }
    public interface IQueryFilterDefinition { string PostfixClause { get; set; } }
    public interface ISpatialFilter : IQueryFilter
    {
        IGeometry Geometry { get; set; }
        string GeometryField { get; set; }
        esriSpatialRelEnum SpatialRel { get; set; }
        esriSearchOrder SearchOrder { get; set; }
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
        bool MemberOf(object value);
    }
    public interface ICodedValueDomain
    {
        int CodeCount { get; }
        Indexed<int, object> Value { get; }
        object get_Value(int index);
        Indexed<int, string> Name { get; }
        string get_Name(int index);
        void AddCode(object value, string name);
        void DeleteCode(object value);
    }
    public interface ICodedValueDomain2 : ICodedValueDomain { }
    public interface IEnumDomain { IDomain Next(); void Reset(); }
    public interface IWorkspaceDomains
    {
        Indexed<string, IDomain> DomainByName { get; }
        IDomain get_DomainByName(string name);
        IEnumDomain Domains { get; }
        int AddDomain(IDomain domain);
        void DeleteDomain(string name);
        bool CanDeleteDomain(string name);
    }
    public interface IWorkspaceDomains2 : IWorkspaceDomains { void AlterDomain(IDomain domain); }

    public interface ISubtypes
    {
        bool HasSubtype { get; }
        string SubtypeFieldName { get; set; }
        int SubtypeFieldIndex { get; }
        int DefaultSubtypeCode { get; set; }
        IEnumSubtype Subtypes { get; }
        Indexed<int, string> SubtypeName { get; }
        string get_SubtypeName(int code);
        Indexed<int, string, IDomain> Domain { get; }
        IDomain get_Domain(int code, string field);
        void set_Domain(int code, string field, IDomain domain);
        Indexed<int, string, object> DefaultValue { get; }
        object get_DefaultValue(int code, string field);
        void set_DefaultValue(int code, string field, object value);
        void AddSubtype(int code, string name);
        void DeleteSubtype(int code);
    }
    public interface IEnumSubtype { string Next(out int code); void Reset(); }
    public interface ISchemaLock { void ChangeSchemaLock(esriSchemaLock schemaLock); }
}
