/*
 * Cleans up and re-points NHDPlusFlow records for flowlines that are out of the network and
 * digitized in flow direction. UpdateNHDPlusFlow opens the flowline feature class and flow table
 * by the names given to the constructor and collects the permanent IDs of flowlines with InNetwork
 * = 0 and FlowDir = 1. It then builds IN clauses on the from and to ID fields and runs three steps
 * in order: remove duplicate flows, mark the matching side with a direction code and the ID "0",
 * and delete rows where both sides are now "0". Any failure is wrapped in an ApplicationException,
 * and the finish message is logged either way.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using System.Reflection;
using ADF = ESRI.ArcGIS.ADF;
using esriGeodatabase = ESRI.ArcGIS.Geodatabase;
using Util = VELVATEC.EVVALIN.NHDUtilities.Utilities;
using log4net;
using log4net.Core;

namespace VELVATEC.EVVALIN.NHDUtilities.UpdateFlowsNHDPlus
{
    public class NHDPlusFlowUpdate
    {
        #region " Enumerators "
        /// <summary>
        /// Member names double as field names through ToString, so renaming a member changes the
        /// field that is queried and written.
        /// </summary>
        public enum eusgs_FieldName
        {
            Direction,
            FlowDir,
            FROM_PERMANENT_IDENTIFIER,
            InNetwork,
            PERMANENT_IDENTIFIER,
            TO_PERMANENT_IDENTIFIER,
        }
        public enum eusgs_PermIDType
        {
            FromPermID,
            ToPermID,
        }
        public enum eusgs_ESRIDatabaseType
        {
            None = 1,
            FileGeodatabase = 2,
            PersonalGeodatabase = 3
        }
        #endregion " Enumerators "

    #region " Variables "
        [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
        private ILog _Log;

        [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
        private String _Name_NHDFlowline;

        [DebuggerBrowsableAttribute(DebuggerBrowsableState.Never)]
        private String _Name_NHDFlow;
    #endregion 'Variables

    #region " Constructor "        
        /// <summary>
        /// The logger is obtained for this class's type at Level.All; an empty sFileName_Log is
        /// passed through to the session handler unchanged.
        /// </summary>
        public NHDPlusFlowUpdate(string sName_NhdFlowline, string sName_NhdFlow, string sFileName_Log = "")
        {
            _Name_NHDFlow = sName_NhdFlow;
            _Name_NHDFlowline = sName_NhdFlowline;

            Type pType_CurrentClass = MethodBase.GetCurrentMethod().DeclaringType;
            Log = Util.SessionHandler.GetLogger(pType_CurrentClass, Level.All, sFileName_Log);
        }
    #endregion " Constructor "

    #region " Properties "
        private ILog Log
        {
            get { return _Log; }
            set { _Log = value; }
        }
        public string Name_NHDFlowline
        {
            get { return _Name_NHDFlowline; }
        }
        public string Name_NHDFlow
        {
            get { return _Name_NHDFlow; }
        }
    #endregion " Properties "

    #region " Public Methods "        
        /*
         * Updates the NHDPlusFlow table for NHDPlus Flowlines that are not in the network and are digitized in flow direction.
         * Also includes error handling.
         */
        public void UpdateNHDPlusFlow(esriGeodatabase.IWorkspace pWorkspace)
        {
            // Both lookups must succeed before any edit; a missing class or table throws, and the
            // catch below rewraps it.
            try
            {
                Util.SessionHandler.LogInfo("--Start: 'Updating NHDPlus flows'", Log);
                esriGeodatabase.IFeatureClass pFC_NHDFlowline = Util.UtilityHelper.GetESRIFeatureClass(pWorkspace, Name_NHDFlowline);
                if (pFC_NHDFlowline == null)
                    throw new NullReferenceException(string.Format("{0} FeatureClass.", Name_NHDFlowline));

                esriGeodatabase.ITable pTable_NHDFlowLine = (esriGeodatabase.ITable)pFC_NHDFlowline;
                esriGeodatabase.ITable pTable_NHDFlow = Util.UtilityHelper.GetESRITable(pWorkspace, Name_NHDFlow);
                if (pTable_NHDFlow == null)
                    throw new NullReferenceException(string.Format("{0} table.", Name_NHDFlow));

                // Key indexes
                string sFieldName_Direction = eusgs_FieldName.Direction.ToString();
                // These indexes are used only by UpdateFlowRecords to fill its row buffer;
                // GetDuplicateFlowOID looks up its own indexes.
                int iField_Direction = Convert.ToInt32(Util.UtilityHelper.GetFieldIndex(pTable_NHDFlow, sFieldName_Direction));

                string sFieldName_FromPermId = eusgs_FieldName.FROM_PERMANENT_IDENTIFIER.ToString();
                int iField_FromPermId = Convert.ToInt32(Util.UtilityHelper.GetFieldIndex(pTable_NHDFlow, sFieldName_FromPermId));
            
                string sFieldName_ToPermId = eusgs_FieldName.TO_PERMANENT_IDENTIFIER.ToString();
                int iField_ToPermId = Convert.ToInt32(Util.UtilityHelper.GetFieldIndex(pTable_NHDFlow, sFieldName_ToPermId));
                
                List<string> oList_Col = GetFlowlineNotInNetworkAndWithDigitize(pTable_NHDFlowLine); 
                // With no matching flowlines, nothing is queried or edited and only the start and
                // finish messages are logged.
                if (oList_Col.Count > 0)
                {
                    // Single quotes are doubled so an ID stays one SQL literal. For example, IDs A
                    // and B'C join to A','B''C, which the format below wraps as ('A','B''C').
                    string sPermIds = string.Join("','", oList_Col.Select(x => x == null ? x : x.Replace("'", "''")).ToArray());

                    string sWhereClause_From = string.Format("{0} in ('{1}')", sFieldName_FromPermId, sPermIds);
                    // The same two clauses feed both the duplicate removal and the update, so both
                    // steps act on the same flowline ID set.
                    string sWhereClause_To = string.Format("{0} in ('{1}')", sFieldName_ToPermId, sPermIds);

                    // Check for duplicates and delete duplicates
                    DeleteDuplicateFlows(pTable_NHDFlow, sWhereClause_From, sFieldName_FromPermId);
                    DeleteDuplicateFlows(pTable_NHDFlow, sWhereClause_To, sFieldName_ToPermId);

                    // Update based on the collection of permIds from NHD Flowline
                    UpdateFlowRecords(pTable_NHDFlow, sFieldName_Direction, iField_Direction, sFieldName_FromPermId, iField_FromPermId, sWhereClause_From);
                    // Duplicates must already be gone here, because this update overwrites the
                    // matched ID with "0", after which the rows could no longer be grouped by that
                    // ID.
                    UpdateFlowRecords(pTable_NHDFlow, sFieldName_Direction, iField_Direction, sFieldName_ToPermId, iField_ToPermId, sWhereClause_To);

                    // Delete flow records where zero == zero
                    string sWhereClause = string.Format("{0} = '0' and {1} = '0'", sFieldName_FromPermId, sFieldName_ToPermId);
                    // A row whose from and to IDs were both in the set has been set to "0" by both
                    // updates, so it is removed here.
                    DeleteFlowRecords(pTable_NHDFlow, sWhereClause);
                }
            }
            catch (Exception oEx)
            {
                // The inner exception carries the original cause, including the null-lookup
                // messages above.
                throw new ApplicationException("Unable to update NHDPlus Flow records.", oEx);
            }
            finally
            {
                Util.SessionHandler.LogInfo("--Finish: 'Updating NHDPlus flows'", Log);
            }
        }
        #endregion 'End Public Methods
    #region " Private Methods "
        /// <summary>
        /// Deletes every surplus row found by GetDuplicateFlowOID in one DeleteSearchedRows call,
        /// keyed on OBJECTID.
        /// </summary>
        private void DeleteDuplicateFlows(esriGeodatabase.ITable pTable_NhdFlow, string sWhereClause, string sFieldName_Key)
        {
            List<int> oCol_OID = GetDuplicateFlowOID(pTable_NhdFlow, sWhereClause, sFieldName_Key);

            if (oCol_OID.Count > 0)
            {
                string sIds = string.Join(",", oCol_OID.Select(x => x.ToString()).ToArray());
                // For example, surplus OIDs 5 and 9 give OBJECTID in (5,9).
                string sWhereClause_Delete = string.Format("OBJECTID in ({0})", sIds);

                // Delete records
                DeleteFlowRecords(pTable_NhdFlow, sWhereClause_Delete);
            }
        }
        /// <summary>
        /// Returns permanent IDs from flowlines with InNetwork = 0 and FlowDir = 1, using the
        /// shared helper query.
        /// </summary>
        private List<string> GetFlowlineNotInNetworkAndWithDigitize(esriGeodatabase.ITable pTable_NhdFlowline)
        {
            string sWhereClause = string.Format("{0} = 0 AND {1} = 1", eusgs_FieldName.InNetwork.ToString(), eusgs_FieldName.FlowDir.ToString());
            return Util.UtilityHelper.GetPermIDByQuery(pTable_NhdFlowline, sWhereClause);
        }
        /// <summary>
        /// Sets the direction code and blanks the ID field to "0" on every row that matches
        /// sWhereClause. It returns true only when at least one row matched.
        /// </summary>
        private bool UpdateFlowRecords(esriGeodatabase.ITable pTable_NhdFlow, 
            string sFieldName_Direction, int iIndex_Direction, string sFieldName_FromOrToPermId, int iIndex_PermId, string sWhereClause )
        {
            bool result = false;

            // Define query message
            esriGeodatabase.IQueryFilter pQueryFilter_Th = new esriGeodatabase.QueryFilterClass();
            pQueryFilter_Th.WhereClause = sWhereClause;
            // SubFields restricts the update query to the two fields the buffer writes.
            pQueryFilter_Th.SubFields = string.Format("{0}, {1}", sFieldName_Direction, sFieldName_FromOrToPermId);

            // Update records if count > 0            
            int iRecordCount = pTable_NhdFlow.RowCount(pQueryFilter_Th);
            // The count check skips creating the row buffer when nothing matches.
            if (iRecordCount > 0)
            {
                using (ADF.ComReleaser pComReleaser_Th = new ADF.ComReleaser())
                {
                    // Create row buffer
                    esriGeodatabase.IRowBuffer pRowBuffer_Th = pTable_NhdFlow.CreateRowBuffer();
                    pComReleaser_Th.ManageLifetime(pRowBuffer_Th);

                    // Set values on buffer
                    if (String.Compare(sFieldName_FromOrToPermId, eusgs_FieldName.FROM_PERMANENT_IDENTIFIER.ToString(), true) == 0)
                        pRowBuffer_Th.Value[iIndex_Direction] = 712; // From
                    else
                        pRowBuffer_Th.Value[iIndex_Direction] = 713; // To
                    // "0" is the marker the final delete in UpdateNHDPlusFlow looks for on both ID
                    // fields.
                    pRowBuffer_Th.Value[iIndex_PermId] = "0";

                    // Perform the update
                    pTable_NhdFlow.UpdateSearchedRows(pQueryFilter_Th, pRowBuffer_Th);
                }
                // The ComReleaser block has already released the buffer by this point.
                result = true;
            }
            return result;
        }
        /// <summary>
        /// Loads every row matching sWhereClause and returns the OIDs of all but the first row of
        /// each group that shares the opposite-side permanent ID. For example, with key FROM and
        /// rows 3, 7 and 8 all having TO ID X, it returns 7 and 8.
        /// </summary>
        private List<int> GetDuplicateFlowOID(esriGeodatabase.ITable pTable_NhdFlow, string sWhereClause, string sName_KeyField)
        {
            List<int> oCol = new List<int>();
            int iIndex_FromPermId;
            int iIndex_ToPermId;
            int iIndex_Direction;
            int iRowCount = 0;

            esriGeodatabase.IQueryFilter pQueryFilter_TH = new esriGeodatabase.QueryFilterClass();

            try
            {
                // Field indexes are resolved by name here, independently of the indexes the caller
                // computed.
                iIndex_FromPermId = pTable_NhdFlow.FindField(eusgs_FieldName.FROM_PERMANENT_IDENTIFIER.ToString());
                iIndex_ToPermId = pTable_NhdFlow.FindField(eusgs_FieldName.TO_PERMANENT_IDENTIFIER.ToString());
                iIndex_Direction = pTable_NhdFlow.FindField("DIRECTION");

                pQueryFilter_TH.WhereClause = sWhereClause;

                iRowCount = pTable_NhdFlow.RowCount(pQueryFilter_TH);

                // A single matching row cannot form a duplicate, so the scan runs only when more
                // than one row matches.
                if (iRowCount > 1)
                {
                    // Query table for these permids and add values to a collection 
                    List<FlowItem> oLst_Temp = new List<FlowItem>();
                    using (ADF.ComReleaser pComReleaser_TH = new ADF.ComReleaser())
                    {
                        // A non-recycling cursor returns a separate row object each time, and each
                        // one is released after its values are copied.
                        esriGeodatabase.ICursor pCursor_Th = pTable_NhdFlow.Search(pQueryFilter_TH, false);
                        pComReleaser_TH.ManageLifetime(pCursor_Th);

                        esriGeodatabase.IRow pRow_Th = pCursor_Th.NextRow();
                        while (pRow_Th != null)
                        {
                            FlowItem oRecord_Th = new FlowItem()
                            {
                                OID = pRow_Th.OID,
                                Direction = Convert.ToInt32(pRow_Th.Value[iIndex_Direction]),
                                PermID_From = pRow_Th.Value[iIndex_FromPermId].ToString(),
                                PermID_To = pRow_Th.Value[iIndex_ToPermId].ToString()
                            };
                            // Add flowlines to loop container
                            oLst_Temp.Add(oRecord_Th);
                            // The row is released as soon as its values have been copied, so the
                            // loop does not hold COM references.
                            ADF.ComReleaser.ReleaseCOMObject(pRow_Th);

                            // Move to next record
                            pRow_Th = pCursor_Th.NextRow();
                        }
                    }
                    // If key is FROM PERMID then get duplicates from TO PERMID
                    if (sName_KeyField.ToUpper().Equals(eusgs_FieldName.FROM_PERMANENT_IDENTIFIER.ToString()))
                    {
                        // With the FROM key, rows already share a FROM ID from the set, so a
                        // repeated TO ID marks a duplicate flow. The first item in each group, in
                        // cursor order, is the one kept.
                        var duplicates = oLst_Temp.GroupBy(x => x.PermID_To).Where(g => g.Count() > 1);
                        foreach (var oDuplicates in duplicates)
                        {
                            // OIDs are collected in group order, so removing index 0 keeps the
                            // first row the cursor returned.
                            List<int> oColFlow_Temp = new List<int>();
                            foreach (FlowItem oRecord in oDuplicates)
                                oColFlow_Temp.Add(oRecord.OID);

                            // Remove the first record
                            oColFlow_Temp.RemoveAt(0);
                            
                            // Add the rest to the return collection
                            oCol.AddRange(oColFlow_Temp);
                        }
                    }
                    else
                    {
                        // With any key other than FROM, rows are grouped by their FROM ID, which
                        // mirrors the branch above.
                        var duplicates = oLst_Temp.GroupBy(x => x.PermID_From).Where(g => g.Count() > 1);
                        foreach (var oDuplicates in duplicates)
                        {
                            List<int> oColFlow_Temp = new List<int>();
                            foreach (FlowItem oRecord in oDuplicates)
                                oColFlow_Temp.Add(oRecord.OID);

                            // Remove the first record
                            oColFlow_Temp.RemoveAt(0);

                            // Add the rest to the return collection
                            oCol.AddRange(oColFlow_Temp);
                        }
                    }
                }
            }
            catch (Exception oEx)
            {
                // Failures from field lookup, counting or reading rows are rewrapped with this
                // message.
                throw new ApplicationException("Unable to find duplicate Flow records.", oEx);
            }
            return oCol;
        }
        /// <summary>
        /// Deletes every row matching sWhereClause with one DeleteSearchedRows call. The return
        /// value is true whenever the call does not throw.
        /// </summary>
        private bool DeleteFlowRecords(esriGeodatabase.ITable pTable_NhdFlow, string sWhereClause)
        {
            esriGeodatabase.IQueryFilter pQueryFilter_Th = new esriGeodatabase.QueryFilterClass();
            pQueryFilter_Th.WhereClause = sWhereClause;
            // Limiting SubFields to the OID field keeps the delete query to the one field needed
            // to identify rows.
            pQueryFilter_Th.SubFields = pTable_NhdFlow.OIDFieldName;

            // Perform the delete
            pTable_NhdFlow.DeleteSearchedRows(pQueryFilter_Th);
            return true;
        }
    #endregion " Private Methods "
    }
}
