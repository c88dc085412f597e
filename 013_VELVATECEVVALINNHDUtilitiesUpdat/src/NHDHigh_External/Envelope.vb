' Serves as the abstract base for EnvelopeB and EnvelopeN and registers both through XmlInclude.
' An Envelope-typed member, such as Extent on PolylineN, can therefore be written and read as
' either form, which the XML names with xsi:type.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EnvelopeB)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EnvelopeN))> _
Public MustInherit Class Envelope
    Inherits Geometry

End Class
End Namespace
