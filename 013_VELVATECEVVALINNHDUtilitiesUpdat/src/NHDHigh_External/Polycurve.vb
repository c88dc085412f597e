' Serves as the abstract base shared by the polyline and polygon families and registers all six of
' their classes through XmlInclude. A Polycurve-typed member can therefore hold any concrete
' PolylineB, PolylineN, PolygonB or PolygonN, identified in the XML by xsi:type.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Polyline)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineB)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineN)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Polygon)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonB)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonN))> _
Public MustInherit Class Polycurve
    Inherits Curve

End Class
End Namespace
