// Stand-in for the NHD web map service (an ArcGIS SOAP MapServer) that 013 UpdateFlows queries:
// SOAP 1.1 over HttpListener on 127.0.0.1, answering GetDefaultMapName, GetServerInfo and
// QueryFeatureData from the NHDFlowline class (layer 0) of a geodatabase of outside flowlines,
// read and queried through the ArcObjects stand-in. Start: MapService.exe <port> <X.gdb|X.mdb>
using System;
using System.IO;
using System.Linq;
using System.Net;
using System.Xml.Linq;
using ESRI.ArcGIS.DataSourcesGDB;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;

static class MapService
{
    static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/", Tns = "http://www.esri.com/schemas/ArcGIS/10.8",
        Xsi = "http://www.w3.org/2001/XMLSchema-instance", Xs = "http://www.w3.org/2001/XMLSchema";
    const string MapName = "Layers";
    static readonly string[] LayerFields = { "Permanent_Identifier", "FType", "FlowDir" };
    static IFeatureClass Flowlines;

    static void Main(string[] args)
    {
        var factory = args[1].EndsWith(".mdb", StringComparison.OrdinalIgnoreCase) ? (IWorkspaceFactory)new AccessWorkspaceFactory() : new FileGDBWorkspaceFactory();
        Flowlines = ((IFeatureWorkspace)factory.OpenFromFile(args[1], 0)).OpenFeatureClass("NHDFlowline");
        var listener = new HttpListener();
        listener.Prefixes.Add("http://127.0.0.1:" + int.Parse(args[0]) + "/");
        listener.Start();
        Console.WriteLine("Listening on " + listener.Prefixes.First());
        while (true) Answer(listener.GetContext());
    }

    static void Answer(HttpListenerContext c)
    {
        XElement body;
        try
        {
            var call = XDocument.Load(c.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
            object result;
            switch (call.Name.LocalName)
            {
                case "GetDefaultMapName": result = MapName; break;
                case "GetServerInfo": result = ServerInfo(); break;
                case "QueryFeatureData": result = Query((int)call.Element("LayerID"), call.Element("QueryFilter")); break;
                default: throw new NotSupportedException("Operation not served: " + call.Name.LocalName);
            }
            body = new XElement(Tns + (call.Name.LocalName + "Response"), new XElement("Result", result));
        }
        catch (Exception ex)
        {
            c.Response.StatusCode = 500;
            body = new XElement(Soap + "Fault", new XElement("faultcode", "soap:Server"), new XElement("faultstring", ex.Message));
        }
        var doc = new XDocument(new XElement(Soap + "Envelope", new XAttribute(XNamespace.Xmlns + "soap", Soap), new XAttribute(XNamespace.Xmlns + "tns", Tns),
            new XAttribute(XNamespace.Xmlns + "xsi", Xsi), new XAttribute(XNamespace.Xmlns + "xs", Xs), new XElement(Soap + "Body", body)));
        c.Response.ContentType = "text/xml; charset=utf-8";
        using (var w = new StreamWriter(c.Response.OutputStream)) doc.Save(w);
    }

    // The layer's fields as the service names them: the class's own names, aliased in lower case.
    static XElement Fields() => new XElement("Fields", new XElement("FieldArray",
        LayerFields.Concat(new[] { Flowlines.ShapeFieldName }).Select(n => Flowlines.Fields.get_Field(Flowlines.FindField(n))).Select(f =>
            new XElement("Field", new XElement("Name", f.Name), new XElement("Type", f.Type.ToString()), new XElement("AliasName", f.Name.ToLowerInvariant())))));

    static object[] ServerInfo() => new object[] {
        new XElement("DefaultMapDescription", new XElement("Name", MapName), new XElement("LayerDescriptions", new XElement("LayerDescription", new XElement("LayerID", 0)))),
        new XElement("MapLayerInfos", new XElement("MapLayerInfo", new XElement("Name", "NHDFlowline"), new XElement("LayerID", 0), Fields())) };

    // Runs the spatial filter (a point geometry, its relation and where clause) against the layer.
    static object[] Query(int layerId, XElement f)
    {
        if (layerId != 0) throw new ArgumentException("No layer " + layerId);
        var g = f.Element("FilterGeometry");
        // Only X and Y of FilterGeometry are read, so every filter is a point in this stub; the
        // ArcGIS service accepts filter geometries of other types as well.
        var filter = new SpatialFilter { WhereClause = (string)f.Element("WhereClause") ?? "", SpatialRel = (esriSpatialRelEnum)Enum.Parse(typeof(esriSpatialRelEnum), (string)f.Element("SpatialRel")),
            Geometry = new ESRI.ArcGIS.Geometry.Point((double)g.Element("X"), (double)g.Element("Y")), GeometryField = (string)f.Element("GeometryFieldName") };
        var records = new XElement("Records");
        var cursor = Flowlines.Search(filter, false);
        for (var feature = cursor.NextFeature(); feature != null; feature = cursor.NextFeature())
        {
            var values = new XElement("Values", LayerFields.Select(n => feature.get_Value(Flowlines.FindField(n))).Select(v =>
                new XElement("Value", new XAttribute(Xsi + "type", v is string ? "xs:string" : "xs:int"), v)));
            values.Add(new XElement("Value", new XAttribute(Xsi + "type", "tns:PolylineN"), PolylineN((IGeometryCollection)feature.Shape)));
            records.Add(new XElement("Record", values));
        }
        return new object[] { Fields(), records };
    }

    /// <summary>
    /// HasZ and HasM are always false and no spatial reference is written; the ArcGIS service
    /// reports the feature's own Z and M awareness.
    /// </summary>
    static object[] PolylineN(IGeometryCollection paths) => new object[] { new XElement("HasID", false), new XElement("HasZ", false), new XElement("HasM", false),
        new XElement("PathArray", Enumerable.Range(0, paths.GeometryCount).Select(i => (IPointCollection)paths.get_Geometry(i)).Select(p =>
            new XElement("Path", new XElement("PointArray", Enumerable.Range(0, p.PointCount).Select(p.get_Point).Select(pt =>
                new XElement("Point", new XAttribute(Xsi + "type", "tns:PointN"), new XElement("X", pt.X), new XElement("Y", pt.Y))))))) };
}
