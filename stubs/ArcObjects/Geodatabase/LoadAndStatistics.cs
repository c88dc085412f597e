// Stand-in for ArcObjects' IFeatureClassLoad, IDataStatistics and domain schema locks (not ESRI's
// assemblies): load-only mode is a flag (the SQLite tables keep no spatial index to suspend),
// unique values are read from the cursor's rows, and one process holds every lock it asks for.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace ESRI.ArcGIS.Geodatabase
{
    public interface IFeatureClassLoad { bool LoadOnlyMode { get; set; } }

    public partial class GdbTable : IFeatureClassLoad
    {
        public bool LoadOnlyMode { get; set; }
    }

    public partial class CodedValueDomain : ISchemaLock
    {
        public void ChangeSchemaLock(esriSchemaLock schemaLock) { }
    }

    public interface IDataStatistics { string Field { get; set; } ICursor Cursor { set; } IEnumerator UniqueValues { get; } }

    /// <summary>The distinct non-null values of Field in the cursor's remaining rows, sorted.</summary>
    public class DataStatistics : IDataStatistics
    {
        ICursor _cursor;
        public string Field { get; set; }
        public ICursor Cursor { set { _cursor = value; } }
        public IEnumerator UniqueValues
        {
            get
            {
                int i = _cursor.FindField(Field);
                if (i < 0) throw new ArgumentException("Field not found: " + Field);
                var set = new HashSet<object>();
                for (var r = _cursor.NextRow(); r != null; r = _cursor.NextRow())
                {
                    var v = r.get_Value(i);
                    if (v != null && !(v is DBNull)) set.Add(v);
                }
                return set.OrderBy(v => v).ToList().GetEnumerator();
            }
        }
    }
    public class DataStatisticsClass : DataStatistics { }
}
