' Typed classes that XmlSerializer maps to and from XML elements in the schema namespace named on
' each XmlType attribute, covering label classes and their placement, map table and data source
' descriptions, and abstract roots for elements, borders, backgrounds and shadows. Abstract bases
' carry XmlInclude lists so that a property typed as the base can hold any listed subclass, and
' the serializer records the runtime class as an xsi:type attribute on write and uses it to pick
' the class to create on read. Optional value-type members come in pairs with an XmlIgnore'd
' …Specified flag, and the serializer only writes the value while that flag is True. The classes
' hold no shared state and need no call order; every property is a plain field accessor. All
' derived classes name their base through a fully qualified Global path, so moving a type to
' another namespace means changing each Inherits line that points at it.
Namespace NHDHigh_External

    ''' <summary>
    ''' Describes one label class: an optional placement, the expression text and its type, a text
    ''' symbol, a scale range and a where clause. Reference-typed members are written only when
    ''' non-Nothing, and the four value-typed optional members are written only when their Specified
    ''' flag is True, so a new instance serializes to an element with almost no children.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class LabelClassDescription

        ''' <summary>
        ''' Typed as the abstract placement base; the instance stored here decides which of the
        ''' three included placement subclasses is written as xsi:type.
        ''' </summary>
        Private labelPlacementDescriptionField As LabelPlacementDescription

        Private labelExpressionField As String

        Private symbolField As SimpleTextSymbol

        ''' <summary>
        ''' Paired with useCodedValueFieldSpecified below; a False here is only written if that flag
        ''' is True, so a missing element and an explicit False read back to the same value.
        ''' </summary>
        Private useCodedValueField As Boolean

        ''' <summary>
        ''' Set to True by the serializer when the UseCodedValue element is present on read; callers
        ''' who build objects in code must set it themselves.
        ''' </summary>
        Private useCodedValueFieldSpecified As Boolean

        ''' <summary>
        ''' Defaults to 0 and stays 0 when the element is absent on read, so check
        ''' MaximumScaleSpecified rather than testing this value for zero.
        ''' </summary>
        Private maximumScaleField As Double

        Private maximumScaleFieldSpecified As Boolean

        ''' <summary>
        ''' Same pairing rule as maximumScaleField: the value travels only while
        ''' minimumScaleFieldSpecified is True.
        ''' </summary>
        Private minimumScaleField As Double

        Private minimumScaleFieldSpecified As Boolean

        ''' <summary>
        ''' The enumeration value written here is the enum member's name as text unless the enum
        ''' maps it otherwise; an unknown name in the XML makes deserialization fail.
        ''' </summary>
        Private labelExpressionTypeField As esriLabelExpressionType

        Private labelExpressionTypeFieldSpecified As Boolean

        ''' <summary>
        ''' A Nothing where clause omits the element entirely, while an empty string writes an empty
        ''' element, so the two read back differently.
        ''' </summary>
        Private whereClauseField As String

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create the object before
        ''' filling its properties, so this must stay.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Form Unqualified writes the child element without the schema namespace; the element name
        ''' is the property name.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LabelPlacementDescription() As LabelPlacementDescription
            Get
                Return Me.labelPlacementDescriptionField
            End Get
            Set(ByVal value As LabelPlacementDescription)
                Me.labelPlacementDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LabelExpression() As String
            Get
                Return Me.labelExpressionField
            End Get
            Set(ByVal value As String)
                Me.labelExpressionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Symbol() As SimpleTextSymbol
            Get
                Return Me.symbolField
            End Get
            Set(ByVal value As SimpleTextSymbol)
                Me.symbolField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting this alone does not put it in the XML; UseCodedValueSpecified must also be True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property UseCodedValue() As Boolean
            Get
                Return Me.useCodedValueField
            End Get
            Set(ByVal value As Boolean)
                Me.useCodedValueField = value
            End Set
        End Property

        ''' <summary>
        ''' XmlIgnore keeps this flag out of the XML; the serializer finds it by the
        ''' PropertyNameSpecified naming pattern and uses it to decide whether UseCodedValue is
        ''' written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property UseCodedValueSpecified() As Boolean
            Get
                Return Me.useCodedValueFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.useCodedValueFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Example: MaximumScale = 50000 with MaximumScaleSpecified left False writes no
        ''' MaximumScale element, so a reader gets 0 and a False flag.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property MaximumScale() As Double
            Get
                Return Me.maximumScaleField
            End Get
            Set(ByVal value As Double)
                Me.maximumScaleField = value
            End Set
        End Property

        ''' <summary>
        ''' Must be set True alongside MaximumScale for the value to be serialized; the serializer
        ''' sets it on read when the element appears.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MaximumScaleSpecified() As Boolean
            Get
                Return Me.maximumScaleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.maximumScaleFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Independent of MaximumScale; no check here keeps minimum and maximum in any order
        ''' relative to each other.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property MinimumScale() As Double
            Get
                Return Me.minimumScaleField
            End Get
            Set(ByVal value As Double)
                Me.minimumScaleField = value
            End Set
        End Property

        ''' <summary>
        ''' Controls whether MinimumScale is written; renaming either property breaks the pairing
        ''' the serializer relies on.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property MinimumScaleSpecified() As Boolean
            Get
                Return Me.minimumScaleFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.minimumScaleFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' Written only while LabelExpressionTypeSpecified is True; otherwise the element is left
        ''' out even for a non-default enum value.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LabelExpressionType() As esriLabelExpressionType
            Get
                Return Me.labelExpressionTypeField
            End Get
            Set(ByVal value As esriLabelExpressionType)
                Me.labelExpressionTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' Flag for LabelExpressionType, set by the serializer on read when that element is
        ''' present.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property LabelExpressionTypeSpecified() As Boolean
            Get
                Return Me.labelExpressionTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.labelExpressionTypeFieldSpecified = value
            End Set
        End Property

        ''' <summary>
        ''' No parsing or checking is done here; the string is stored and written exactly as given.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property WhereClause() As String
            Get
                Return Me.whereClauseField
            End Get
            Set(ByVal value As String)
                Me.whereClauseField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Abstract root for label placement; the XmlInclude list names the three concrete subclasses
    ''' the serializer will accept or emit for a property of this type, and any new subclass must be
    ''' added here too or writing it fails.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonLabelPlacementDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LineLabelPlacementDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PointLabelPlacementDescription)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class LabelPlacementDescription

        ''' <summary>
        ''' Protected so only subclasses can construct it; on read the serializer cannot create this
        ''' type itself, so the XML must carry an xsi:type naming an included subclass.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Polygon placement: adds one Type element whose allowed values come from
    ''' esriServerPolygonLabelPlacementType.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class PolygonLabelPlacementDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.LabelPlacementDescription

        ''' <summary>
        ''' Has no Specified partner, so it is always written, holding the enum's default member
        ''' when never set.
        ''' </summary>
        Private typeField As esriServerPolygonLabelPlacementType

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Brackets escape the VB keyword Type; the XML element is still named Type.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property [Type]() As esriServerPolygonLabelPlacementType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As esriServerPolygonLabelPlacementType)
                Me.typeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Line placement, same shape as the polygon class but with esriServerLineLabelPlacementType
    ''' values.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class LineLabelPlacementDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.LabelPlacementDescription

        Private typeField As esriServerLineLabelPlacementType

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Always serialized, as there is no Specified flag; bracketed because Type is a VB
        ''' keyword.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property [Type]() As esriServerLineLabelPlacementType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As esriServerLineLabelPlacementType)
                Me.typeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Point placement, same shape as the polygon and line classes with
    ''' esriServerPointLabelPlacementType values.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class PointLabelPlacementDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.LabelPlacementDescription

        Private typeField As esriServerPointLabelPlacementType

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Always serialized; the escaped name maps to a Type element.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property [Type]() As esriServerPointLabelPlacementType
            Get
                Return Me.typeField
            End Get
            Set(ByVal value As esriServerPointLabelPlacementType)
                Me.typeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Abstract root for table and data source descriptions. The XmlInclude list names both direct
    ''' subclasses and the three DataSourceDescription subclasses, so a property declared with this
    ''' type can carry any of the six concrete or base classes through xsi:type.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(JoinTableSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MapTableSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(DataSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RasterDataSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(QueryTableDataSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TableDataSourceDescription)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class MapServerSourceDescription

        ''' <summary>
        ''' Protected constructor: only subclasses create instances, and deserialization needs an
        ''' xsi:type pointing at one of the included classes.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Describes a join of two sources by key columns. Because both sides are typed as
    ''' MapServerSourceDescription, either side can itself be another join, so joins nest to any
    ''' depth and serialization recurses through them.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class JoinTableSourceDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.MapServerSourceDescription

        ''' <summary>
        ''' Holds any included subclass, including another JoinTableSourceDescription; Nothing omits
        ''' the element.
        ''' </summary>
        Private leftSourceDescriptionField As MapServerSourceDescription

        Private rightSourceDescriptionField As MapServerSourceDescription

        ''' <summary>
        ''' Key column name for the left side; stored as given with no check that it matches the
        ''' right key or the left source.
        ''' </summary>
        Private leftTableKeyField As String

        Private rightTableKeyField As String

        ''' <summary>
        ''' Written only when joinTypeFieldSpecified is True; otherwise the join type is absent from
        ''' the XML.
        ''' </summary>
        Private joinTypeField As esriJoinType

        ''' <summary>
        ''' Set by the serializer on read when JoinType is present; set it yourself before writing a
        ''' chosen JoinType.
        ''' </summary>
        Private joinTypeFieldSpecified As Boolean

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The serializer writes xsi:type on this element with the runtime class of the stored
        ''' source.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LeftSourceDescription() As MapServerSourceDescription
            Get
                Return Me.leftSourceDescriptionField
            End Get
            Set(ByVal value As MapServerSourceDescription)
                Me.leftSourceDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property RightSourceDescription() As MapServerSourceDescription
            Get
                Return Me.rightSourceDescriptionField
            End Get
            Set(ByVal value As MapServerSourceDescription)
                Me.rightSourceDescriptionField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property LeftTableKey() As String
            Get
                Return Me.leftTableKeyField
            End Get
            Set(ByVal value As String)
                Me.leftTableKeyField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property RightTableKey() As String
            Get
                Return Me.rightTableKeyField
            End Get
            Set(ByVal value As String)
                Me.rightTableKeyField = value
            End Set
        End Property

        ''' <summary>
        ''' Setting JoinType alone leaves it out of the XML unless JoinTypeSpecified is also True.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property JoinType() As esriJoinType
            Get
                Return Me.joinTypeField
            End Get
            Set(ByVal value As esriJoinType)
                Me.joinTypeField = value
            End Set
        End Property

        ''' <summary>
        ''' Ignored as an element; used only as the switch for whether JoinType is written.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnoreAttribute()>
        Public Property JoinTypeSpecified() As Boolean
            Get
                Return Me.joinTypeFieldSpecified
            End Get
            Set(ByVal value As Boolean)
                Me.joinTypeFieldSpecified = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Identifies a source by an integer table ID plus a version name.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class MapTableSourceDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.MapServerSourceDescription

        ''' <summary>
        ''' No Specified flag, so the ID is always written; an unset instance writes 0.
        ''' </summary>
        Private mapTableIDField As Integer

        ''' <summary>
        ''' Separate from TableDataSourceDescription's version name even though both use the same
        ''' element name.
        ''' </summary>
        Private versionNameField As String

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property MapTableID() As Integer
            Get
                Return Me.mapTableIDField
            End Get
            Set(ByVal value As Integer)
                Me.mapTableIDField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property VersionName() As String
            Get
                Return Me.versionNameField
            End Get
            Set(ByVal value As String)
                Me.versionNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Concrete, so it can be written as itself with only a WorkspaceID, and it also serves as the
    ''' base of three more specific sources listed in its own XmlInclude, letting a property typed
    ''' as this class carry them.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RasterDataSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(QueryTableDataSourceDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TableDataSourceDescription)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class DataSourceDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.MapServerSourceDescription

        ''' <summary>
        ''' Inherited by raster, query table and table sources, so their XML carries WorkspaceID as
        ''' well as their own elements.
        ''' </summary>
        Private workspaceIDField As String

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property WorkspaceID() As String
            Get
                Return Me.workspaceIDField
            End Get
            Set(ByVal value As String)
                Me.workspaceIDField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Data source for a raster named by RasterName within the inherited workspace.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class RasterDataSourceDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.DataSourceDescription

        ''' <summary>
        ''' Nothing omits the element; no check ties the name to the workspace.
        ''' </summary>
        Private rasterNameField As String

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property RasterName() As String
            Get
                Return Me.rasterNameField
            End Get
            Set(ByVal value As String)
                Me.rasterNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Data source defined by a query string, with object ID fields, a geometry type and a spatial
    ''' reference, on top of the inherited workspace ID.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class QueryTableDataSourceDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.DataSourceDescription

        ''' <summary>
        ''' Stored and written as given; this class does not parse or run the query.
        ''' </summary>
        Private queryField As String

        ''' <summary>
        ''' A single string, not a list, so any separation of several field names is carried inside
        ''' the text.
        ''' </summary>
        Private oIDFieldsField As String

        ''' <summary>
        ''' No Specified partner, so a geometry type is always written, the enum default when never
        ''' set.
        ''' </summary>
        Private geometryTypeField As esriGeometryType

        ''' <summary>
        ''' Nothing leaves the element out; otherwise the referenced object is serialized as a
        ''' nested element.
        ''' </summary>
        Private spatialReferenceField As SpatialReference

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Query() As String
            Get
                Return Me.queryField
            End Get
            Set(ByVal value As String)
                Me.queryField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property OIDFields() As String
            Get
                Return Me.oIDFieldsField
            End Get
            Set(ByVal value As String)
                Me.oIDFieldsField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property GeometryType() As esriGeometryType
            Get
                Return Me.geometryTypeField
            End Get
            Set(ByVal value As esriGeometryType)
                Me.geometryTypeField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property SpatialReference() As SpatialReference
            Get
                Return Me.spatialReferenceField
            End Get
            Set(ByVal value As SpatialReference)
                Me.spatialReferenceField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Data source named by table and version, within the inherited workspace.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class TableDataSourceDescription
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.DataSourceDescription

        ''' <summary>
        ''' Stored as given; Nothing omits the element.
        ''' </summary>
        Private tableNameField As String

        Private versionNameField As String

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property TableName() As String
            Get
                Return Me.tableNameField
            End Get
            Set(ByVal value As String)
                Me.tableNameField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property VersionName() As String
            Get
                Return Me.versionNameField
            End Get
            Set(ByVal value As String)
                Me.versionNameField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Abstract root for table descriptions, whose XmlInclude list lets a property of this type
    ''' carry a StandaloneTableDescription or a LayerDescription via xsi:type.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(StandaloneTableDescription)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LayerDescription)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class MapTableDescription

        ''' <summary>
        ''' Protected: instances come only from the included subclasses.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Abstract middle layer between Element and the graphic element classes; its XmlInclude list
    ''' names the eight graphic subclasses so a property typed GraphicElement can hold any of them.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TextElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RectangleElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ParagraphTextElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MarkerElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipseElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CircleElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LineElement)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class GraphicElement
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.Element

        ''' <summary>
        ''' Protected constructor; reading needs an xsi:type naming one of the included graphic
        ''' subclasses.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Abstract root of all elements. Its XmlInclude list names GroupElement, GraphicElement and
    ''' each graphic subclass directly, so a property typed Element accepts any of them without
    ''' relying on GraphicElement's own list.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GroupElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(GraphicElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(TextElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(RectangleElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(ParagraphTextElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(MarkerElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipseElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(CircleElement)),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(LineElement)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class Element

        ''' <summary>
        ''' Protected: the serializer must be told the concrete subclass through xsi:type when
        ''' reading an Element-typed property.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Abstract border root whose only included subclass is SymbolBorder, so that is the only class
    ''' a Border-typed property can carry through serialization.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SymbolBorder)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class Border

        ''' <summary>
        ''' Protected constructor; an instance must be a SymbolBorder.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Border drawn with a line symbol, set off by horizontal and vertical gaps and with a corner
    ''' rounding value.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class SymbolBorder
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.Border

        ''' <summary>
        ''' Always written, as none of this class's value members has a Specified flag; an unset gap
        ''' writes 0.
        ''' </summary>
        Private horizontalGapField As Double

        ''' <summary>
        ''' Short, so a CornerRounding value in the XML outside the Int16 range makes
        ''' deserialization fail.
        ''' </summary>
        Private cornerRoundingField As Short

        Private verticalGapField As Double

        ''' <summary>
        ''' Typed as LineSymbol; the concrete symbol class stored here is what the serializer
        ''' writes.
        ''' </summary>
        Private symbolField As LineSymbol

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property HorizontalGap() As Double
            Get
                Return Me.horizontalGapField
            End Get
            Set(ByVal value As Double)
                Me.horizontalGapField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property CornerRounding() As Short
            Get
                Return Me.cornerRoundingField
            End Get
            Set(ByVal value As Short)
                Me.cornerRoundingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property VerticalGap() As Double
            Get
                Return Me.verticalGapField
            End Get
            Set(ByVal value As Double)
                Me.verticalGapField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Symbol() As LineSymbol
            Get
                Return Me.symbolField
            End Get
            Set(ByVal value As LineSymbol)
                Me.symbolField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Abstract background root whose only included subclass is SymbolBackground.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SymbolBackground)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class Background

        ''' <summary>
        ''' Protected: a Background-typed property can only carry a SymbolBackground.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Same gap and corner members as SymbolBorder, but filled with a FillSymbol instead of drawn
    ''' with a line symbol.
    ''' </summary>
    <System.SerializableAttribute(),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public Class SymbolBackground
        Inherits Global.VELVATEC.EVVALIN.NHDUtilities.UpdateFlows.NHDHigh_External.Background

        ''' <summary>
        ''' Always written, 0 when unset; there is no Specified flag for it.
        ''' </summary>
        Private horizontalGapField As Double

        ''' <summary>
        ''' Short, so a value outside the Int16 range in the XML fails to deserialize.
        ''' </summary>
        Private cornerRoundingField As Short

        Private verticalGapField As Double

        ''' <summary>
        ''' Nothing omits the element; otherwise the stored fill symbol is serialized with its
        ''' runtime class.
        ''' </summary>
        Private symbolField As FillSymbol

        Public Sub New()
            MyBase.New()
        End Sub

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property HorizontalGap() As Double
            Get
                Return Me.horizontalGapField
            End Get
            Set(ByVal value As Double)
                Me.horizontalGapField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property CornerRounding() As Short
            Get
                Return Me.cornerRoundingField
            End Get
            Set(ByVal value As Short)
                Me.cornerRoundingField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property VerticalGap() As Double
            Get
                Return Me.verticalGapField
            End Get
            Set(ByVal value As Double)
                Me.verticalGapField = value
            End Set
        End Property

        <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)>
        Public Property Symbol() As FillSymbol
            Get
                Return Me.symbolField
            End Get
            Set(ByVal value As FillSymbol)
                Me.symbolField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Abstract shadow root whose only included subclass is SymbolShadow.
    ''' </summary>
    <System.SerializableAttribute(),
     System.Xml.Serialization.XmlIncludeAttribute(GetType(SymbolShadow)),
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
     System.Diagnostics.DebuggerStepThroughAttribute(),
     System.ComponentModel.DesignerCategoryAttribute("code"),
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
    Public MustInherit Class Shadow

        ''' <summary>
        ''' Protected constructor: instances come from SymbolShadow only, and reading needs an
        ''' xsi:type naming it.
        ''' </summary>
        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace
