' Stores a polyline in explicit form for XML exchange: ID, Z and M presence flags, an extent, an
' array of paths and a spatial reference. The members are independent fields with no logic between
' them. Extent is not recomputed when PathArray changes, and the flags are not checked against the
' path points, so whoever fills the object sets each one.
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
Public Class PolylineN
    Inherits Polyline

    Private hasIDField As Boolean

    Private hasZField As Boolean

    Private hasMField As Boolean

    ''' <summary>
    ''' Because its type is the abstract Envelope, Extent must hold an EnvelopeB or an EnvelopeN,
    ''' recorded in the XML through xsi:type.
    ''' </summary>
    Private extentField As Envelope

    ''' <summary>
    ''' Items are declared as Path, which is not abstract, so a plain Path is written without
    ''' xsi:type while a Ring placed here is tagged with one. Nothing entries are skipped on output.
    ''' </summary>
    Private pathArrayField() As Path

    Private spatialReferenceField As SpatialReference

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property HasID() As Boolean
        Get
            Return Me.hasIDField
        End Get
        Set(value As Boolean)
            Me.hasIDField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property HasZ() As Boolean
        Get
            Return Me.hasZField
        End Get
        Set(value As Boolean)
            Me.hasZField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property HasM() As Boolean
        Get
            Return Me.hasMField
        End Get
        Set(value As Boolean)
            Me.hasMField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Extent() As Envelope
        Get
            Return Me.extentField
        End Get
        Set(value As Envelope)
            Me.extentField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property PathArray() As Path()
        Get
            Return Me.pathArrayField
        End Get
        Set(value As Path())
            Me.pathArrayField = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the assigned SpatialReference itself, so edits made through it reach this
    ''' polyline; Nothing leaves the element out.
    ''' </summary>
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
