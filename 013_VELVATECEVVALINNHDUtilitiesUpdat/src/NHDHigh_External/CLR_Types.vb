' Data classes that XmlSerializer converts to and from XML in one fixed schema namespace: a query
' filter with its spatial subtype, spatial references, a geometry hierarchy, filter definitions
' and attachment records. None of them holds logic, since each property only stores and returns
' its backing field, so every rule lives in the serialization attributes. Abstract bases with
' XmlInclude lists let a member declared as a base type hold a concrete subtype, which the
' serializer marks with xsi:type. Optional value-typed members pair with an ignored ...Specified
' flag that decides whether the element is written, and a derived class writes its base class
' elements before its own.
Imports System.Xml.Serialization
Imports System.ComponentModel

Namespace NHDHigh_External
''' <summary>
''' XmlInclude registers the listed subtypes, so the serializer accepts them where a QueryFilter is
''' declared and writes them with an xsi:type naming the subtype. Passing an unregistered subclass
''' where QueryFilter is declared makes serialization throw InvalidOperationException. The other
''' attributes make the class usable by the runtime formatter, have the debugger step over its
''' trivial accessors, and make the IDE open it in code view.
''' </summary>
<Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(SpatialFilter)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(TimeQueryFilter)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageQueryFilter)),
 System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
Global.System.SerializableAttribute(),
Global.System.Diagnostics.DebuggerStepThroughAttribute(),
Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class QueryFilter

    ''' <summary>
    ''' Private fields are never serialized, because the serializer reads and writes only the public
    ''' properties that wrap them.
    ''' </summary>
    Private subFieldsField As String

    ''' <summary>
    ''' The clause is stored and sent verbatim with no parsing or checking here, and the serializer
    ''' only escapes XML special characters such as &lt; and &amp;.
    ''' </summary>
    Private whereClauseField As String

    Private spatialReferenceFieldNameField As String

    ''' <summary>
    ''' Resolution has no matching Specified flag, so it is always written, and a filter that never
    ''' set it sends 0.
    ''' </summary>
    Private resolutionField As Double

    ''' <summary>
    ''' OutputSpatialReference is declared as the abstract SpatialReference, so any value here is a
    ''' concrete subtype written with xsi:type. Incoming XML whose element lacks xsi:type cannot be
    ''' read, because the base class cannot be instantiated.
    ''' </summary>
    Private outputSpatialReferenceField As SpatialReference

    Private fIDSetField As FIDSet

    Private postfixClauseField As String

    ''' <summary>
    ''' Nothing here makes the serializer leave out the whole FilterDefs wrapper. On reading, a new
    ''' array is built holding exactly the items found.
    ''' </summary>
    Private filterDefsField() As FilterDef

    Private prefixClauseField As String

    ''' <summary>
    ''' Unqualified form writes this child element without a namespace prefix, even though the type
    ''' itself belongs to the schema namespace. A Nothing string omits the element because it is not
    ''' declared nullable. Both rules hold for every string property in these classes.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property SubFields() As String
        Get
            Return Me.subFieldsField
        End Get
        Set
            Me.subFieldsField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property WhereClause() As String
        Get
            Return Me.whereClauseField
        End Get
        Set
            Me.whereClauseField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property SpatialReferenceFieldName() As String
        Get
            Return Me.spatialReferenceFieldNameField
        End Get
        Set
            Me.spatialReferenceFieldNameField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Resolution() As Double
        Get
            Return Me.resolutionField
        End Get
        Set
            Me.resolutionField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property OutputSpatialReference() As SpatialReference
        Get
            Return Me.outputSpatialReferenceField
        End Get
        Set
            Me.outputSpatialReferenceField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property FIDSet() As FIDSet
        Get
            Return Me.fIDSetField
        End Get
        Set
            Me.fIDSetField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property PostfixClause() As String
        Get
            Return Me.postfixClauseField
        End Get
        Set
            Me.postfixClauseField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlArray writes one FilterDefs wrapper with one child per item, and each child carries
    ''' xsi:type naming its concrete class, such as XMLFilterDef. IsNullable False means a Nothing
    ''' entry produces no child. A three-slot array with one Nothing therefore serializes as two
    ''' children and reads back as a two-item array.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlArrayAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified),
     Global.System.Xml.Serialization.XmlArrayItemAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)>
    Public Property FilterDefs() As FilterDef()
        Get
            Return Me.filterDefsField
        End Get
        Set
            Me.filterDefsField = value
        End Set
    End Property

    ''' <summary>
    ''' Elements follow property declaration order, so PrefixClause is written last, after
    ''' FilterDefs. Moving a property moves its element in the output.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property PrefixClause() As String
        Get
            Return Me.prefixClauseField
        End Get
        Set
            Me.prefixClauseField = value
        End Set
    End Property
