' Stores a polygon in explicit form for XML exchange: presence flags for ID, Z and M, an extent,
' an array of rings and a spatial reference. Every member is a plain field. The class never
' derives Extent from the rings, never checks ring closure or orientation, and never keeps the
' flags in step with the ring points.
Option Strict On
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel


Namespace NHDHigh_External
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8")> _
Public Class PolygonN
    Inherits Polygon

    ''' <summary>
    ''' HasID, HasZ and HasM have no Specified flags, so all three are written, False included.
    ''' </summary>
    Private hasIDField As Boolean

    Private hasZField As Boolean

    Private hasMField As Boolean

    ''' <summary>
    ''' Declared as the abstract Envelope, so it holds an EnvelopeB or an EnvelopeN, and the XML
    ''' names the chosen form with xsi:type; Nothing omits the Extent element.
    ''' </summary>
    Private extentField As Envelope

    Private ringArrayField() As Ring

    Private spatialReferenceField As SpatialReference

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property HasID() As Boolean
        Get
            Return Me.hasIDField
        End Get
        Set(value As Boolean)
            Me.hasIDField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property HasZ() As Boolean
        Get
            Return Me.hasZField
        End Get
        Set(value As Boolean)
            Me.hasZField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property HasM() As Boolean
        Get
            Return Me.hasMField
        End Get
        Set(value As Boolean)
            Me.hasMField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Extent() As Envelope
        Get
            Return Me.extentField
        End Get
        Set(value As Envelope)
            Me.extentField = Value
        End Set
    End Property

    ''' <summary>
    ''' Rings are written as Ring elements inside RingArray, in array order. A Nothing entry is not
    ''' emitted as a nil element and is lost on a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property RingArray() As Ring()
        Get
            Return Me.ringArrayField
        End Get
        Set(value As Ring())
            Me.ringArrayField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property SpatialReference() As SpatialReference
        Get
            Return Me.spatialReferenceField
        End Get
        Set(value As SpatialReference)
            Me.spatialReferenceField = Value
        End Set
    End Property
End Class
End Namespace
