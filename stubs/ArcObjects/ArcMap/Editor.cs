// Stand-in for ArcMap's editor extension (ESRI.ArcGIS.Editor; not ESRI's assembly): an edit
// session on one workspace at a time, kept by the workspace's own edit session.
using ESRI.ArcGIS.esriSystem;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.Editor
{
    public enum esriEditState { esriStateNotEditing = 0, esriStateEditing = 1 }
    public interface IEditor
    {
        esriEditState EditState { get; }
        void StartEditing(IWorkspace workspace);
        void StopEditing(bool saveChanges);
    }

    [System.Runtime.InteropServices.ProgId("esriEditor.Editor")]
    public class Editor : IEditor, IExtension
    {
        IWorkspaceEdit _workspace;
        public esriEditState EditState { get { return _workspace != null && _workspace.IsBeingEdited() ? esriEditState.esriStateEditing : esriEditState.esriStateNotEditing; } }
        public void StartEditing(IWorkspace workspace) { _workspace = (IWorkspaceEdit)workspace; _workspace.StartEditing(true); }
        public void StopEditing(bool saveChanges) { _workspace.StopEditing(saveChanges); _workspace = null; }
        public string Name { get { return "Editor"; } }
        public void Startup(ref object initializationData) { }
        public void Shutdown() { }
    }
}
