namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Custom event arguments for MicroGapUpdate's FeatureChecked event
    /// </summary>
    public class FeatureCheckedArgs : EventArgs
    {
        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="count">the number of features checked so far</param>
        public FeatureCheckedArgs(int count)
        {
            Count = count;
        }

        #endregion

        #region Properties

        /// <summary>
        /// the number of features checked so far
        /// </summary>
        public int Count { get; private set; }

        #endregion
    }

    /// <summary>
    /// Custom event arguments for MicroGapUpdate's FeatureReplaced event
    /// </summary>
    public class FeatureReplaceArgs : EventArgs
    {
        #region Members

        private string[] _values;

        #endregion

        #region Constructors

        /// <summary>
        /// Constructor
        /// </summary>
        /// <param name="values">old OID, new OID, permanent identifier</param>
        public FeatureReplaceArgs(List<string> values)
        {
            _values = values.ToArray();
        }

        #endregion

        #region Methods

        /// <summary>
        /// get the values
        /// </summary>
        /// <returns>old OID, new OID, permanent identifier</returns>
        public string[] Values()
        {
            return _values;
        }

        #endregion
    }
}
