' Holds an elliptic arc segment for XML exchange: a center point, a rotation, a minor-to-major
' ratio and three Boolean flags, layered on the end points from Segment. No member has a Specified
' companion, so every value element is written each time, including Doubles left at 0. No member
' is derived from or checked against another.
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
Public Class EllipticArc
    Inherits Segment


    Private ellipseStdField As Boolean

    ''' <summary>
    ''' CenterPoint is a reference. When it is Nothing, the CenterPoint element is left out, and
    ''' reading XML without that element leaves the property Nothing.
    ''' </summary>
    Private centerPointField As Point

    Private rotationField As Double

    ''' <summary>
    ''' No range is enforced here; any ratio assigned, including 0 or a value above 1, is written as
    ''' it is.
    ''' </summary>
    Private minorMajorRatioField As Double

    Private isCounterClockwiseField As Boolean

    Private isMinorField As Boolean

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property EllipseStd() As Boolean
        Get
            Return Me.ellipseStdField
        End Get
        Set(value As Boolean)
            Me.ellipseStdField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property CenterPoint() As Point
        Get
            Return Me.centerPointField
        End Get
        Set(value As Point)
            Me.centerPointField = value
        End Set
    End Property

    ''' <summary>
    ''' Rotation is stored exactly as assigned; this class does no unit conversion or normalization.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Rotation() As Double
        Get
            Return Me.rotationField
        End Get
        Set(value As Double)
            Me.rotationField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property MinorMajorRatio() As Double
        Get
            Return Me.minorMajorRatioField
        End Get
        Set(value As Double)
            Me.minorMajorRatioField = Value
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
End Class
End Namespace
