// Stand-in for ArcObjects' enterprise (ArcSDE) geodatabase connections (not ESRI's assemblies): a
// connection file X.sde is a text file of KEY=VALUE lines, DATABASE naming a stand-in geodatabase
// on this machine (X.gdb folder or X.mdb file, relative to the connection file's folder or
// absolute) and USER the owner whose name may qualify dataset names ("owner.NHDFlowline").
// Opened, it is that geodatabase as a remote database workspace.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using ESRI.ArcGIS.DataSourcesGDB;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial class GdbWorkspace
    {
        /// <summary>The catalog name of a dataset name as the code gives it (the enterprise workspace drops its owner prefix).</summary>
        internal virtual string Local(string name) { return name; }
    }

    public class SdeWorkspace : GdbWorkspace
    {
        readonly string _user;
        internal SdeWorkspace(string connectionFile, IWorkspaceFactory factory, string dbFile, string user) : base(connectionFile, factory, dbFile) { _user = user; }
        public override esriWorkspaceType Type { get { return esriWorkspaceType.esriRemoteDatabaseWorkspace; } }
        internal override string Local(string name)
        {
            int dot = name.LastIndexOf('.');
            if (dot < 0) return name;
            if (!string.Equals(name.Substring(0, dot).Split('.').Last(), _user, StringComparison.OrdinalIgnoreCase)) throw new ArgumentException("Dataset not found: " + name);
            return name.Substring(dot + 1);
        }
    }
}

namespace ESRI.ArcGIS.DataSourcesGDB
{
    using ESRI.ArcGIS.Geodatabase;

    public class SdeWorkspaceFactory : IWorkspaceFactory2
    {
        static readonly Dictionary<string, SdeWorkspace> Opened = new Dictionary<string, SdeWorkspace>();
        static Dictionary<string, string> Read(string file)
        {
            return File.ReadAllLines(file).Select(l => l.Split(new[] { '=' }, 2)).Where(p => p.Length == 2)
                .GroupBy(p => p[0].Trim().ToUpperInvariant()).ToDictionary(g => g.Key, g => g.Last()[1].Trim());
        }
        static string Database(string file)
        {
            string db;
            return Read(file).TryGetValue("DATABASE", out db) ? GdbWorkspace.Norm(Path.Combine(Path.GetDirectoryName(file), db.Replace('\\', '/'))) : null;
        }
        public bool IsWorkspace(string fileName)
        {
            string f = GdbWorkspace.Norm(fileName), db = f.EndsWith(".sde", StringComparison.OrdinalIgnoreCase) && File.Exists(f) ? Database(f) : null;
            return db != null && (new FileGDBWorkspaceFactory().IsWorkspace(db) || new AccessWorkspaceFactory().IsWorkspace(db));
        }
        public IWorkspace OpenFromFile(string fileName, int hWnd)
        {
            string f = GdbWorkspace.Norm(fileName);
            if (!IsWorkspace(f)) throw new IOException("Not a connection file naming a geodatabase: " + fileName);
            lock (Opened)
            {
                SdeWorkspace ws;
                if (Opened.TryGetValue(f, out ws)) return ws;
                string db = Database(f), user;
                Read(f).TryGetValue("USER", out user);
                return Opened[f] = new SdeWorkspace(f, this, Directory.Exists(db) ? Path.Combine(db, "gdb.sqlite") : db, user);
            }
        }
        public IWorkspaceName Create(string parentDirectory, string name, IPropertySet connectionProperties, int hWnd) { throw new NotSupportedException("Write the connection file (DATABASE=, USER=) instead."); }
    }
}
