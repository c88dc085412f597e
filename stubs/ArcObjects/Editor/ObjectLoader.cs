// Stand-in for ArcObjects' EditorExt object loader (not ESRI's assemblies): appends the rows of an
// input table or feature class that pass the filter to an output one, copying each output field
// listed from the input field of the same name (the output fills its OID). A row that can't be
// written ends the load with its exception.
using System.Linq;
using ESRI.ArcGIS.Geodatabase;

namespace ESRI.ArcGIS.Geodatabase
{
    public interface IEnumInvalidObject { }
}

namespace ESRI.ArcGIS.EditorExt
{
    public interface IObjectLoader
    {
        void LoadObjects(object inputLayer, ITable inputTable, IQueryFilter inputFilter, ITable outputTable, IFields outputFields, bool useSnapping, double snapTolerance,
            bool snapToVertex, bool snapToEdge, int flushInterval, out IEnumInvalidObject invalidObjects);
    }

    public class ObjectLoader : IObjectLoader
    {
        public void LoadObjects(object inputLayer, ITable inputTable, IQueryFilter inputFilter, ITable outputTable, IFields outputFields, bool useSnapping, double snapTolerance,
            bool snapToVertex, bool snapToEdge, int flushInterval, out IEnumInvalidObject invalidObjects)
        {
            invalidObjects = null;
            var map = Enumerable.Range(0, outputFields.FieldCount).Select(i => outputFields.get_Field(i).Name)
                .Select(n => new { o = outputTable.FindField(n), i = inputTable.FindField(n) }).Where(m => m.o >= 0 && m.i >= 0).ToList();
            var insert = outputTable.Insert(true);
            var rows = inputTable.Search(inputFilter, false);
            for (var r = rows.NextRow(); r != null; r = rows.NextRow())
            {
                var b = outputTable.CreateRowBuffer();
                foreach (var m in map) b.set_Value(m.o, r.get_Value(m.i));
                insert.InsertRow(b);
            }
            insert.Flush();
        }
    }
}
