// Stand-in for ArcObjects' TableSort (not ESRI's assemblies): the table's rows that pass the
// filter, ordered by the listed fields (ascending unless set otherwise), then by OID.
using System;
using System.Collections.Generic;
using System.Linq;
using ESRI.ArcGIS.esriSystem;

namespace ESRI.ArcGIS.Geodatabase
{
    public interface ITableSort
    {
        string Fields { get; set; }
        Indexed<string, bool> Ascending { get; }
        IQueryFilter QueryFilter { get; set; }
        ITable Table { get; set; }
        void Sort(ITrackCancel trackCancel);
        ICursor Rows { get; }
    }

    public class TableSort : ITableSort
    {
        readonly Dictionary<string, bool> _ascending = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
        public string Fields { get; set; }
        public Indexed<string, bool> Ascending { get { return new Indexed<string, bool>(get_Ascending, set_Ascending); } }
        public bool get_Ascending(string field) { bool b; return !_ascending.TryGetValue(field, out b) || b; }
        public void set_Ascending(string field, bool value) { _ascending[field] = value; }
        public IQueryFilter QueryFilter { get; set; }
        public ITable Table { get; set; }
        public ICursor Rows { get; private set; }
        /// <summary>
        /// The cancel tracker is ignored and only the filter's where clause is applied, while
        /// ArcObjects honors cancellation and the whole query filter, spatial constraints included.
        /// </summary>
        public void Sort(ITrackCancel trackCancel)
        {
            var order = Fields.Split(',').Select(f => f.Trim()).Where(f => f.Length > 0).Select(f => GdbWorkspace.Q(f) + (get_Ascending(f) ? "" : " DESC"))
                .Concat(new[] { GdbWorkspace.Q(Table.OIDFieldName) });
            Rows = Table.Search(new QueryFilter { WhereClause = QueryFilter == null ? "" : QueryFilter.WhereClause, PostfixClause = "ORDER BY " + string.Join(",", order) }, false);
        }
    }
}