End Class

''' <summary>
''' The three coordinate-system subtypes listed here are what the serializer can place in
''' SpatialReference-typed members such as QueryFilter.OutputSpatialReference and
''' PointN.SpatialReference. The class is abstract, so every instance is one of its subtypes.
''' </summary>
<Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(UnknownCoordinateSystem)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(GeographicCoordinateSystem)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ProjectedCoordinateSystem)),
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public MustInherit Class SpatialReference

    ''' <summary>
    ''' WKT is a reference type, so unlike the numeric members it needs no Specified flag, and
    ''' Nothing alone keeps it out of the XML.
    ''' </summary>
    Private wKTField As String

    Private xOriginField As Double

    ''' <summary>
    ''' Each numeric member comes as a value and flag pair. The serializer writes XOrigin only when
    ''' XOriginSpecified is True, and when reading it sets the flag True if the element was present.
    ''' Setting XOrigin to 400000 while leaving the flag False sends nothing, so a caller must set
    ''' both.
    ''' </summary>
    Private xOriginFieldSpecified As Boolean

    Private yOriginField As Double

    Private yOriginFieldSpecified As Boolean

    ''' <summary>
    ''' Doubles default to 0, so the flag is the only way to tell a real zero scale from an absent
    ''' one. Code reading a deserialized reference should check XYScaleSpecified before trusting
    ''' XYScale.
    ''' </summary>
    Private xYScaleField As Double

    Private xYScaleFieldSpecified As Boolean

    Private zOriginField As Double

    Private zOriginFieldSpecified As Boolean

    Private zScaleField As Double

    Private zScaleFieldSpecified As Boolean

    Private mOriginField As Double

    Private mOriginFieldSpecified As Boolean

    Private mScaleField As Double

    Private mScaleFieldSpecified As Boolean

    Private xYToleranceField As Double

    Private xYToleranceFieldSpecified As Boolean

    Private zToleranceField As Double

    Private zToleranceFieldSpecified As Boolean

    Private mToleranceField As Double

    Private mToleranceFieldSpecified As Boolean

    ''' <summary>
    ''' The flag pattern applies to Boolean as well. HighPrecision False with HighPrecisionSpecified
    ''' True writes an explicit false element, while a False flag writes nothing at all.
    ''' </summary>
    Private highPrecisionField As Boolean

    Private highPrecisionFieldSpecified As Boolean

    Private leftLongitudeField As Double

    Private leftLongitudeFieldSpecified As Boolean

    ''' <summary>
    ''' The WKID, LatestWKID, VCSWKID and LatestVCSWKID pairs follow the same rule with Integer
    ''' values, so an identifier of 0 is sent only when its flag is set.
    ''' </summary>
    Private wKIDField As Integer

    Private wKIDFieldSpecified As Boolean

    Private latestWKIDField As Integer

    Private latestWKIDFieldSpecified As Boolean

    Private vCSWKIDField As Integer

    Private vCSWKIDFieldSpecified As Boolean

    Private latestVCSWKIDField As Integer

    Private latestVCSWKIDFieldSpecified As Boolean

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property WKT() As String
        Get
            Return Me.wKTField
        End Get
        Set
            Me.wKTField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property XOrigin() As Double
        Get
            Return Me.xOriginField
        End Get
        Set
            Me.xOriginField = value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps the flag itself out of the XML. The serializer still pairs it with XOrigin
    ''' purely by name, so renaming either property breaks the pairing without any error.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property XOriginSpecified() As Boolean
        Get
            Return Me.xOriginFieldSpecified
        End Get
        Set
            Me.xOriginFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property YOrigin() As Double
        Get
            Return Me.yOriginField
        End Get
        Set
            Me.yOriginField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property YOriginSpecified() As Boolean
        Get
            Return Me.yOriginFieldSpecified
        End Get
        Set
            Me.yOriginFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property XYScale() As Double
        Get
            Return Me.xYScaleField
        End Get
        Set
            Me.xYScaleField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property XYScaleSpecified() As Boolean
        Get
            Return Me.xYScaleFieldSpecified
        End Get
        Set
            Me.xYScaleFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ZOrigin() As Double
        Get
            Return Me.zOriginField
        End Get
        Set
            Me.zOriginField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ZOriginSpecified() As Boolean
        Get
            Return Me.zOriginFieldSpecified
        End Get
        Set
            Me.zOriginFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ZScale() As Double
        Get
            Return Me.zScaleField
        End Get
        Set
            Me.zScaleField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ZScaleSpecified() As Boolean
        Get
            Return Me.zScaleFieldSpecified
        End Get
        Set
            Me.zScaleFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property MOrigin() As Double
        Get
            Return Me.mOriginField
        End Get
        Set
            Me.mOriginField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property MOriginSpecified() As Boolean
        Get
            Return Me.mOriginFieldSpecified
        End Get
        Set
            Me.mOriginFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property MScale() As Double
        Get
            Return Me.mScaleField
        End Get
        Set
            Me.mScaleField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property MScaleSpecified() As Boolean
        Get
            Return Me.mScaleFieldSpecified
        End Get
        Set
            Me.mScaleFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property XYTolerance() As Double
        Get
            Return Me.xYToleranceField
        End Get
        Set
            Me.xYToleranceField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property XYToleranceSpecified() As Boolean
        Get
            Return Me.xYToleranceFieldSpecified
        End Get
        Set
            Me.xYToleranceFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ZTolerance() As Double
        Get
            Return Me.zToleranceField
        End Get
        Set
            Me.zToleranceField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ZToleranceSpecified() As Boolean
        Get
            Return Me.zToleranceFieldSpecified
        End Get
        Set
            Me.zToleranceFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property MTolerance() As Double
        Get
            Return Me.mToleranceField
        End Get
        Set
            Me.mToleranceField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property MToleranceSpecified() As Boolean
        Get
            Return Me.mToleranceFieldSpecified
        End Get
        Set
            Me.mToleranceFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property HighPrecision() As Boolean
        Get
            Return Me.highPrecisionField
        End Get
        Set
            Me.highPrecisionField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property HighPrecisionSpecified() As Boolean
        Get
            Return Me.highPrecisionFieldSpecified
        End Get
        Set
            Me.highPrecisionFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property LeftLongitude() As Double
        Get
            Return Me.leftLongitudeField
        End Get
        Set
            Me.leftLongitudeField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property LeftLongitudeSpecified() As Boolean
        Get
            Return Me.leftLongitudeFieldSpecified
        End Get
        Set
            Me.leftLongitudeFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property WKID() As Integer
        Get
            Return Me.wKIDField
        End Get
        Set
            Me.wKIDField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property WKIDSpecified() As Boolean
        Get
            Return Me.wKIDFieldSpecified
        End Get
        Set
            Me.wKIDFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property LatestWKID() As Integer
        Get
            Return Me.latestWKIDField
        End Get
        Set
            Me.latestWKIDField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property LatestWKIDSpecified() As Boolean
        Get
            Return Me.latestWKIDFieldSpecified
        End Get
        Set
            Me.latestWKIDFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property VCSWKID() As Integer
        Get
            Return Me.vCSWKIDField
        End Get
        Set
            Me.vCSWKIDField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property VCSWKIDSpecified() As Boolean
        Get
            Return Me.vCSWKIDFieldSpecified
        End Get
        Set
            Me.vCSWKIDFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property LatestVCSWKID() As Integer
        Get
            Return Me.latestVCSWKIDField
        End Get
        Set
            Me.latestVCSWKIDField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property LatestVCSWKIDSpecified() As Boolean
        Get
            Return Me.latestVCSWKIDFieldSpecified
        End Get
        Set
            Me.latestVCSWKIDFieldSpecified = value
        End Set
    End Property
End Class

''' <summary>
''' This abstract class has no members and serves as the declared item type of
''' QueryFilter.FilterDefs. The XmlInclude above it lets XMLFilterDef items stand in, and items must
''' arrive with an xsi:type, since the base class cannot be created.
''' </summary>
<Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(XMLFilterDef))>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public MustInherit Class FilterDef
End Class

