' Acts as the abstract base of the curve family in this namespace and registers every descendant
' with XmlSerializer. The XmlInclude list lets a Curve-typed member hold any listed subclass. The
' instance is then written with an xsi:type naming its concrete class. A new subclass left off
' this list fails to serialize through a Curve-typed member.
Option Strict On
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel


Namespace NHDHigh_External
''' <summary>
''' Because the class is MustInherit, XML for a Curve must carry an xsi:type naming a concrete class
''' such as Path or Line; without it, deserialization cannot create the object.
''' </summary>
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
 System.SerializableAttribute(), _
 System.Diagnostics.DebuggerStepThroughAttribute(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.esri.com/schemas/ArcGIS/10.8"), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Path)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Ring)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Polycurve)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Polyline)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineB)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolylineN)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Polygon)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonB)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(PolygonN)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Segment)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(BezierCurve)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(CircularArc)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(EllipticArc)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(Line))> _
Public MustInherit Class Curve
    Inherits Geometry


End Class
End Namespace
