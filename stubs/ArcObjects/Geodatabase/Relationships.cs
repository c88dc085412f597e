// Stand-in for ArcObjects' relationship classes (not ESRI's assemblies): a relationship class is a
// catalog item (type esriDTRelationshipClass) whose definition is its DERelationshipClass element of
// the XML workspace document format, as the XML import keeps it and the export writes it back.
using System;
using System.Linq;
using System.Xml.Linq;
using ESRI.ArcGIS.GeoDatabaseDistributed;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.Geodatabase
{
    /// <summary>
    /// Only one-to-many is declared here; ArcObjects' esriRelCardinality also has one-to-one and
    /// many-to-many, so those cardinalities cannot be passed to CreateRelationshipClass in this
    /// stub.
    /// </summary>
    public enum esriRelCardinality { esriRelCardinalityOneToMany = 2 }
    /// <summary>
    /// Only esriRelNotificationNone is declared; ArcObjects also has forward, backward and both.
    /// </summary>
    public enum esriRelNotification { esriRelNotificationNone = 1 }

    /// <summary>
    /// IRelationshipClass here has only the schema getters; ArcObjects' interface also has
    /// CreateRelationship and GetObjectsRelatedToObject for working with related rows.
    /// </summary>
    public interface IRelationshipClass
    {
        string ForwardPathLabel { get; }
        string BackwardPathLabel { get; }
        esriRelCardinality Cardinality { get; }
        esriRelNotification Notification { get; }
        bool IsComposite { get; }
        bool IsAttributed { get; }
        string OriginPrimaryKey { get; }
        string DestinationPrimaryKey { get; }
        string OriginForeignKey { get; }
        string DestinationForeignKey { get; }
        IObjectClass OriginClass { get; }
        IObjectClass DestinationClass { get; }
    }

    public partial interface IFeatureWorkspace
    {
        IRelationshipClass OpenRelationshipClass(string name);
        IRelationshipClass CreateRelationshipClass(string relClassName, IObjectClass originClass, IObjectClass destinationClass, string forwardLabel, string backwardLabel,
            esriRelCardinality cardinality, esriRelNotification notification, bool isComposite, bool isAttributed, IFields relAttrFields,
            string originPrimaryKey, string destPrimaryKey, string originForeignKey, string destForeignKey);
    }

    public partial class GdbWorkspace
    {
        static GdbWorkspace() { Openers[esriDatasetType.esriDTRelationshipClass] = (ws, name) => new GdbRelationshipClass(ws, name); }

        public IRelationshipClass OpenRelationshipClass(string name)
        {
            var it = Item(name);
            // A missing name throws ArgumentException in this stub, where ArcObjects raises a
            // COMException.
            if (it == null || I(it[2]) != (int)esriDatasetType.esriDTRelationshipClass) throw new ArgumentException("Relationship class not found: " + name);
            return (IRelationshipClass)OpenItem(name);
        }

        /// <summary>
        /// relAttrFields is ignored and isAttributed is only recorded in the XML, so no attribute
        /// table is created, unlike ArcObjects, which makes one for an attributed relationship
        /// class.
        /// </summary>
        public IRelationshipClass CreateRelationshipClass(string relClassName, IObjectClass originClass, IObjectClass destinationClass, string forwardLabel, string backwardLabel,
            esriRelCardinality cardinality, esriRelNotification notification, bool isComposite, bool isAttributed, IFields relAttrFields,
            string originPrimaryKey, string destPrimaryKey, string originForeignKey, string destForeignKey)
        {
            if (Item(relClassName) != null) throw new ArgumentException("Name already exists: " + relClassName);
            XNamespace xsi = Xw.Xsi;
            Func<string, string, XElement> key = (field, role) => string.IsNullOrEmpty(field) ? null :
                new XElement("RelationshipClassKey", new XAttribute(xsi + "type", "esri:RelationshipClassKey"), new XElement("ObjectKeyName", field), new XElement("ClassKeyName"), new XElement("KeyRole", role));
            var e = new XElement("DataElement", new XAttribute(XNamespace.Xmlns + "xsi", xsi), new XAttribute(xsi + "type", "esri:DERelationshipClass"),
                new XElement("CatalogPath", "/RC=" + relClassName), new XElement("Name", relClassName), new XElement("DatasetType", esriDatasetType.esriDTRelationshipClass.ToString()),
                new XElement("Cardinality", cardinality.ToString()), new XElement("Notification", notification.ToString()), new XElement("IsComposite", isComposite ? "true" : "false"),
                new XElement("OriginClassNames", new XAttribute(xsi + "type", "esri:Names"), new XElement("Name", ((IDataset)originClass).Name)),
                new XElement("DestinationClassNames", new XAttribute(xsi + "type", "esri:Names"), new XElement("Name", ((IDataset)destinationClass).Name)),
                new XElement("KeyType", "esriRelKeyTypeSingle"), new XElement("ForwardPathLabel", forwardLabel), new XElement("BackwardPathLabel", backwardLabel),
                new XElement("OriginClassKeys", new XAttribute(xsi + "type", "esri:ArrayOfRelationshipClassKey"), key(originPrimaryKey, "esriRelKeyRoleOriginPrimary"), key(originForeignKey, "esriRelKeyRoleOriginForeign")),
                new XElement("DestinationClassKeys", new XAttribute(xsi + "type", "esri:ArrayOfRelationshipClassKey"), key(destPrimaryKey, "esriRelKeyRoleDestinationPrimary"), key(destForeignKey, "esriRelKeyRoleDestinationForeign")),
                new XElement("IsAttributed", isAttributed ? "true" : "false"));
            AddItem(relClassName, esriDatasetType.esriDTRelationshipClass, null, e.ToString(SaveOptions.DisableFormatting));
            return OpenRelationshipClass(relClassName);
        }
    }

    public class GdbRelationshipClass : IRelationshipClass, IDataset
    {
        readonly GdbWorkspace _ws;
        readonly XElement _e;
        internal GdbRelationshipClass(GdbWorkspace ws, string name) { _ws = ws; Name = name; _e = XElement.Parse(GdbWorkspace.S(ws.Item(name)[10])); }
        string Key(string role) { return _e.Descendants("RelationshipClassKey").Where(k => Xw.V(k, "KeyRole") == role).Select(k => Xw.V(k, "ObjectKeyName")).FirstOrDefault(); }
        IObjectClass Class(string names) { return (IObjectClass)_ws.OpenItem(_e.Element(names).Element("Name").Value); }
        public string ForwardPathLabel { get { return Xw.V(_e, "ForwardPathLabel"); } }
        public string BackwardPathLabel { get { return Xw.V(_e, "BackwardPathLabel"); } }
        public esriRelCardinality Cardinality { get { return Xw.En(_e, "Cardinality", esriRelCardinality.esriRelCardinalityOneToMany); } }
        public esriRelNotification Notification { get { return Xw.En(_e, "Notification", esriRelNotification.esriRelNotificationNone); } }
        public bool IsComposite { get { return Xw.B(_e, "IsComposite", false); } }
        public bool IsAttributed { get { return Xw.B(_e, "IsAttributed", false); } }
        public string OriginPrimaryKey { get { return Key("esriRelKeyRoleOriginPrimary"); } }
        public string DestinationPrimaryKey { get { return Key("esriRelKeyRoleDestinationPrimary"); } }
        public string OriginForeignKey { get { return Key("esriRelKeyRoleOriginForeign"); } }
        public string DestinationForeignKey { get { return Key("esriRelKeyRoleDestinationForeign"); } }
        public IObjectClass OriginClass { get { return Class("OriginClassNames"); } }
        public IObjectClass DestinationClass { get { return Class("DestinationClassNames"); } }

        public string Name { get; private set; }
        public esriDatasetType Type { get { return esriDatasetType.esriDTRelationshipClass; } }
        public IWorkspace Workspace { get { return _ws; } }
        public IName FullName { get { return new GdbName(_ws, Name, Type); } }
        public string BrowseName { get { return Name; } set { } }
        public IEnumDataset Subsets { get { return new EnumDataset(new System.Collections.Generic.List<IDataset>()); } }
        public bool CanDelete() { return true; }
        public void Delete() { _ws.RemoveItem(Name); }
    }
}
