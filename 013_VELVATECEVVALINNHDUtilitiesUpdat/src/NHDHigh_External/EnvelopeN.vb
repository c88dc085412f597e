' Stores a bounding range as explicit coordinates for XML exchange. The X and Y minimum and
' maximum are always written. The Z and M bounds are optional and follow the serializer's
' Specified convention, and a spatial reference can be attached. Each optional bound has its own
' flag, so only one side of a Z or M range is written if the flags are set unevenly. Nothing
' enforces that a minimum is not greater than its maximum.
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
Public Class EnvelopeN
    Inherits Envelope

    ''' <summary>
    ''' XMin through YMax have no Specified flag, so they are written even when never assigned; an
    ''' untouched envelope comes out with all four bounds equal to 0.
    ''' </summary>
    Private xMinField As Double

    Private yMinField As Double

    Private xMaxField As Double

    Private yMaxField As Double

    Private zMinField As Double

    ''' <summary>
    ''' While this is False, ZMin is not written; on read, the serializer sets it True only when a
    ''' ZMin element is present.
    ''' </summary>
    Private zMinFieldSpecified As Boolean

    Private zMaxField As Double

    Private zMaxFieldSpecified As Boolean

    Private mMinField As Double

    Private mMinFieldSpecified As Boolean

    Private mMaxField As Double

    Private mMaxFieldSpecified As Boolean

    ''' <summary>
    ''' Holds whatever SpatialReference object is assigned; the getter returns that same instance,
    ''' so changes made through it affect this envelope.
    ''' </summary>
    Private spatialReferenceField As SpatialReference

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property XMin() As Double
        Get
            Return Me.xMinField
        End Get
        Set(value As Double)
            Me.xMinField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property YMin() As Double
        Get
            Return Me.yMinField
        End Get
        Set(value As Double)
            Me.yMinField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property XMax() As Double
        Get
            Return Me.xMaxField
        End Get
        Set(value As Double)
            Me.xMaxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property YMax() As Double
        Get
            Return Me.yMaxField
        End Get
        Set(value As Double)
            Me.yMaxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ZMin() As Double
        Get
            Return Me.zMinField
        End Get
        Set(value As Double)
            Me.zMinField = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set True together with ZMin, or the value is dropped on output. Example: ZMin = 10
    ''' and ZMax = 50 with ZMinSpecified True and ZMaxSpecified False writes only ZMin, and the
    ''' round-tripped object has ZMax 0.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ZMinSpecified() As Boolean
        Get
            Return Me.zMinFieldSpecified
        End Get
        Set(value As Boolean)
            Me.zMinFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ZMax() As Double
        Get
            Return Me.zMaxField
        End Get
        Set(value As Double)
            Me.zMaxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ZMaxSpecified() As Boolean
        Get
            Return Me.zMaxFieldSpecified
        End Get
        Set(value As Boolean)
            Me.zMaxFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property MMin() As Double
        Get
            Return Me.mMinField
        End Get
        Set(value As Double)
            Me.mMinField = value
        End Set
    End Property

    ''' <summary>
    ''' The M bounds pair up the same way: set MMinSpecified and MMaxSpecified along with the
    ''' values, or the matching elements are omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MMinSpecified() As Boolean
        Get
            Return Me.mMinFieldSpecified
        End Get
        Set(value As Boolean)
            Me.mMinFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property MMax() As Double
        Get
            Return Me.mMaxField
        End Get
        Set(value As Double)
            Me.mMaxField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MMaxSpecified() As Boolean
        Get
            Return Me.mMaxFieldSpecified
        End Get
        Set(value As Boolean)
            Me.mMaxFieldSpecified = value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing reference is left out of the XML, and XML without this element leaves it Nothing
    ''' after reading.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property SpatialReference() As SpatialReference
        Get
            Return Me.spatialReferenceField
        End Get
        Set(value As SpatialReference)
            Me.spatialReferenceField = value
        End Set
    End Property
End Class
End Namespace