''' <summary>
''' XMLFilterDef is the concrete filter definition, pairing a field name with an expression string.
''' Both are stored verbatim and left out of the XML when Nothing.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class XMLFilterDef
    Inherits FilterDef

    Private fieldNameField As String

    Private expressionField As String

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property FieldName() As String
        Get
            Return Me.fieldNameField
        End Get
        Set
            Me.fieldNameField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Expression() As String
        Get
            Return Me.expressionField
        End Get
        Set
            Me.expressionField = value
        End Set
    End Property
End Class


''' <summary>
''' SpatialFilter extends QueryFilter, so its XML carries every QueryFilter element first, then
''' SearchOrder through FilterOwnsGeometry. The XmlInclude list repeats two subtypes also registered
''' on QueryFilter, so a member declared as SpatialFilter can hold them as well.
''' </summary>
<Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(TimeQueryFilter)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageQueryFilter)),
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class SpatialFilter
    Inherits QueryFilter

    ''' <summary>
    ''' SearchOrder and SpatialRel are enum-typed with no Specified flags, so they are always
    ''' written as enum member names. A freshly created filter therefore sends whatever its zero
    ''' value is.
    ''' </summary>
    Private searchOrderField As esriSearchOrder

    Private spatialRelField As esriSpatialRelEnum

    Private spatialRelDescriptionField As String

    ''' <summary>
    ''' FilterGeometry is declared as Geometry, so any subtype registered on Geometry can be
    ''' assigned here and is written with xsi:type. A plain Geometry instance serializes as an empty
    ''' element.
    ''' </summary>
    Private filterGeometryField As Geometry

    Private geometryFieldNameField As String

    ''' <summary>
    ''' FilterOwnsGeometry is always written, even when False, because no Specified flag accompanies
    ''' it.
    ''' </summary>
    Private filterOwnsGeometryField As Boolean

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property SearchOrder() As esriSearchOrder
        Get
            Return Me.searchOrderField
        End Get
        Set
            Me.searchOrderField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property SpatialRel() As esriSpatialRelEnum
        Get
            Return Me.spatialRelField
        End Get
        Set
            Me.spatialRelField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property SpatialRelDescription() As String
        Get
            Return Me.spatialRelDescriptionField
        End Get
        Set
            Me.spatialRelDescriptionField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property FilterGeometry() As Geometry
        Get
            Return Me.filterGeometryField
        End Get
        Set
            Me.filterGeometryField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property GeometryFieldName() As String
        Get
            Return Me.geometryFieldNameField
        End Get
        Set
            Me.geometryFieldNameField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property FilterOwnsGeometry() As Boolean
        Get
            Return Me.filterOwnsGeometryField
        End Get
        Set
            Me.filterOwnsGeometryField = value
        End Set
    End Property
