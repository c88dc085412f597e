' Holds an arc segment's parameters for XML exchange: a center point, optional start and end
' angles and three Boolean flags, added to the end points from Segment. Both angles use the
' serializer's Specified convention. Each angle element is written only when its companion flag is
' True, and the flag is set True when that element is read back. The other flags have no companion
' and are always written. Nothing checks that the angles, the center and the end points agree.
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
Public Class CircularArc
    Inherits Segment

    Private centerPointField As Point

    Private fromAngleField As Double

    ''' <summary>
    ''' Paired with fromAngleField; while it is False, the FromAngle element is left out of the XML
    ''' even if the angle holds a value.
    ''' </summary>
    Private fromAngleFieldSpecified As Boolean

    Private toAngleField As Double

    Private toAngleFieldSpecified As Boolean

    Private isCounterClockwiseField As Boolean

    Private isMinorField As Boolean

    Private isLineField As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property CenterPoint() As Point
        Get
            Return Me.centerPointField
        End Get
        Set(value As Point)
            Me.centerPointField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property FromAngle() As Double
        Get
            Return Me.fromAngleField
        End Get
        Set(value As Double)
            Me.fromAngleField = Value
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore keeps this flag out of the XML; the serializer reads it to decide whether to write
    ''' FromAngle. For example, FromAngle = 1.5 with FromAngleSpecified False produces no FromAngle
    ''' element, so reading that XML back gives 0 with the flag still False.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property FromAngleSpecified() As Boolean
        Get
            Return Me.fromAngleFieldSpecified
        End Get
        Set(value As Boolean)
            Me.fromAngleFieldSpecified = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ToAngle() As Double
        Get
            Return Me.toAngleField
        End Get
        Set(value As Double)
            Me.toAngleField = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same rule as FromAngleSpecified: set it True along with ToAngle, or the end
    ''' angle is dropped on output.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property ToAngleSpecified() As Boolean
        Get
            Return Me.toAngleFieldSpecified
        End Get
        Set(value As Boolean)
            Me.toAngleFieldSpecified = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property IsCounterClockwise() As Boolean
        Get
            Return Me.isCounterClockwiseField
        End Get
        Set(value As Boolean)
            Me.isCounterClockwiseField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property IsMinor() As Boolean
        Get
            Return Me.isMinorField
        End Get
        Set(value As Boolean)
            Me.isMinorField = Value
        End Set
    End Property

    ''' <summary>
    ''' IsLine has no Specified flag, so False is written explicitly rather than omitted.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property IsLine() As Boolean
        Get
            Return Me.isLineField
        End Get
        Set(value As Boolean)
            Me.isLineField = Value
        End Set
    End Property
End Class
End Namespace
