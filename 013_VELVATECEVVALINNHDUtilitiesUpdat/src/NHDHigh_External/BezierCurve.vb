' Describes a curved segment made from a degree and a list of control points, added to the start
' and end points inherited from Segment. The serializer reads and writes both properties directly,
' and nothing here checks one against the other.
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
Public Class BezierCurve
    Inherits Segment


    Private degreeField As Integer

    Private controlPointArrayField() As Point

    ''' <summary>
    ''' Degree is an Integer with no Specified flag, so it is always written; 0 is emitted even when
    ''' the value was never set.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property Degree() As Integer
        Get
            Return Me.degreeField
        End Get
        Set(value As Integer)
            Me.degreeField = value
        End Set
    End Property

    ''' <summary>
    ''' The control points are written inside a ControlPointArray element, one Point element per
    ''' entry. Nothing ties the array length to Degree.
    ''' </summary>
    <System.Xml.Serialization.XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     System.Xml.Serialization.XmlArrayItemAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
    Public Property ControlPointArray() As Point()
        Get
            Return Me.controlPointArrayField
        End Get
        Set(value As Point())
            Me.controlPointArrayField = value
        End Set
    End Property
End Class
End Namespace
