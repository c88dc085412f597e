// Stand-in for ArcObjects (not the real ESRI assemblies): see README.md.
// ArcObjects exposes COM properties with parameters (IRow.Value(i), IFields.Field(i), ...).
// C# cannot declare those, so such a property returns an Indexed object whose default
// indexer (Item) takes the arguments: Visual Basic's pRow.Value(i) = v reaches it unchanged.
// C# callers use the get_X / set_X methods the interfaces declare beside it, where they call them.
using System;

namespace ESRI.ArcGIS
{
    public sealed class Indexed<TIndex, TValue>
    {
        private readonly Func<TIndex, TValue> _get;
        private readonly Action<TIndex, TValue> _set;

        public Indexed(Func<TIndex, TValue> get, Action<TIndex, TValue> set = null)
        {
            _get = get;
            _set = set;
        }

        public TValue this[TIndex index]
        {
            get { return _get(index); }
            set
            {
                if (_set == null) throw new NotSupportedException("read-only property");
                _set(index, value);
            }
        }
    }

    public sealed class Indexed<TIndex1, TIndex2, TValue>
    {
        private readonly Func<TIndex1, TIndex2, TValue> _get;
        private readonly Action<TIndex1, TIndex2, TValue> _set;

        public Indexed(Func<TIndex1, TIndex2, TValue> get, Action<TIndex1, TIndex2, TValue> set = null)
        {
            _get = get;
            _set = set;
        }

        public TValue this[TIndex1 index1, TIndex2 index2]
        {
            get { return _get(index1, index2); }
            set
            {
                if (_set == null) throw new NotSupportedException("read-only property");
                _set(index1, index2, value);
            }
        }
    }
}
