using System;
using System.Collections.Generic;

namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    /// <summary>
    /// Custom event arguments for MicroGapUpdate
    /// </summary>
    public class MicroGapUpdateArgs : EventArgs
    {
        private int[] _values;

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="values">the values</param>
        public MicroGapUpdateArgs(List<int> values)
        {
            _values = values.ToArray();
        }

        /// <summary>
        /// get the values
        /// </summary>
        /// <returns>the values</returns>
        public int[] Values()
        {
            return _values;
        }
    }
}
