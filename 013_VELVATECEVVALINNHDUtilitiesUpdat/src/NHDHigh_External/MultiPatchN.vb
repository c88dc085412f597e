' Stores a surface geometry in explicit form for XML exchange: three presence flags, an extent and
' an array of surface patches. The flags, the extent and the patches are independent fields.
' Nothing keeps HasZ in line with the patches or recomputes Extent when the patches change, so
' whoever builds the object must set them to match.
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
Public Class MultiPatchN
    Inherits MultiPatch

    Private hasIDField As Boolean

    Private hasZField As Boolean

    Private hasMField As Boolean

    ''' <summary>
    ''' Typed as the abstract Envelope, so the XML carries an xsi:type naming EnvelopeB or EnvelopeN
    ''' to show which form is stored.
    ''' </summary>
    Private extentField As Envelope

    Private surfacePatchArrayField() As Geometry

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

    ''' <summary>
    ''' Each entry is written as a SurfacePatch element inside SurfacePatchArray, tagged with
    ''' xsi:type for its concrete class. Nothing entries are not written as nil elements, so they do
    ''' not survive a round trip.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute("SurfacePatch", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property SurfacePatchArray() As Geometry()
        Get
            Return Me.surfacePatchArrayField
        End Get
        Set(value As Geometry())
            Me.surfacePatchArrayField = value
        End Set
    End Property
End Class
End Namespace
