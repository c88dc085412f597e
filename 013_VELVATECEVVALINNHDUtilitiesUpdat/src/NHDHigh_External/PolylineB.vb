' Carries a polyline as one opaque byte array. DataType base64Binary makes the serializer write it
' as Base64 text and decode it on read. Because the getter returns the stored array itself,
' changing its bytes changes this object.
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
Public Class PolylineB
    Inherits Polyline


    Private bytesField() As Byte

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, DataType:="base64Binary")> _
    Public Property Bytes() As Byte()
        Get
            Return Me.bytesField
        End Get
        Set(value As Byte())
            Me.bytesField = value
        End Set
    End Property
End Class
End Namespace
