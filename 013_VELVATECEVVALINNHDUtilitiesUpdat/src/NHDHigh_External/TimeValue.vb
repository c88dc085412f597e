' Serves as the base of the time values and holds the time reference they share. It is not
' MustInherit, so a plain TimeValue can be created as well. XmlInclude registers TimeExtent and
' TimeInstant, so a TimeValue-typed member holding either one is written with xsi:type.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(TimeExtent)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(TimeInstant))> _
Public Class TimeValue


    Private timeReferenceField As TimeReference

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TimeReference() As TimeReference
        Get
            Return Me.timeReferenceField
        End Get
        Set(value As TimeReference)
            Me.timeReferenceField = Value
        End Set
    End Property
End Class
End Namespace