End Class


''' <summary>
''' Geometry is not abstract and has no members of its own. It is the common declared type for
''' geometry-valued members, and this XmlInclude list is what lets the serializer map each listed
''' subtype there. A new geometry subclass must be added to this list before it can be assigned to
''' SpatialFilter.FilterGeometry.
''' </summary>
<Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(TriangleStrip)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(TriangleFan)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Triangles)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultiPatch)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultiPatchN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultiPatchB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Multipoint)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultipointN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultipointB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Envelope)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(EnvelopeB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(EnvelopeN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Point)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PointB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PointN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Curve)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Path)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Ring)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Polycurve)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Polyline)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Polygon)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Segment)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(BezierCurve)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(CircularArc)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipticArc)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(Line)),
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class Geometry
End Class


''' <summary>
''' A point is sent either as PointB, holding raw bytes, or as PointN, holding coordinates. Because
''' Point is abstract, incoming point XML must name one of these two subtypes.
''' </summary>
<Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PointB)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(PointN)),
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public MustInherit Class Point
    Inherits Geometry
End Class

<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class PointB
    Inherits Point

    Private bytesField As Byte()

    ''' <summary>
    ''' DataType base64Binary makes the serializer write the array as base64 text and decode it back
    ''' when reading. Nothing omits the element, and the bytes are otherwise kept exactly as given.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")>
    Public Property Bytes() As Byte()
        Get
            Return bytesField
        End Get
        Set
            bytesField = value
        End Set
    End Property
End Class


<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class PointN
    Inherits Point

    ''' <summary>
    ''' X and Y have no Specified flags and are always written, so a point created without
    ''' coordinates goes out as 0, 0. M, Z and ID are optional and written only when their flags are
    ''' set.
    ''' </summary>
    Private xField As Double

    Private yField As Double

    Private mField As Double

    Private mFieldSpecified As Boolean

    Private zField As Double

    ''' <summary>
    ''' For example, Z = 12.5 with ZSpecified False serializes a point without a Z element, and
    ''' setting ZSpecified True adds it.
    ''' </summary>
    Private zFieldSpecified As Boolean

    Private idField As Integer

    Private idFieldSpecified As Boolean

    ''' <summary>
    ''' A point can carry its own nested spatial reference, which is again a concrete
    ''' SpatialReference subtype written with xsi:type. Nothing leaves it out.
    ''' </summary>
    Private spatialReferenceField As SpatialReference

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property X() As Double
        Get
            Return Me.xField
        End Get
        Set
            Me.xField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Y() As Double
        Get
            Return Me.yField
        End Get
        Set
            Me.yField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property M() As Double
        Get
            Return Me.mField
        End Get
        Set
            Me.mField = value
        End Set
    End Property

    ''' <summary>
    ''' As with the SpatialReference flags, XmlIgnore hides this flag while the serializer still
    ''' reads and writes it through its name. After deserialization it is True exactly when an M
    ''' element was present.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property MSpecified() As Boolean
        Get
            Return Me.mFieldSpecified
        End Get
        Set
            Me.mFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Z() As Double
        Get
            Return Me.zField
        End Get
        Set
            Me.zField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property ZSpecified() As Boolean
        Get
            Return Me.zFieldSpecified
        End Get
        Set
            Me.zFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ID() As Integer
        Get
            Return Me.idField
        End Get
        Set
            Me.idField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlIgnoreAttribute()>
    Public Property IDSpecified() As Boolean
        Get
            Return Me.idFieldSpecified
        End Get
        Set
            Me.idFieldSpecified = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property SpatialReference() As SpatialReference
        Get
            Return Me.spatialReferenceField
        End Get
        Set
            Me.spatialReferenceField = value
        End Set
    End Property
