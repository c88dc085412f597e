namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    using ESRI.ArcGIS.Geodatabase;
    using VELVATEC.EVVALIN.FlowlineUtilities.Properties;

    /// <summary>
    /// Provides methods to look up the NHDFeatureToMetadata records of features.
    /// </summary>
    public static class MetadataValidation
    {
        #region Methods

        /// <summary>
        /// Determines if the metadata table in the feature class's workspace already links the permanent identifier to the process id.
        /// </summary>
        /// <param name="fc">The feature class.</param>
        /// <param name="permId">The PERMANENT_IDENTIFIER.</param>
        /// <param name="processId">The meta process id.</param>
        /// <returns>True if the record exists.</returns>
        public static bool MetadataRecordExists(IFeatureClass fc, string permId, string processId)
        {
            ITable table = ((IFeatureWorkspace)((IDataset)fc).Workspace).OpenTable(Settings.Default.Table_NHDFeatureToMetadata);
            int p = table.FindField(Settings.Default.Field_PermID), m = table.FindField(Settings.Default.Field_MetaProcID);
            ICursor cursor = table.Search(null, false);
            for (IRow r = cursor.NextRow(); r != null; r = cursor.NextRow())
            {
                if (r.get_Value(p).ToString() == permId && r.get_Value(m).ToString() == processId)
                {
                    return true;
                }
            }

            return false;
        }

        #endregion
    }
}
