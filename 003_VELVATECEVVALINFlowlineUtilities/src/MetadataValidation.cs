// Looks up the NHDFeatureToMetadata links of features.
using ESRI.ArcGIS.Geodatabase;
using VELVATEC.EVVALIN.FlowlineUtilities.Properties;

namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    public static class MetadataValidation
    {
        // True when the metadata table in the class's workspace already links permId to processId.
        public static bool MetadataRecordExists(IFeatureClass fc, string permId, string processId)
        {
            ITable table = ((IFeatureWorkspace)((IDataset)fc).Workspace).OpenTable(Settings.Default.Table_NHDFeatureToMetadata);
            int p = table.FindField(Settings.Default.Field_PermID), m = table.FindField(Settings.Default.Field_MetaProcID);
            ICursor cursor = table.Search(null, false);
            for (IRow r = cursor.NextRow(); r != null; r = cursor.NextRow())
                if (r.get_Value(p).ToString() == permId && r.get_Value(m).ToString() == processId) return true;
            return false;
        }
    }
}
