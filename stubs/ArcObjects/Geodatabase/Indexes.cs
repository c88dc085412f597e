// Stand-in for ArcObjects' attribute indexes (not ESRI's assemblies): ITable.Indexes/AddIndex/
// DeleteIndex as SQLite indexes on the class's table (named "<table>:<index>" in SQLite, since
// SQLite index names are per database). In a shapefile workspace they last while it is open.
using System.Linq;

namespace ESRI.ArcGIS.Geodatabase
{
    public partial interface ITable { IIndexes Indexes { get; } void AddIndex(IIndex index); void DeleteIndex(IIndex index); }
    /// <summary>
    /// IIndex carries only Name and Fields in this stub, and AddIndex always builds a non-unique
    /// ascending SQLite index; ArcObjects' IIndex also has IsUnique and IsAscending.
    /// </summary>
    public interface IIndex { string Name { get; } IFields Fields { get; } }
    public interface IIndexEdit : IIndex { new string Name { get; set; } new IFields Fields { get; set; } }
    public interface IIndexes { int IndexCount { get; } Indexed<int, IIndex> Index { get; } }

    public class Index : IIndexEdit
    {
        public string Name { get; set; }
        public IFields Fields { get; set; }
    }

    public partial class GdbTable : IIndexes
    {
        string IndexPrefix { get { return Name + ":"; } }
        System.Collections.Generic.List<object[]> IndexRows() { return Ws.Rows("SELECT name FROM sqlite_master WHERE type='index' AND tbl_name=@p0 AND substr(name,1,@p1)=@p2 ORDER BY name", Name, IndexPrefix.Length, IndexPrefix); }
        public IIndexes Indexes { get { return this; } }
        public int IndexCount { get { return IndexRows().Count; } }
        Indexed<int, IIndex> IIndexes.Index { get { return new Indexed<int, IIndex>(get_Index); } }
        public IIndex get_Index(int i)
        {
            var n = (string)IndexRows()[i][0];
            return new Index { Name = n.Substring(IndexPrefix.Length), Fields = new Fields(Ws.Rows("PRAGMA index_info(" + GdbWorkspace.Q(n) + ")").Select(r => Flds.get_Field(FindField((string)r[2])))) };
        }
        public void AddIndex(IIndex index)
        {
            var cols = Enumerable.Range(0, index.Fields.FieldCount).Select(i => GdbWorkspace.Q(index.Fields.get_Field(i).Name));
            Ws.Exec("CREATE INDEX " + GdbWorkspace.Q(IndexPrefix + index.Name) + " ON " + GdbWorkspace.Q(Name) + "(" + string.Join(",", cols) + ")");
        }
        public void DeleteIndex(IIndex index) { Ws.Exec("DROP INDEX " + GdbWorkspace.Q(IndexPrefix + index.Name)); }
    }
}
