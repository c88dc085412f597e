// Stand-in for ArcMap as an add-in host (not ESRI's program): creates the stand-in ArcMap
// application, loads the add-in a Config.esriaddinx names and shows its toolbar. Every 250 ms
// each button's OnUpdate runs and its Enabled/Checked show; a press runs its OnClick. Below the
// toolbar: the map's layers (with selected counts), its visible bounds and status bar pane 0.
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using ESRI.ArcGIS.ArcMapUI;
using ESRI.ArcGIS.Carto;
using AddInButton = ESRI.ArcGIS.Desktop.AddIns.Button;

namespace ArcMapHost
{
    public class Host : Form
    {
        public readonly MxApplication App;
        readonly ToolStrip _toolbar = new ToolStrip { Dock = DockStyle.Top };
        readonly ListBox _contents = new ListBox { Dock = DockStyle.Fill };
        readonly StatusStrip _status = new StatusStrip();
        readonly Timer _timer = new Timer { Interval = 250 };

        public Host(string config)
        {
            Text = "ArcMap"; Width = 640; Height = 420;
            App = new MxApplication(this);
            XNamespace ns = "http://schemas.esri.com/Desktop/AddIns";
            var addIn = XDocument.Load(config).Root.Element(ns + "AddIn");
            var folder = Path.GetDirectoryName(Path.GetFullPath(config));
            // The add-in's own dependencies come from its folder, whatever version it asks for.
            ResolveEventHandler resolve = (s, e) => { var f = Path.Combine(folder, new AssemblyName(e.Name).Name + ".dll"); return File.Exists(f) ? Assembly.LoadFrom(f) : null; };
            AppDomain.CurrentDomain.AssemblyResolve += resolve;
            var assembly = Assembly.LoadFrom(Path.Combine(folder, (string)addIn.Attribute("library")));
            var commands = addIn.Descendants(ns + "Commands").Elements(ns + "Button").ToDictionary(b => (string)b.Attribute("id"));
            foreach (var item in addIn.Descendants(ns + "Toolbar").Descendants(ns + "Button"))
            {
                var command = commands[(string)item.Attribute("refID")];
                var button = (AddInButton)Activator.CreateInstance(assembly.GetType(addIn.Attribute("namespace").Value + "." + (string)command.Attribute("class")));
                var tool = new ToolStripButton((string)command.Attribute("caption")) { Name = (string)command.Attribute("class"), Tag = button };
                tool.Click += (s, e) => Press(tool.Name);
                _toolbar.Items.Add(tool);
            }
            _status.Items.Add(new ToolStripStatusLabel());
            Controls.AddRange(new Control[] { _contents, _toolbar, _status });
            _timer.Tick += (s, e) => UpdateAll();
            Disposed += (s, e) => { _timer.Dispose(); AppDomain.CurrentDomain.AssemblyResolve -= resolve; };
            _timer.Start();
            UpdateAll();
        }

        /// <summary>The add-in button of a class (the toolbar item's Name).</summary>
        public AddInButton Button(string name) { return (AddInButton)_toolbar.Items[name].Tag; }

        /// <summary>Runs every button's OnUpdate and shows the map and the status bar.</summary>
        public void UpdateAll()
        {
            foreach (ToolStripButton tool in _toolbar.Items)
            {
                var button = (AddInButton)tool.Tag;
                button.Update();
                tool.Enabled = button.Enabled; tool.Checked = button.Checked;
            }
            var doc = (IMxDocument)App.Document;
            var layers = doc.FocusMap.get_Layers(null, true);
            var lines = new System.Collections.Generic.List<string>();
            for (var l = layers.Next() as FeatureLayer; l != null; l = layers.Next() as FeatureLayer) lines.Add(l.Name + " (" + l.SelectionSet.Count + " selected)");
            var b = doc.ActiveView.Extent;
            lines.Add(b.IsEmpty ? "Extent: none" : string.Format("Extent: {0:0.###} {1:0.###} {2:0.###} {3:0.###}", b.XMin, b.YMin, b.XMax, b.YMax));
            if (!lines.SequenceEqual(_contents.Items.Cast<string>())) { _contents.Items.Clear(); _contents.Items.AddRange(lines.ToArray()); }
            _status.Items[0].Text = App.StatusBar.get_Message(0);
        }

        /// <summary>A press: the button's OnClick when its OnUpdate leaves it enabled.</summary>
        public void Press(string name)
        {
            UpdateAll();
            if (Button(name).Enabled) Button(name).Press();
            UpdateAll();
        }

        // ArcMap is not a managed program: add-ins run where no managed entry assembly is, so the
        // host runs in a domain of its own (My.Application.Info then reads the add-in's assembly).
        [STAThread]
        static void Main(string[] args)
        {
            var domain = AppDomain.CreateDomain("ArcMap");
            domain.SetData("config", args[0]);
            domain.DoCallBack(Run);
        }
        static void Run() { Application.Run(new Host((string)AppDomain.CurrentDomain.GetData("config"))); }
    }
}