End Class


''' <summary>
''' This record describes one attachment, and all five members are written on every serialization
''' because none is optional. Integers default to 0, so an unset AttachmentID, ParentID or Size
''' looks the same in the XML as a real 0.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public Class AttachmentInfo

    Private attachmentIDField As Integer

    Private parentIDField As Integer

    Private nameField As String

    Private contentTypeField As String

    Private sizeField As Integer

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property AttachmentID() As Integer
        Get
            Return Me.attachmentIDField
        End Get
        Set
            Me.attachmentIDField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ParentID() As Integer
        Get
            Return Me.parentIDField
        End Get
        Set
            Me.parentIDField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Name() As String
        Get
            Return Me.nameField
        End Get
        Set
            Me.nameField = value
        End Set
    End Property

    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property ContentType() As String
        Get
            Return Me.contentTypeField
        End Get
        Set
            Me.contentTypeField = value
        End Set
    End Property

    ''' <summary>
    ''' Size is an Integer, so a value above Integer.MaxValue cannot be held. Reading XML with a
    ''' larger number in this element throws.
    ''' </summary>
    <Global.System.Xml.Serialization.XmlElementAttribute(Form:=Global.System.Xml.Schema.XmlSchemaForm.Unqualified)>
    Public Property Size() As Integer
        Get
            Return Me.sizeField
        End Get
        Set
            Me.sizeField = value
        End Set
    End Property
End Class


''' <summary>
''' MultiPatch is an abstract geometry with two registered concrete forms, MultiPatchN and
''' MultiPatchB, paired the same way as Point's two forms. It is also listed on Geometry, so a
''' multipatch can be assigned wherever a Geometry is declared.
''' </summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"),
 Global.System.SerializableAttribute(),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultiPatchN)),
 Global.System.Xml.Serialization.XmlIncludeAttribute(GetType(MultiPatchB)),
 Global.System.Diagnostics.DebuggerStepThroughAttribute(),
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),
 Global.System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")>
Public MustInherit Class MultiPatch
    Inherits Geometry
End Class

End Namespace
