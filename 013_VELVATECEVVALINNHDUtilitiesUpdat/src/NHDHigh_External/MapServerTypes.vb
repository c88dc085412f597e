' Written here in the generated client's style: the map service types the client and 013's code
' name that the generated files leave out; members only where the code or the stand-in service's
' answers use them.
Option Strict Off
Option Explicit On

Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Schema
Imports System.Xml.Serialization

Namespace NHDHigh_External
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerInfo
        Private defaultMapDescriptionField As MapDescription
        Private mapLayerInfosField As MapLayerInfo()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property DefaultMapDescription() As MapDescription
            Get
                Return Me.defaultMapDescriptionField
            End Get
            Set
                Me.defaultMapDescriptionField = value
            End Set
        End Property
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem(Form:=XmlSchemaForm.Unqualified, IsNullable:=False)>  _
        Public Property MapLayerInfos() As MapLayerInfo()
            Get
                Return Me.mapLayerInfosField
            End Get
            Set
                Me.mapLayerInfosField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapDescription
        Private nameField As String
        Private layerDescriptionsField As LayerDescription()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem(Form:=XmlSchemaForm.Unqualified, IsNullable:=False)>  _
        Public Property LayerDescriptions() As LayerDescription()
            Get
                Return Me.layerDescriptionsField
            End Get
            Set
                Me.layerDescriptionsField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class LayerDescription
        Inherits MapTableDescription
        Private layerIDField As Integer
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property LayerID() As Integer
            Get
                Return Me.layerIDField
            End Get
            Set
                Me.layerIDField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class StandaloneTableDescription
        Inherits MapTableDescription
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), XmlInclude(GetType(MapLayerInfo))>  _
    Public MustInherit Class MapTableInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapLayerInfo
        Inherits MapTableInfo
        Private nameField As String
        Private layerIDField As Integer
        Private fieldsField As Fields
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property LayerID() As Integer
            Get
                Return Me.layerIDField
            End Get
            Set
                Me.layerIDField = value
            End Set
        End Property
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property Fields() As Fields
            Get
                Return Me.fieldsField
            End Get
            Set
                Me.fieldsField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class Fields
        Private fieldArrayField As Field()
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem(Form:=XmlSchemaForm.Unqualified, IsNullable:=False)>  _
        Public Property FieldArray() As Field()
            Get
                Return Me.fieldArrayField
            End Get
            Set
                Me.fieldArrayField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class Field
        Private nameField As String
        Private typeField As esriFieldType
        Private aliasNameField As String
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
            End Set
        End Property
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property Type() As esriFieldType
            Get
                Return Me.typeField
            End Get
            Set
                Me.typeField = value
            End Set
        End Property
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property AliasName() As String
            Get
                Return Me.aliasNameField
            End Get
            Set
                Me.aliasNameField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class RecordSet
        Private fieldsField As Fields
        Private recordsField As Record()
        <XmlElement(Form:=XmlSchemaForm.Unqualified)>  _
        Public Property Fields() As Fields
            Get
                Return Me.fieldsField
            End Get
            Set
                Me.fieldsField = value
            End Set
        End Property
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem(Form:=XmlSchemaForm.Unqualified, IsNullable:=False)>  _
        Public Property Records() As Record()
            Get
                Return Me.recordsField
            End Get
            Set
                Me.recordsField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class Record
        Private valuesField As Object()
        <XmlArray(Form:=XmlSchemaForm.Unqualified), XmlArrayItem("Value", Form:=XmlSchemaForm.Unqualified, IsNullable:=True)>  _
        Public Property Values() As Object()
            Get
                Return Me.valuesField
            End Get
            Set
                Me.valuesField = value
            End Set
        End Property
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class QueryResultOptions
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class FIDSet
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class QueryResult
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class PropertySet
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class RelateDescription
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TimeReference
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class NumericFormat
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerRelationship
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class XMLPersistedObject
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class StatisticsRequest
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ServerSymbolOutputOptions
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class FieldDomainInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TileImageInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TileCacheInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class CacheControlInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class CacheDescriptionInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class CacheStorageInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class SQLSyntaxInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerLegendInfo
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerHyperlink
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MapServerForceDeriveFromAnyType
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class GeographicCoordinateSystem
        Inherits SpatialReference
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ProjectedCoordinateSystem
        Inherits SpatialReference
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class UnknownCoordinateSystem
        Inherits SpatialReference
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class MultipointN
        Inherits Multipoint
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class Triangles
        Inherits Geometry
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TriangleFan
        Inherits Geometry
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TriangleStrip
        Inherits Geometry
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class ImageQueryFilter
        Inherits TimeQueryFilter
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TimeInstant
        Inherits TimeValue
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TimeExtent
        Inherits TimeValue
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class AreaPatch
        Inherits Patch
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class LinePatch
        Inherits Patch
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class GroupElement
        Inherits Element
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class PolygonElement
        Inherits GraphicElement
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class RectangleElement
        Inherits GraphicElement
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class TextElement
        Inherits GraphicElement
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class RasterLayerDrawingDescription
        Inherits LayerDrawingDescription
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class RasterUniqueValueRenderer
        Inherits RasterRenderer
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class CharacterMarkerSymbol
        Inherits MarkerSymbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class CartographicMarkerSymbol
        Inherits MarkerSymbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class PictureMarkerSymbol
        Inherits MarkerSymbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class SimpleFillSymbol
        Inherits FillSymbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class PictureFillSymbol
        Inherits FillSymbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Class SimpleTextSymbol
        Inherits TextSymbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), XmlInclude(GetType(MarkerSymbol)), XmlInclude(GetType(LineSymbol)), XmlInclude(GetType(FillSymbol)), XmlInclude(GetType(TextSymbol))>  _
    Public MustInherit Class Symbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), XmlInclude(GetType(SimpleTextSymbol))>  _
    Public MustInherit Class TextSymbol
        Inherits Symbol
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), XmlInclude(GetType(AlgorithmicColorRamp))>  _
    Public MustInherit Class ColorRamp
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), DesignerCategory("code"), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), XmlInclude(GetType(UniqueValuesDef))>  _
    Public MustInherit Class DataClassificationDef
    End Class
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriFieldType
        esriFieldTypeSmallInteger
        esriFieldTypeInteger
        esriFieldTypeSingle
        esriFieldTypeDouble
        esriFieldTypeString
        esriFieldTypeDate
        esriFieldTypeOID
        esriFieldTypeGeometry
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriSpatialRelEnum
        esriSpatialRelUndefined
        esriSpatialRelIntersects
        esriSpatialRelEnvelopeIntersects
        esriSpatialRelIndexIntersects
        esriSpatialRelTouches
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriSearchOrder
        esriSearchOrderSpatial
        esriSearchOrderAttribute
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriGeometryType
        esriGeometryNull
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriUnits
        esriUnknownUnits
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriTransportType
        esriTransportTypeEmbedded
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriFindOption
        esriFindAllLayers
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriIdentifyOption
        esriIdentifyTopmost
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriImageFormat
        esriImagePNG
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriImageReturnType
        esriImageReturnURL
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriJoinType
        esriLeftOuterJoin
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriLabelExpressionType
        esriLabelExpressionSimple
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriNormalizationType
        esriNormalizeByNothing
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriRotationType
        esriRotateLabelGeographic
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriScaleBarFrequency
        esriScaleBarNone
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriScaleBarPos
        esriScaleBarAbove
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriScaleBarResizeHint
        esriScaleBarFixed
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriServerLineLabelPlacementType
        esriServerLinePlacementAboveAfter
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriServerPointLabelPlacementType
        esriServerPointLabelPlacementAboveCenter
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriServerPolygonLabelPlacementType
        esriServerPolygonPlacementAlwaysHorizontal
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriSimpleLineStyle
        esriSLSSolid
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriSimpleMarkerStyle
        esriSMSCircle
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriTimeRelation
        esriTimeRelationOverlaps
    End Enum
    <GeneratedCode("System.Xml", "4.8.4084.0"), Serializable(), XmlType([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>  _
    Public Enum esriVertPosEnum
        esriTop
    End Enum
End Namespace
