// Stand-in for ArcInfo Workstation's automation (ESRI.Arc with ESRIutil.Strings; not ESRI's
// software): Workstation can't be had, so every command is refused, as the licence is.
using System;
using System.Collections.Generic;

namespace ESRI
{
    public class Arc
    {
        public void Command(string command, ESRIutil.Strings output) { throw new NotSupportedException("ArcInfo Workstation is not available: " + command); }
    }
}

namespace ESRIutil
{
    /// <summary>The output lines of a Workstation command.</summary>
    public class Strings
    {
        readonly List<string> _lines = new List<string>();
        public int Count { get { return _lines.Count; } }
        public string Item(int index) { return _lines[index]; }
        public void Clear() { _lines.Clear(); }
    }
}
