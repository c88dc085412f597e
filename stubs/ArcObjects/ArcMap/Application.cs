// Stand-in for ArcMap's application objects (ESRI.ArcGIS.Framework, ArcMapUI, esriSystem
// extensions; not ESRI's assemblies): the application with its document, status bar and
// extensions (the editor). One application runs in a process: MxApplication.Current.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.esriSystem
{
    /// <summary>
    /// This stub's enum has no members, unlike ArcObjects' esriExtensionState, which has enabled,
    /// disabled and unavailable states.
    /// </summary>
    public enum esriExtensionState { }
    public interface IExtension { string Name { get; } void Startup(ref object initializationData); void Shutdown(); }
    public interface IExtensionConfig { string ProductName { get; } string Description { get; } esriExtensionState State { get; set; } }
}

namespace ESRI.ArcGIS.Framework
{
    public interface ICommandItem { string Caption { get; set; } }
    public interface ICommandBar : ICommandItem
    {
        int Count { get; }
        Indexed<int, ICommandItem> Item { get; }
        ICommandItem CreateMenu(string caption, object before);
        ICommandItem Add(UID id, object before);
    }
    public interface ICommandBars { ICommandItem Find(object identifier, bool noRecurse = false, bool noCreate = false); }
    public interface IDocument { ICommandBars CommandBars { get; } }
    public interface IStatusBar { Indexed<int, string> Message { get; } string get_Message(int pane); void set_Message(int pane, string text); }
    public interface IApplication
    {
        IDocument Document { get; }
        int hWnd { get; }
        IStatusBar StatusBar { get; }
        IExtension FindExtensionByCLSID(UID extensionCLSID);
    }

    public class StatusBar : IStatusBar
    {
        readonly Dictionary<int, string> _panes = new Dictionary<int, string>();
        public Indexed<int, string> Message { get { return new Indexed<int, string>(get_Message, set_Message); } }
        public string get_Message(int pane) { string s; return _panes.TryGetValue(pane, out s) ? s : ""; }
        public void set_Message(int pane, string text) { _panes[pane] = text ?? ""; }
    }
}

namespace ESRI.ArcGIS.ArcMapUI
{
    using ESRI.ArcGIS.Framework;
    /// <summary>The ArcMap application: its window is the host's, its extensions are found by ProgID.</summary>
    public class MxApplication : IApplication
    {
        readonly IWin32Window _window;
        readonly List<IExtension> _extensions = new List<IExtension> { new ESRI.ArcGIS.Editor.Editor() };
        public static IApplication Current { get; private set; }
        public MxApplication(IWin32Window window) { _window = window; Document = new MxDocument(); StatusBar = new StatusBar(); Current = this; }
        public IDocument Document { get; private set; }
        public int hWnd { get { return _window == null ? 0 : _window.Handle.ToInt32(); } }
        public IStatusBar StatusBar { get; private set; }
        public IExtension FindExtensionByCLSID(UID extensionCLSID)
        {
            // Only the editor is listed, and it is found only when the UID's Value is its ProgID
            // string; unlike ArcMap, a UID set to the extension's GUID finds nothing here and
            // gives null.
            return _extensions.FirstOrDefault(e => string.Equals(Marshal.GenerateProgIdForType(e.GetType()), Convert.ToString(extensionCLSID.Value), StringComparison.OrdinalIgnoreCase));
        }
    }
}
