' Describes a path as two separate XML arrays, one of points and one of segments. Either may be
' set or left Nothing, and they may differ in length, because the class links neither to the
' other. Ring derives from Path and is registered through XmlInclude, so a Path-typed member may
' hold a Ring.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ring))> _
Public Class Path
    Inherits Curve

    Private pointArrayField() As Point

    Private segmentArrayField() As Segment

    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property PointArray() As Point()
        Get
            Return Me.pointArrayField
        End Get
        Set(value As Point())
            Me.pointArrayField = value
        End Set
    End Property

    ''' <summary>
    ''' Entries are typed as the abstract Segment, so each item element carries an xsi:type such as
    ''' Line or CircularArc. A Nothing array leaves the SegmentArray element out.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property SegmentArray() As Segment()
        Get
            Return Me.segmentArrayField
        End Get
        Set(value As Segment())
            Me.segmentArrayField = value
        End Set
    End Property
End Class
End Namespace
