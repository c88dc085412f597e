' Extends SpatialFilter with time members for XML exchange: a TimeValue, an output TimeReference
' and a TimeRelation value. ImageQueryFilter is registered through XmlInclude, so a
' TimeQueryFilter-typed member may hold one and is written with xsi:type.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(ImageQueryFilter))> _
Public Class TimeQueryFilter
    Inherits SpatialFilter

    Private timeValueField As TimeValue

    Private outputTimeReferenceField As TimeReference

    Private timeRelationField As esriTimeRelation

    ''' <summary>
    ''' TimeValue has TimeExtent and TimeInstant registered on it, so a subclass instance assigned
    ''' here is written with an xsi:type naming it.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TimeValue() As TimeValue
        Get
            Return Me.timeValueField
        End Get
        Set(value As TimeValue)
            Me.timeValueField = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property OutputTimeReference() As TimeReference
        Get
            Return Me.outputTimeReferenceField
        End Get
        Set(value As TimeReference)
            Me.outputTimeReferenceField = Value
        End Set
    End Property

    ''' <summary>
    ''' An enumeration with no Specified flag, so it is always written, even when never assigned.
    ''' </summary>
    <System.Xml.Serialization.XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
    Public Property TimeRelation() As esriTimeRelation
        Get
            Return Me.timeRelationField
        End Get
        Set(value As esriTimeRelation)
            Me.timeRelationField = Value
        End Set
    End Property
End Class
End Namespace
