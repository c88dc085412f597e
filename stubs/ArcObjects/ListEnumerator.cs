// Stand-in for ArcObjects (not the real ESRI assemblies): see README.md.
// ArcObjects' enumerators (IEnumDataset, IEnumLayer, IEnumGxObject, ...) hand out a list's items
// one by one through Next, then null; Reset starts again.
using System.Collections.Generic;

namespace ESRI.ArcGIS
{
    public class ListEnumerator<T> where T : class
    {
        internal readonly List<T> List;
        int _i;

        internal ListEnumerator(List<T> list) { List = list; }
        public T Next() { return _i < List.Count ? List[_i++] : null; }
        public void Reset() { _i = 0; }
    }
}
