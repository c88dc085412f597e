/*
 * Holds one NHDPlusFlow row's object ID, direction code and from/to permanent identifiers as plain
 * get/set properties, so GetDuplicateFlowOID can copy cursor rows into memory and group them after
 * the cursor is released.
 */
namespace VELVATEC.EVVALIN.NHDUtilities.UpdateFlowsNHDPlus
{
    public class FlowItem
    {
        private string _sPermID_From;
        private string _sPermID_To;
        /// <summary>
        /// ObjectID of the copied row; for each duplicate group, the IDs of all but the first
        /// member are what get deleted.
        /// </summary>
        private int _iObjectID;
        private int _iDirection;

        public FlowItem()
        {            
        }

        public string PermID_From
        {
            get
            {
                return _sPermID_From;
            }
            set
            {
                _sPermID_From = value;
            }
        }
        public string PermID_To
        {
            get
            {
                return _sPermID_To;
            }
            set
            {
                _sPermID_To = value;
            }
        }
        public int Direction
        {
            get
            {
                return _iDirection;
            }
            set
            {
                _iDirection = value;
            }
        }
        public int OID
        {
            get
            {
                return _iObjectID;
            }
            set
            {
                _iObjectID = value;
            }
        }
    }
}
