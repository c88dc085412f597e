' Serves as the abstract base for the multipoint forms and registers MultipointN and MultipointB
' through XmlInclude. A Multipoint-typed member can hold either one and is written with an
' xsi:type naming the concrete class.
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
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MultipointN)), _
 System.Xml.Serialization.XmlIncludeAttribute(GetType(MultipointB))> _
Public MustInherit Class Multipoint
    Inherits Geometry

End Class
End Namespace
