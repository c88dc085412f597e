// The event arguments MicroGapUpdate raises: features checked so far, and a feature replaced by a copy.
using System;
using System.Collections.Generic;

namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    public class FeatureCheckedArgs : EventArgs
    {
        public FeatureCheckedArgs(int count) { Count = count; }
        public int Count { get; private set; }
    }

    public class FeatureReplaceArgs : EventArgs
    {
        private string[] _values;
        public FeatureReplaceArgs(List<string> values) { _values = values.ToArray(); }
        // old OID, new OID, permanent identifier
        public string[] Values() { return _values; }
    }
}
