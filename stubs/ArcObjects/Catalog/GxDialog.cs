// Stand-in for ArcObjects' catalog dialog (GxDialog) with its objects and filters (not ESRI's
// assemblies): a plain WinForms dialog where the user gives paths, one a line (several only when
// AllowMultiSelect), each checked against the chosen filter; every chosen path is a GxObject.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ESRI.ArcGIS.Catalog;
using ESRI.ArcGIS.DataSourcesFile;
using ESRI.ArcGIS.DataSourcesGDB;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.Catalog
{
    public interface IGxObject { string Name { get; } string FullName { get; } string BaseName { get; } IGxObject Parent { get; } }
    public interface IEnumGxObject { IGxObject Next(); void Reset(); }
    public interface IGxDatabase2 { IWorkspace Workspace { get; } }
    public interface IGxObjectFilter { string Name { get; } bool CanChooseObject(IGxObject gxObject); }

    /// <summary>The catalog object at a path; as IGxDatabase2 it opens the workspace there.</summary>
    public partial class GxObject : IGxObject, IGxDatabase2
    {
        public GxObject(string path) { FullName = GdbWorkspace.Norm(path); }
        public string FullName { get; private set; }
        public string Name { get { return Path.GetFileName(FullName); } }
        public string BaseName { get { return Path.GetFileNameWithoutExtension(FullName); } }
        public IGxObject Parent { get { var d = Path.GetDirectoryName(FullName); return d == null ? null : new GxObject(d); } }
        public IWorkspace Workspace { get { return Factory(FullName).OpenFromFile(FullName, 0); } }
        internal static IWorkspaceFactory Factory(string path)
        {
            if (path.EndsWith(".sde", StringComparison.OrdinalIgnoreCase)) return new SdeWorkspaceFactory();
            if (path.EndsWith(".mdb", StringComparison.OrdinalIgnoreCase)) return new AccessWorkspaceFactory();
            if (path.EndsWith(".gdb", StringComparison.OrdinalIgnoreCase)) return new FileGDBWorkspaceFactory();
            return new ShapefileWorkspaceFactory();
        }
    }
    public interface IGxDataset { IDataset Dataset { get; } IDatasetName DatasetName { get; } }
    /// <summary>A dataset inside a workspace: a path below a geodatabase or connection file (X.gdb/Hydrography/NHDFlowline), or a shapefile.</summary>
    public class GxDataset : GxObject, IGxDataset
    {
        readonly string _ws;
        GxDataset(string path, string ws) : base(path) { _ws = ws; }
        /// <summary>The catalog object at a path: a GxDataset when the path is not a workspace but lies in one.</summary>
        internal static IGxObject At(string path)
        {
            var o = new GxObject(path);
            if (Factory(o.FullName).IsWorkspace(o.FullName)) return o;
            for (var d = Path.GetDirectoryName(o.FullName); d != null; d = Path.GetDirectoryName(d))
                if (Factory(d).IsWorkspace(d)) return new GxDataset(o.FullName, d);
            return o;
        }
        public IDataset Dataset { get { return (IDataset)((GdbWorkspace)Factory(_ws).OpenFromFile(_ws, 0)).OpenItem(FullName.EndsWith(".shp", StringComparison.OrdinalIgnoreCase) ? BaseName : Name); } }
        public IDatasetName DatasetName { get { return (IDatasetName)Dataset.FullName; } }
    }
    internal class EnumGxObject : ListEnumerator<IGxObject>, IEnumGxObject
    {
        internal EnumGxObject(List<IGxObject> l) : base(l) { }
    }

    public class GxFilterFileGeodatabases : IGxObjectFilter
    {
        public string Name { get { return "File Geodatabases"; } }
        public bool CanChooseObject(IGxObject gxObject) { return new FileGDBWorkspaceFactory().IsWorkspace(gxObject.FullName); }
    }
    public class GxFilterFeatureClasses : IGxObjectFilter
    {
        public string Name { get { return "Feature Classes"; } }
        public bool CanChooseObject(IGxObject gxObject)
        {
            var d = gxObject as IGxDataset;
            try { return d != null && d.Dataset.Type == esriDatasetType.esriDTFeatureClass; } catch (Exception) { return false; }
        }
    }
    public class GxFilterPersonalGeodatabases : IGxObjectFilter
    {
        public string Name { get { return "Personal Geodatabases"; } }
        public bool CanChooseObject(IGxObject gxObject) { return new AccessWorkspaceFactory().IsWorkspace(gxObject.FullName); }
    }
    public class GxFilterPersonalGeodatabasesClass : GxFilterPersonalGeodatabases { }
    /// <summary>Geodatabases, connection files and shapefile folders.</summary>
    public class GxFilterWorkspaces : IGxObjectFilter
    {
        public string Name { get { return "Workspaces"; } }
        public bool CanChooseObject(IGxObject gxObject) { return GxObject.Factory(gxObject.FullName).IsWorkspace(gxObject.FullName); }
    }
}

