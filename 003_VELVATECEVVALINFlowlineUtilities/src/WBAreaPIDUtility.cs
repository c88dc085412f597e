/*
 * Chooses and writes the WBAREA_PERMANENT_IDENTIFIER value of NHDFlowline features from the
 * NHDWaterbody and NHDArea polygons they touch. The constructor opens the three feature classes
 * and the metadata table once, and every later method works through those shared handles.
 * GetBestWBAreaPID gathers the PIDs of every intersecting waterbody and area. When several are
 * found and the flowline's current value is not among them, DetermineBestWBAreaPID ranks
 * candidates by ftype groups and uses FlowlineWithinArea to test containment. FixAllWBAreaPIDs and
 * FixWBAreaPID compare that best value with GetCurrentWBAreaPID, write it back when they differ,
 * and may add a NHDFEATURETOMETADATA row for the change.
 */
namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.InteropServices;
    using System.Windows.Forms;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;

    /// <summary>
    /// Provides methods to perform WBAreaPID utility functions.
    /// </summary>
    public class WBAreaPIDUtility
    {
        #region Members

        /// <summary>
        /// The constructor opens the class handles below from this workspace, and the writers cast
        /// it to IWorkspaceEdit, so it must support that interface or the cast throws.
        /// </summary>
        private IFeatureWorkspace _featureWorkspace;
        /// <summary>
        /// These handles are opened once and reused by every search. NHDWaterbody and NHDArea
        /// supply candidate polygons, and NHDFlowline is re-queried by PID for containment tests.
        /// </summary>
        private IFeatureClass _waterbodyFeatureClass;
        private IFeatureClass _areaFeatureClass;
        private IFeatureClass _flowlineFeatureClass;
        /// <summary>
        /// Receives the metadata rows written for each changed flowline, filled with META_PROCESSID
        /// and PERMANENT_IDENTIFIER.
        /// </summary>
        private ITable _featureToMetaTable;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="WBAreaPIDUtility"/> class.
        /// </summary>
        /// <param name="featureWorkspace">An OpenFileGDB that contains one each of the following feature classes: NHDWaterbody, NHDArea, NHDFlowline.</param>
        public WBAreaPIDUtility(IFeatureWorkspace featureWorkspace)
        {
            _featureWorkspace = featureWorkspace;
            _waterbodyFeatureClass = featureWorkspace.OpenFeatureClass("NHDWaterbody");
            _areaFeatureClass = featureWorkspace.OpenFeatureClass("NHDArea");
            _flowlineFeatureClass = featureWorkspace.OpenFeatureClass("NHDFlowline");
            _featureToMetaTable = _featureWorkspace.OpenTable("NHDFEATURETOMETADATA");
        }

        #endregion

        #region Methods

        /// <summary>
        /// Gets the WBAreaPID from the given flowline feature.
        /// </summary>
        /// <param name="flowlineFeature">The flowline feature.</param>
        /// <returns>The WBAreaPID in the current flowlineFeature.</returns>
        public string GetCurrentWBAreaPID(IFeature flowlineFeature)
        {
            // A null field becomes the empty string, which matches the empty result
            // GetBestWBAreaPID gives when nothing intersects, so such flowlines compare equal and
            // the fix methods leave them unchanged.
            if (flowlineFeature.get_Value(flowlineFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER")) == System.DBNull.Value)
            {
                return string.Empty;
            }
            else
            {
                // Any non-null value is returned through ToString, so the fix methods compare the
                // field as text.
                return flowlineFeature.get_Value(flowlineFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER")).ToString();
            }
        }

        /// <summary>
        /// Gets the best WBAreaPID based on the given flowline feature and schema rules.
        /// </summary>
        /// <param name="flowlineFeature">The flowline feature.</param>
        /// <returns>The best WBAreaPID based on the schema rules.</returns>
        public string GetBestWBAreaPID(IFeature flowlineFeature)
        {
            string bestWBAreaPID = string.Empty;

            // collect the PIDs of all intersecting Waterbody and Area features
            IList<string> WBAreaPIDsFromDatabase = new List<string>();

            // The relation is intersects, not contains, so any waterbody or area that merely
            // touches the flowline becomes a candidate here; containment is tested only later, in
            // DetermineBestWBAreaPID.
            ISpatialFilter spatialFilter = new SpatialFilterClass();
            spatialFilter.Geometry = flowlineFeature.ShapeCopy;
            spatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects;

            // A non-recycling cursor returns each feature as a separate object. PIDs are read as
            // text, and a null PID (DBNull) becomes an empty-string entry.
            IFeatureCursor featureCursor = _waterbodyFeatureClass.Search(spatialFilter, false);
            IFeature testFeature = featureCursor.NextFeature();
            while (testFeature != null)
            {
                WBAreaPIDsFromDatabase.Add(testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString());
                testFeature = featureCursor.NextFeature();
            }

            // The first cursor is released before the same filter is reused against NHDArea, so
            // waterbody and area PIDs end up in one list, waterbodies first.
            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);
            featureCursor = _areaFeatureClass.Search(spatialFilter, false);
            testFeature = featureCursor.NextFeature();
            while (testFeature != null)
            {
                WBAreaPIDsFromDatabase.Add(testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString());
                testFeature = featureCursor.NextFeature();
            }

            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);

            // Duplicates are kept, so the count is of hits, not distinct PIDs. One hit is chosen
            // directly, while two hits with the same PID give a count of 2 and go through the
            // tie-break below.
            if (WBAreaPIDsFromDatabase.Count() == 0)
            {
                bestWBAreaPID = string.Empty;
            }
            else if (WBAreaPIDsFromDatabase.Count() == 1)
            {
                // A single candidate is taken without any containment or ftype check, so a
                // flowline that only touches one polygon's edge still gets that polygon's PID.
                bestWBAreaPID = WBAreaPIDsFromDatabase.ElementAt(0);
            }
            else
            {
                if (flowlineFeature.get_Value(flowlineFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER")) == null)
                {
                    bestWBAreaPID = DetermineBestWBAreaPID(flowlineFeature);
                }
                else if (WBAreaPIDsFromDatabase.Contains(flowlineFeature.get_Value(flowlineFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER")).ToString()))
                {
                    // The current value is kept when it is one of the intersecting PIDs. For
                    // example, candidates {A, B} with current value B return B without running the
                    // ftype ranking.
                    bestWBAreaPID = flowlineFeature.get_Value(flowlineFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER")).ToString();
                }
                else
                {
                    // Otherwise DetermineBestWBAreaPID decides, and it may return empty when no
                    // candidate contains the flowline, even though several intersect it.
                    bestWBAreaPID = DetermineBestWBAreaPID(flowlineFeature);
                }
            }

            return bestWBAreaPID;
        }

        /// <summary>
        /// Examines all flowline features and updates the WBAreaPID to one that conforms to schema rules.
        /// </summary>
        /// <param name="metaProcessId">The meta process id used for all metadata records.</param>
        public void FixAllWBAreaPIDs(string metaProcessId)
        {
            // Holds the OID of the flowline being processed so an exception can carry it, for
            // example a message starting with "Flowline OID 17".
            string currentSession = string.Empty;
            try
            {
                IWorkspaceEdit workspaceEdit = (IWorkspaceEdit)_featureWorkspace;
                // One edit session without undo/redo and a single edit operation cover the whole
                // run, so all flowline stores and metadata inserts are saved together by
                // StopEditing(true) at the end.
                workspaceEdit.StartEditing(false);
                workspaceEdit.StartEditOperation();

                // The insert cursor buffers rows (useBuffering true), so they may stay in memory
                // until Flush below. The single row buffer is refilled and reinserted for each new
                // metadata row.
                ICursor featureToMetaCursor = _featureToMetaTable.Insert(true);
                IRowBuffer featureToMetaBuffer = _featureToMetaTable.CreateRowBuffer();

                IQueryFilter queryFilter = new QueryFilterClass();
                // Only flowlines with ftype 558 are examined; all others keep their current value.
                queryFilter.WhereClause = "ftype = 558";

                IFeatureCursor searchResultsCursor = _flowlineFeatureClass.Search(queryFilter, false);
                IFeature testFeature = searchResultsCursor.NextFeature();
                string bestWBAreaPID = string.Empty;
                while (testFeature != null)
                {
                    currentSession = "Flowline OID " + testFeature.OID.ToString();
                    // Each flowline costs two spatial searches in GetBestWBAreaPID, plus
                    // per-candidate containment queries whenever ranking is needed.
                    bestWBAreaPID = GetBestWBAreaPID(testFeature);
                    if (bestWBAreaPID != GetCurrentWBAreaPID(testFeature))
                    {
                        // update the WBAreaPID to the "best" choice
                        testFeature.set_Value(testFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER"), bestWBAreaPID);
                        testFeature.Store();

                        // update the metadata
                        if (metaProcessId != string.Empty)
                        {
                            // An empty metaProcessId skips metadata entirely. Otherwise the
                            // flowline's PID is read, and a null reference becomes an empty string
                            // before the existence check.
                            object testPID = testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER"));
                            string testPIDString = string.Empty;
                            if (testPID != null)
                            {
                                testPIDString = testPID.ToString();
                            }

                            // A row is added only when MetadataValidation.MetadataRecordExists
                            // returns false for this flowline class, PID and process id.
                            if (!MetadataValidation.MetadataRecordExists(testFeature.Class as IFeatureClass, testPIDString, metaProcessId))
                            {
                                featureToMetaBuffer.set_Value(featureToMetaBuffer.Fields.FindField("META_PROCESSID"), metaProcessId);
                                // The PID is read from the feature again through ToString,
                                // separately from testPIDString.
                                featureToMetaBuffer.set_Value(featureToMetaBuffer.Fields.FindField("PERMANENT_IDENTIFIER"), testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString());
                                featureToMetaCursor.InsertRow(featureToMetaBuffer);
                            }
                        }
                    }

                    testFeature = searchResultsCursor.NextFeature();
                }

                // The search cursor is released before the buffered inserts are flushed and the
                // edit operation is closed.
                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(searchResultsCursor);

                // Flush pushes the buffered metadata rows to the table before the edit operation
                // stops and the edits are saved.
                featureToMetaCursor.Flush();

                workspaceEdit.StopEditOperation();
                workspaceEdit.StopEditing(true);
            }
            catch (Exception ex)
            {
                // Any failure is rethrown with the current flowline's OID text placed directly
                // before the inner message, and the original exception is kept as InnerException.
                throw new System.ApplicationException(currentSession + ex.Message, ex);
            }
        }

        /// <summary>
        /// Determines if an update is required for the WBAreaPID.  Changes the value of the WBAreaPID to one that conforms with schema rules, if necessary.
        /// </summary>
        /// <param name="flowlineFeature">The flowline feature.</param>
        /// <param name="metaProcessId">The meta data process id.</param>
        /// <param name="startEditSession">True to start and stop an edit session around the update.</param>
        /// <returns>True if updated, false if not.</returns>
        public bool FixWBAreaPID(IFeature flowlineFeature, string metaProcessId, bool startEditSession)
        {
            bool updated = false;
            
            IWorkspaceEdit workspaceEdit = (IWorkspaceEdit)_featureWorkspace;

            // When startEditSession is false, no session or operation is opened or closed here.
            // The store and the row insert then join whatever edit state the caller has set up,
            // and the caller decides whether they are saved.
            if(startEditSession)
            {
                workspaceEdit.StartEditing(false);
                workspaceEdit.StartEditOperation();
            }

            string bestWBAreaPID = GetBestWBAreaPID(flowlineFeature);
            // This is the same comparison as in the batch method: a null field and an empty best
            // PID compare equal, so nothing is written.
            if (bestWBAreaPID != GetCurrentWBAreaPID(flowlineFeature))
            {
                flowlineFeature.set_Value(flowlineFeature.Fields.FindField("WBAREA_PERMANENT_IDENTIFIER"), bestWBAreaPID);
                flowlineFeature.Store();
                // Only a changed value makes the method return true; the metadata work below never
                // affects the result.
                updated = true;

                // update the metadata
                if (metaProcessId != string.Empty)
                {
                    object testPID = flowlineFeature.get_Value(flowlineFeature.Fields.FindField("PERMANENT_IDENTIFIER"));
                    string testPIDString = string.Empty;
                    if (testPID != null)
                    {
                        testPIDString = testPID.ToString();
                    }

                    if (!MetadataValidation.MetadataRecordExists(flowlineFeature.Class as IFeatureClass, testPIDString, metaProcessId))
                    {
                        // Unlike the batch method, each metadata row is created and stored on its
                        // own, with no insert cursor to flush.
                        IRow newRow = _featureToMetaTable.CreateRow();
                        newRow.set_Value(newRow.Fields.FindField("META_PROCESSID"), metaProcessId);
                        newRow.set_Value(newRow.Fields.FindField("PERMANENT_IDENTIFIER"), flowlineFeature.get_Value(flowlineFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString());
                        newRow.Store();
                    }
                }
            }

            if(startEditSession)
            {
                workspaceEdit.StopEditOperation();
                // StopEditing(true) saves both the flowline change and any metadata row added
                // above.
                workspaceEdit.StopEditing(true);
            }

            // A full garbage collection runs on every call, including calls where nothing changed.
            GC.Collect();

            return updated;
        }

        /// <summary>
        /// Determines and returns the best WBAreaPID to be used based on schema rules and the given flowline feature.
        /// </summary>
        /// <param name="flowlineFeature">The flowline feature.</param>
        /// <returns>The best WBAreaPID based on the given flowline feature.</returns>
        private string DetermineBestWBAreaPID(IFeature flowlineFeature)
        {
            // The passes below run only while no PID has been chosen, so they act as a priority
            // order: 390 waterbodies first, then areas 460, 436 and 336 one at a time, then the
            // other waterbody ftypes, then the other area ftypes.
            string bestWBAreaPID = string.Empty;
            // This value is shared by every pass. Within a pass, the containing feature with the
            // highest OID wins: containing features with OIDs 12 and 40 give the PID of OID 40. A
            // feature needs an OID above 0 to be picked.
            long greatestOID = 0;

            // The flowline's own PID is used to find it again in FlowlineWithinArea, instead of
            // testing its geometry directly.
            string permanentID = flowlineFeature.get_Value(flowlineFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString();

            ISpatialFilter spatialFilter = new SpatialFilterClass();
            spatialFilter.Geometry = flowlineFeature.ShapeCopy;
            spatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects;
            // Candidates must still intersect the flowline. Only this where clause changes from
            // pass to pass; the geometry and the relation stay fixed.
            spatialFilter.WhereClause = "ftype = 390";

            // Look for a Lake/Pond feature that contains the flowline
            IFeatureCursor featureCursor = _waterbodyFeatureClass.Search(spatialFilter, false);
            IFeature testFeature = featureCursor.NextFeature();
            while (testFeature != null)
            {
                // Intersection alone is not enough here: the polygon must contain the flowline,
                // directly or within a small buffer.
                if (FlowlineWithinArea(permanentID, testFeature.ShapeCopy))
                {
                    if (testFeature.OID > greatestOID)
                    {
                        bestWBAreaPID = testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString();
                        greatestOID = testFeature.OID;
                    }
                }

                testFeature = featureCursor.NextFeature();
            }

            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);

            // Each area ftype is searched separately, in this order, so a containing 460 area
            // beats any 436 or 336 area even when its OID is lower.
            foreach (string ftype in "460;436;336".Split(';'))
            {
                if (bestWBAreaPID.Equals(string.Empty))
                {
                    spatialFilter.WhereClause = "ftype = " + ftype;

                    featureCursor = _areaFeatureClass.Search(spatialFilter, false);
                    testFeature = featureCursor.NextFeature();
                    while (testFeature != null)
                    {
                        if (FlowlineWithinArea(permanentID, testFeature.ShapeCopy))
                        {
                            if (testFeature.OID > greatestOID)
                            {
                                bestWBAreaPID = testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString();
                                greatestOID = testFeature.OID;
                            }
                        }

                        testFeature = featureCursor.NextFeature();
                    }

                    ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);
                }
            }

            // Look for other containing Waterbody features
            if (bestWBAreaPID.Equals(string.Empty))
            {
                // This pass is reached only when no earlier pass picked a PID. All listed ftypes
                // compete in one search, so the highest containing OID wins regardless of which of
                // these ftypes it has.
                spatialFilter.WhereClause = "ftype in (466, 493, 361, 378)";

                featureCursor = _waterbodyFeatureClass.Search(spatialFilter, false);
                testFeature = featureCursor.NextFeature();
                while (testFeature != null)
                {
                    if (FlowlineWithinArea(permanentID, testFeature.ShapeCopy))
                    {
                        if (testFeature.OID > greatestOID)
                        {
                            bestWBAreaPID = testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString();
                            greatestOID = testFeature.OID;
                        }
                    }

                    testFeature = featureCursor.NextFeature();
                }

                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);
            }

            if (bestWBAreaPID.Equals(string.Empty))
            {
                // This is the last fallback, and it also competes across all its listed ftypes in
                // one search. If it finds nothing, the method returns empty.
                spatialFilter.WhereClause = "ftype in (398, 484, 362, 537, 343)";

                featureCursor = _areaFeatureClass.Search(spatialFilter, false);
                testFeature = featureCursor.NextFeature();
                while (testFeature != null)
                {
                    if (FlowlineWithinArea(permanentID, testFeature.ShapeCopy))
                    {
                        if (testFeature.OID > greatestOID)
                        {
                            bestWBAreaPID = testFeature.get_Value(testFeature.Fields.FindField("PERMANENT_IDENTIFIER")).ToString();
                            greatestOID = testFeature.OID;
                        }
                    }

                    testFeature = featureCursor.NextFeature();
                }

                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);
            }

            // The filter is reused across all passes and released only here, after the final pass.
            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(spatialFilter);
            GC.Collect();

            return bestWBAreaPID;
        }

        /// <summary>
        /// Determines if the given flowline is within the given area geometry.
        /// </summary>
        /// <param name="flowlinePID">The flowline PERMANENT_IDENTIFIER.</param>
        /// <param name="areaGeometry">The Waterbody or NHDArea geometry.</param>
        /// <returns>True if the given flowline is within the given area geometry.</returns>
        private bool FlowlineWithinArea(string flowlinePID, IGeometry areaGeometry)
        {
            // Single quotes are doubled so the PID forms a valid SQL string literal, for example
            // O'Neil becomes O''Neil. A null PID is treated as empty.
            string quotedPID = (flowlinePID ?? string.Empty).Replace("'", "''");

            ISpatialFilter spatialFilter = new SpatialFilterClass();
            spatialFilter.Geometry = areaGeometry;
            // This finds the flowline with this PID lying entirely inside the polygon. If several
            // flowlines share the PID, one match is enough.
            spatialFilter.WhereClause = "permanent_identifier = '" + quotedPID + "'";
            spatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelContains; 
            IFeatureCursor featureCursor = _flowlineFeatureClass.Search(spatialFilter, false);
            // Only the first match is fetched, and the filter and cursor are released right after.
            IFeature testFeature = featureCursor.NextFeature();

            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(spatialFilter);
            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);

            // With no strict containment, the test is retried against the polygon buffered by
            // 0.0001 in the units of its spatial reference. Flowlines lying on the boundary, or a
            // tiny way outside it, then still count.
            if (testFeature == null)
            {
                // areaGeometry is the ShapeCopy passed in by the caller, so buffering and
                // releasing it leave the stored polygon untouched.
                ITopologicalOperator topologicalOperator = (ITopologicalOperator)areaGeometry;
                spatialFilter = new SpatialFilterClass();

                try
                {
                    spatialFilter.Geometry = topologicalOperator.Buffer(0.0001);
                    spatialFilter.WhereClause = "permanent_identifier = '" + quotedPID + "'";
                    spatialFilter.SpatialRel = esriSpatialRelEnum.esriSpatialRelContains;
                    featureCursor = _flowlineFeatureClass.Search(spatialFilter, false);
                    testFeature = featureCursor.NextFeature();
                    ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(featureCursor);
                }
                catch
                {
                    // A failed buffer or search counts as not contained instead of aborting the
                    // ranking.
                    testFeature = null;
                }
                
                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(topologicalOperator);
                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(spatialFilter);

                if (testFeature == null)
                {
                    return false;
                }
                else
                {
                    // The matched feature is only released; the caller cares only whether one was
                    // found.
                    ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(testFeature);
                    return true;
                }
            }
            else
            {
                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(testFeature);
                return true;
            }
        }

        #endregion
    }
}
