' Serves as the abstract base of the two polyline forms and registers PolylineB and PolylineN
' through XmlInclude. A Polyline-typed member is written with an xsi:type naming the concrete form
' it holds.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineB)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineN))> _
Public MustInherit Class Polyline
    Inherits Polycurve

End Class
End Namespace
