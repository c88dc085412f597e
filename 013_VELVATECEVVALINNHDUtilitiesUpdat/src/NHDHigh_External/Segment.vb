' Serves as the abstract base of the single-segment kinds and supplies the start and end points
' they all share. It registers the four concrete kinds through XmlInclude, so a Segment-typed
' array item can be written as any of them with xsi:type.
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
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(BezierCurve)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CircularArc)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipticArc)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Line))> _
Public MustInherit Class Segment
    Inherits Curve

    ''' <summary>
    ''' FromPoint and ToPoint are references with no check that they are set or that they differ. A
    ''' Nothing point omits its element, and a segment read from XML without it keeps Nothing.
    ''' </summary>
    Private fromPointField As Point

    Private toPointField As Point

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property FromPoint() As Point
        Get
            Return Me.fromPointField
        End Get
        Set(value As Point)
            Me.fromPointField = value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property ToPoint() As Point
        Get
            Return Me.toPointField
        End Get
        Set(value As Point)
            Me.toPointField = value
        End Set
    End Property
End Class
End Namespace