namespace ESRI.ArcGIS.CatalogUI
{
    public interface IGxDialog
    {
        string Title { get; set; }
        string ButtonCaption { get; set; }
        bool AllowMultiSelect { get; set; }
        IGxObjectFilter ObjectFilter { get; set; }
        object StartingLocation { get; set; }
        bool DoModalOpen(int parentWindow, ref IEnumGxObject selection);
    }
    public interface IGxObjectFilterCollection { void AddFilter(IGxObjectFilter filter, bool defaultFilter); }

    public class GxDialog : Form, IGxDialog, IGxObjectFilterCollection
    {
        readonly TextBox _paths = new TextBox { Name = "txtPaths", Multiline = true, AcceptsReturn = true, ScrollBars = ScrollBars.Vertical, Location = new Point(10, 28), Size = new Size(460, 90) };
        readonly ComboBox _filters = new ComboBox { Name = "cboFilter", DropDownStyle = ComboBoxStyle.DropDownList, DisplayMember = "Name", Location = new Point(10, 126), Size = new Size(300, 21) };
        readonly Label _message = new Label { Name = "lblMessage", ForeColor = Color.DarkRed, Location = new Point(10, 154), Size = new Size(460, 30) };
        readonly Button _ok = new Button { Name = "btnOK", Text = "Open", Location = new Point(314, 190), Size = new Size(75, 23) };
        List<IGxObject> _chosen;

        public GxDialog()
        {
            ClientSize = new Size(480, 222); FormBorderStyle = FormBorderStyle.FixedDialog; MinimizeBox = MaximizeBox = false; ShowInTaskbar = false; StartPosition = FormStartPosition.CenterScreen;
            var cancel = new Button { Name = "btnCancel", Text = "Cancel", DialogResult = DialogResult.Cancel, Location = new Point(395, 190), Size = new Size(75, 23) };
            _ok.Click += (s, e) => Choose();
            CancelButton = cancel;
            Controls.AddRange(new Control[] { new Label { Text = "Paths (one a line):", Location = new Point(10, 8), AutoSize = true }, _paths, _filters, _message, _ok, cancel });
        }
        public string Title { get { return Text; } set { Text = value; } }
        public string ButtonCaption { get { return _ok.Text; } set { _ok.Text = value; } }
        public bool AllowMultiSelect { get; set; }
        /// <summary>The folder the dialog starts in: the path box starts with it.</summary>
        public object StartingLocation { get { return _paths.Text; } set { _paths.Text = Convert.ToString(value); } }
        public IGxObjectFilter ObjectFilter { get { return _filters.SelectedItem as IGxObjectFilter; } set { _filters.Items.Clear(); AddFilter(value, true); } }
        public void AddFilter(IGxObjectFilter filter, bool defaultFilter) { _filters.Items.Add(filter); if (defaultFilter || _filters.SelectedIndex < 0) _filters.SelectedItem = filter; }

        /// <summary>Shows the dialog; on OK selection holds the chosen objects, on Cancel it is left as it was.</summary>
        public bool DoModalOpen(int parentWindow, ref IEnumGxObject selection)
        {
            // parentWindow is ignored in this stub, and the form is shown with no owner. In
            // ArcObjects it is the handle of the window that owns the dialog.
            if (ShowDialog() != DialogResult.OK) return false;
            selection = new EnumGxObject(_chosen);
            return true;
        }

        void Choose()
        {
            var objs = _paths.Lines.Select(l => l.Trim()).Where(l => l.Length > 0).Select(p => GxDataset.At(p)).ToList();
            var filter = ObjectFilter;
            var bad = objs.FirstOrDefault(o => filter != null && !filter.CanChooseObject(o));
            if (objs.Count == 0) _message.Text = "Give a path.";
            else if (bad != null) _message.Text = "Not one of the " + filter.Name + ": " + bad.FullName;
            else if (objs.Count > 1 && !AllowMultiSelect) _message.Text = "Give one path only.";
            else { _chosen = objs; DialogResult = DialogResult.OK; }
        }
    }
    public class GxDialogClass : GxDialog { }
}
