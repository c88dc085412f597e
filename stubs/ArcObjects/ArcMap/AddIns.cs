// Stand-in for ArcObjects' ESRI.ArcGIS.Desktop.AddIns (not ESRI's assembly): the add-in button
// base. The host (stubs/ArcMapHost) runs OnUpdate to refresh Enabled/Checked and OnClick on a press.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("ArcMapHost")]

namespace ESRI.ArcGIS.Desktop.AddIns
{
    public abstract class Button
    {
        public bool Enabled { get; set; } = true;
        public bool Checked { get; set; }
        protected virtual void OnClick() { }
        protected virtual void OnUpdate() { }
        internal void Update() { OnUpdate(); }
        internal void Press() { OnClick(); }
    }
}
