Option Strict Off
Option Explicit On

Imports System.Xml.Serialization

Namespace NHDHigh_External
    '''<remarks/>
    <Serializable(), _
     XmlInclude(GetType(RasterLayerDrawingDescription)), _
     XmlInclude(GetType(FeatureLayerDrawingDescription)), _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.8.4084.0"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Xml.Serialization.XmlTypeAttribute(Namespace:="http://www.esri.com/schemas/ArcGIS/10.8")> _
    Public MustInherit Class LayerDrawingDescription

    End Class
End Namespace
