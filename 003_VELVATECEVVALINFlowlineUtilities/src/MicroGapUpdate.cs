/*
 * Closes small gaps between the ends of polylines in a geodatabase feature class. Each end is
 * moved onto a shared node, and any line that lies wholly inside the buffer around that node is
 * deleted. For each endpoint, GeometryFunctions gathers nearby points, FindMostCommonPoint picks
 * the node, BufferPoint builds a polygon around it, and an update cursor near the node yields the
 * features to delete, reshape at one end or leave alone. Update, CheckFeaturesInSelectionSet and
 * ReplaceFeaturesAndGeometry each open their own edit session and loop over OIDs, while
 * CheckFeature handles one feature and opens no session. The EditMade, FeatureChecked and
 * FeatureReplaced events report deletions and endpoint moves, progress per OID, and replacements
 * made by CopyFeature.
 */
using System;
using System.Collections.Generic;
using System.Data;

using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;

using System.Runtime.InteropServices;

using GeometryFunctions = VELVATEC.EVVALIN.FlowlineUtilities.GeometryFunctions;

namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    /// <summary>
    /// Keeps no state between calls apart from subscribed event handlers. Every public method
    /// builds its own lists, dictionaries and cursors, so separate calls share only the feature
    /// class they edit.
    /// </summary>
    public class MicroGapUpdate
    {
        public MicroGapUpdate()
        {
        }

        /// <summary>
        /// Signature for FeatureChecked. Its args are built from the running count of OIDs taken
        /// from the enumerator, and that count includes OIDs whose feature could not be fetched.
        /// </summary>
        public delegate void FeatureCheckedHandler(object sender, FeatureCheckedArgs args);

        /// <summary>
        /// Raised once per OID after both ends of that feature have been handled, by the three
        /// looping methods. CheckFeature never raises it.
        /// </summary>
        public event FeatureCheckedHandler FeatureChecked;

        /// <summary>
        /// Signature for EditMade. Its args are built from a list holding one OID followed by one
        /// flag.
        /// </summary>
        public delegate void EditFeatureHandler(object sender, MicroGapUpdateArgs args);

        /// <summary>
        /// Raised before each deletion with flag 0 and before each endpoint move with flag 1, and
        /// only when the class has an OID field. ReplaceFeaturesAndGeometry raises it for deletions
        /// only and reports its moves through FeatureReplaced instead.
        /// </summary>
        public event EditFeatureHandler EditMade;

        /// <summary>
        /// Signature for FeatureReplaced. Its args wrap a three-item string list: old OID, new OID,
        /// then the identifier text built in CopyFeature.
        /// </summary>
        public delegate void FeatureReplacedHandler(object sender, FeatureReplaceArgs args);

        /// <summary>
        /// Raised only from CopyFeature, after the replacement feature is stored and before the
        /// original is deleted.
        /// </summary>
        public event FeatureReplacedHandler FeatureReplaced;

        /// <summary>
        /// Performs the MicroGap edit on the entire feature class
        /// </summary>
        /// <param name="fc">The feature class to be microgapped</param>
        public void Update(ref IFeatureClass fc)
        {
            // The workspace behind the class serves both as the container for the full selection
            // and as the IWorkspaceEdit that brackets every edit made in the loop.
            IDataset ds = (IDataset)fc;
            IFeatureWorkspace fw = (IFeatureWorkspace)(ds.Workspace);

            IPoint fromPoint, toPoint, newPoint = null;
            IPolygon polygon;
            IPolyline polyline;
            IPointArray pointArray = new PointArrayClass();
            
            // A null query filter selects every row. A feature deleted earlier in this loop, as a
            // line inside a node buffer may be, makes GetFeature fail for its OID, and the catch
            // below then skips it.
            IEnumIDs enumIds = fc.Select(null, ESRI.ArcGIS.Geodatabase.esriSelectionType.esriSelectionTypeHybrid, esriSelectionOption.esriSelectionOptionNormal, ds.Workspace).IDs;
            IFeature currentFeature = null;

            int feature_count = 0;
            // Column position of FDATE, which receives DateTime.Now on every feature whose
            // endpoint is moved. Deleted features are not stamped.
            int idx = fc.FindField("FDATE");

            IFeatureCursor checkCursor;
            IFeature checkFeature;

            // Reused for every EditMade event: one OID and one flag are added, the event is
            // raised, and the list is cleared. Each event is therefore built from exactly two
            // entries.
            List<int> oid_object_list = new List<int>();
            // Keys are the "X,Y" text of each node chosen so far in this run, and an endpoint
            // whose text matches a key is not processed again. Only the presence of a key matters;
            // every value added is 0.
            Dictionary<string, short> featuresToIgnore = new Dictionary<string, short>();
            bool featureIsTemp = false;

            // Gates every EditMade event in this method. Deletes and reshapes still happen when
            // the class has no OID field; they are just not reported.
            bool isObjectClass = fc.HasOID;

            string pt_str;

            IWorkspaceEdit wsEdit = (IWorkspaceEdit)fw;
            // The false argument starts the session without undo/redo. Each delete or reshape
            // below gets its own edit operation, and everything is saved by StopEditing(true)
            // after the loop.
            wsEdit.StartEditing(false);

            int oid;
            // IEnumIDs.Next returns -1 once every selected ID has been read.
            while ((oid = enumIds.Next()) != -1)
            {
                try
                {
                    featureIsTemp = false;
                    // If GetFeature throws, for instance because the feature was deleted while an
                    // earlier node was processed, the flag skips the geometry work. The OID is
                    // still counted for progress below.
                    currentFeature = fc.GetFeature(oid);
                }
                catch
                {
                    featureIsTemp = true;
                }
                if (!featureIsTemp)
                {
                    // Both ends are read from a geometry copy before either pass runs. The
                    // from-point pass therefore uses the original from point even if the to-point
                    // pass has already moved this feature's from point.
                    IPolyline pl = (IPolyline)(currentFeature.ShapeCopy);
                    toPoint = pl.ToPoint;
                    fromPoint = pl.FromPoint;

                    // The key is the exact text of both coordinates; X = 512.25 and Y = 4078.5
                    // give "512.25,4078.5". Points that differ in any printed digit get different
                    // keys.
                    pt_str = toPoint.X.ToString() + "," + toPoint.Y.ToString();

                    // Skipped when this end already lies exactly, to the printed digits, on a node
                    // chosen earlier in the run.
                    if (!featuresToIgnore.ContainsKey(pt_str))
                    {
                        // This first cursor only feeds GetPointArray with points from features
                        // near the raw endpoint. It is released at once because a second cursor is
                        // opened around the chosen node.
                        checkCursor = GeometryFunctions.GetUpdateFeatureCursor(fc, toPoint);
                        pointArray = GeometryFunctions.GetPointArray(checkCursor);
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                        // newPoint is the node onto which nearby ends are moved. The node's key is
                        // recorded, not the endpoint's, so an end that sits off the node is
                        // checked again when its own feature comes up; an end already moved onto
                        // the node matches the key and is skipped.
                        newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, toPoint);
                        // Dictionary.Add throws on a duplicate key, and the same node can be
                        // chosen from a different endpoint, so presence is tested first.
                        if (!featuresToIgnore.ContainsKey(newPoint.X.ToString() + "," + newPoint.Y.ToString()))
                        {
                            featuresToIgnore.Add(newPoint.X.ToString() + "," + newPoint.Y.ToString(), 0);
                        }

                        // The buffer decides deletion: a line lying wholly inside it is removed
                        // rather than reshaped.
                        polygon = GeometryFunctions.BufferPoint(newPoint);
                        // The gathered points are not needed once the node is chosen.
                        pointArray.RemoveAll();

                        // The second cursor is opened around the node, not the raw endpoint, so
                        // the features it returns can differ from those the first cursor read.
                        checkCursor =
                            GeometryFunctions.GetUpdateFeatureCursor(fc, newPoint);

                        // Each line is tested in a fixed order: inside the buffer, then its to
                        // point, then its from point, and the first test that passes wins. A line
                        // with both ends near the node therefore has only its to point moved in
                        // this pass.
                        while ((checkFeature = checkCursor.NextFeature()) != null)
                        {
                            polyline = (IPolyline)(checkFeature.ShapeCopy);

                            // Deletion is tested first, so a short line near the node is removed
                            // even though its ends would also pass the snap tests.
                            if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                            {
                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID deleted
                                    oid_object_list.Add(0);  // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    // Handlers run before the Delete below, while the feature
                                    // still exists and its OID is still valid.
                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                // Each deletion is its own edit operation inside the session
                                // opened before the loop.
                                wsEdit.StartEditOperation();
                                checkFeature.Delete();
                                wsEdit.StopEditOperation();
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                            {
                                // Lines that already end exactly on the node are left untouched:
                                // they get no FDATE stamp, event or Store.
                                if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                                {
                                    // Only the local geometry copy changes here. The feature
                                    // itself changes when Shape is assigned and Store is called
                                    // below.
                                    polyline.ToPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID);  // OID value
                                        oid_object_list.Add(1);        // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    // FDATE and the new shape are saved together by one Store
                                    // inside a single edit operation.
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                            {
                                // Reached only when the buffer and to-point tests both failed.
                                // Moves the from point onto the node in the same way.
                                if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                                {
                                    polyline.FromPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID); // OID value
                                        oid_object_list.Add(1);       // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    // Same stamp-and-store sequence as for a moved to point, in
                                    // its own edit operation.
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                        }

                        // Releases the node cursor before the from-point pass opens new cursors
                        // over the same class.
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                    }

                    // The from point goes through the same sequence. It is skipped when its text
                    // equals any recorded node, including the one just chosen for the to point.
                    pt_str = fromPoint.X.ToString() + "," + fromPoint.Y.ToString();

                    if (!featuresToIgnore.ContainsKey(pt_str))
                    {
                        checkCursor = GeometryFunctions.GetUpdateFeatureCursor(fc, fromPoint);
                        pointArray = GeometryFunctions.GetPointArray(checkCursor);
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                        // The node chosen here may differ from the to-point node. If the two are
                        // equal, the key is already present and is not added again.
                        newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, fromPoint);
                        if (!featuresToIgnore.ContainsKey(newPoint.X.ToString() + "," + newPoint.Y.ToString()))
                        {
                            featuresToIgnore.Add(newPoint.X.ToString() + "," + newPoint.Y.ToString(), 0);
                        }

                        polygon = GeometryFunctions.BufferPoint(newPoint);
                        pointArray.RemoveAll();

                        checkCursor =
                            GeometryFunctions.GetUpdateFeatureCursor(fc, newPoint);

                        while ((checkFeature = checkCursor.NextFeature()) != null)
                        {
                            polyline = (IPolyline)(checkFeature.ShapeCopy);

                            // Same order of tests as the to-point pass: delete first, then the to
                            // point, then the from point.
                            if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                            {
                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID deleted
                                    oid_object_list.Add(0);  // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                wsEdit.StartEditOperation();
                                // Deleting here can remove the very feature the outer loop is on;
                                // its later selected OIDs are then skipped by the GetFeature
                                // catch.
                                checkFeature.Delete();
                                wsEdit.StopEditOperation();
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                                {
                                    // Moves the to point of a neighbouring line found from this
                                    // feature's from-point node.
                                    polyline.ToPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID);  // OID value
                                        oid_object_list.Add(1);       // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                                {
                                    // Moves the from point of a neighbouring line onto the
                                    // from-point node.
                                    polyline.FromPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID); // OID value
                                        oid_object_list.Add(1);       // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                        }

                        // Releases the cursor of the from-point pass.
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                    }
                }

                // Counted for every OID read, fetched or not, so the final count equals the number
                // of selected IDs.
                feature_count++;

                //report progress through the Feature Checked event
                FeatureCheckedArgs fcArgs = new FeatureCheckedArgs(feature_count);
                if (FeatureChecked != null)
                {
                    FeatureChecked(this, fcArgs);
                }
            }

            // The true argument saves every edit operation made in the loop.
            wsEdit.StopEditing(true);
        }

        /// <summary>
        /// Runs the node logic for both ends of one given feature. It opens no edit session or edit
        /// operations of its own: deletes and stores happen directly on the features the cursors
        /// return. Any failure is rethrown as an ApplicationException.
        /// </summary>
        public void CheckFeature(ref IFeatureClass fc, ref IFeature feature)
        {
            try
            {
                IPoint fromPoint, toPoint, newPoint = null;
                IPointArray pointArray = new PointArrayClass();
                IPolygon polygon;
                IPolyline polyline;

                IFeatureCursor checkCursor;
                IFeature checkFeature;

                // Column position of FDATE, stamped on each feature reshaped in this call.
                int idx = fc.FindField("FDATE");

                List<int> oid_object_list = new List<int>();
                // Created fresh on every call, so the to point is always processed and only the
                // from point can be skipped.
                Dictionary<string, short> featuresToIgnore = new Dictionary<string, short>();

                bool isObjectClass = fc.HasOID;

                // Both ends are read from a copy before any edit, so moves made during the
                // to-point pass do not change fromPoint.
                IPolyline pl = (IPolyline)(feature.ShapeCopy);
                toPoint = pl.ToPoint;
                fromPoint = pl.FromPoint;

                // Points are gathered through the overload that takes the class and the endpoint,
                // without a cursor opened in this method.
                pointArray = GeometryFunctions.GetPointArray(fc, toPoint);
                newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, toPoint);
                
                // The dictionary is empty at this point, so this check always passes and the node
                // key is recorded.
                if (!featuresToIgnore.ContainsKey(newPoint.X.ToString() + "," + newPoint.Y.ToString()))
                {
                    featuresToIgnore.Add(newPoint.X.ToString() + "," + newPoint.Y.ToString(), 0);
                }

                polygon = GeometryFunctions.BufferPoint(newPoint);
                pointArray.RemoveAll();

                // Here the cursor is opened with the buffer polygon rather than the node point,
                // unlike the looping methods.
                checkCursor =
                    GeometryFunctions.GetUpdateFeatureCursor(fc, polygon);

                // Tests run in the same order: wholly inside the buffer, then the to point, then
                // the from point, and the first match wins.
                while ((checkFeature = checkCursor.NextFeature()) != null)
                {
                    polyline = (IPolyline)(checkFeature.ShapeCopy);
                    
                    if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                    {
                        if (isObjectClass)
                        {
                            oid_object_list.Add(checkFeature.OID); // OID deleted
                            oid_object_list.Add(0);  // Boolean to represent endpoint change

                            MicroGapUpdateArgs mgArgs =
                                new MicroGapUpdateArgs(oid_object_list);

                            if (EditMade != null)
                            {
                                EditMade(this, mgArgs);
                            }

                            oid_object_list.Clear();
                        }

                        // Deleted directly, with no edit operation around it.
                        checkFeature.Delete();
                    }
                    else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                    {
                        // An end already exactly on the node is left untouched: no FDATE stamp, no
                        // event, no Store.
                        if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                        {
                            polyline.ToPoint = newPoint;

                            if (isObjectClass)
                            {
                                oid_object_list.Add(checkFeature.OID);  // OID value
                                oid_object_list.Add(1);        // Boolean to represent endpoint change

                                MicroGapUpdateArgs mgArgs =
                                    new MicroGapUpdateArgs(oid_object_list);

                                if (EditMade != null)
                                {
                                    EditMade(this, mgArgs);
                                }

                                oid_object_list.Clear();
                            }

                            // The stamp is set before Store so the time and the new shape are
                            // saved together.
                            checkFeature.set_Value(idx, DateTime.Now);
                            checkFeature.Shape = polyline;
                            checkFeature.Store();
                        }
                    }
                    else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                    {
                        // Reached only when the buffer and to-point tests both failed for this
                        // line.
                        if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                        {
                            polyline.FromPoint = newPoint;

                            if (isObjectClass)
                            {
                                oid_object_list.Add(checkFeature.OID); // OID value
                                oid_object_list.Add(1);       // Boolean to represent endpoint change

                                MicroGapUpdateArgs mgArgs =
                                    new MicroGapUpdateArgs(oid_object_list);

                                if (EditMade != null)
                                {
                                    EditMade(this, mgArgs);
                                }

                                oid_object_list.Clear();
                            }

                            checkFeature.set_Value(idx, DateTime.Now);
                            checkFeature.Shape = polyline;
                            // Saves the from point moved onto the to-point node.
                            checkFeature.Store();
                        }
                    }
                }

                // Releases the cursor before the from-point pass opens another one.
                ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                // Skipped when the from point's text equals the node chosen for the to point, for
                // example when both ends of the given line already sit on that node.
                string pt_str = fromPoint.X.ToString() + "," + fromPoint.Y.ToString();

                if (!featuresToIgnore.ContainsKey(pt_str))
                {
                    pointArray = GeometryFunctions.GetPointArray(fc, fromPoint);
                    // Picks the from-point node in the same way as for the to point.
                    newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, fromPoint);
                    if (!featuresToIgnore.ContainsKey(newPoint.X.ToString() + "," + newPoint.Y.ToString()))
                    {
                        featuresToIgnore.Add(newPoint.X.ToString() + "," + newPoint.Y.ToString(), 0);
                    }

                    polygon = GeometryFunctions.BufferPoint(newPoint);
                    pointArray.RemoveAll();

                    // The cursor is again opened with the buffer polygon around the new node.
                    checkCursor =
                        GeometryFunctions.GetUpdateFeatureCursor(fc, polygon);

                    while ((checkFeature = checkCursor.NextFeature()) != null)
                    {
                        polyline = (IPolyline)(checkFeature.ShapeCopy);
                        
                        // A line already handled in the to-point pass can be returned again here
                        // and tested against the second node.
                        if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                        {
                            if (isObjectClass)
                            {
                                oid_object_list.Add(checkFeature.OID); // OID deleted
                                oid_object_list.Add(0);  // Boolean to represent endpoint change

                                MicroGapUpdateArgs mgArgs =
                                    new MicroGapUpdateArgs(oid_object_list);

                                if (EditMade != null)
                                {
                                    EditMade(this, mgArgs);
                                }

                                oid_object_list.Clear();
                            }

                            // Deleted directly, as in the to-point pass.
                            checkFeature.Delete();
                        }
                        else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                        {
                            if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                            {
                                polyline.ToPoint = newPoint;

                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID);  // OID value
                                    oid_object_list.Add(1);        // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                // Stamps and saves the to point moved onto the from-point node.
                                checkFeature.set_Value(idx, DateTime.Now);
                                checkFeature.Shape = polyline;
                                checkFeature.Store();
                            }
                        }
                        else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                        {
                            if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                            {
                                polyline.FromPoint = newPoint;

                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID value
                                    oid_object_list.Add(1);       // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                // Stamps and saves the from point moved onto the from-point node.
                                checkFeature.set_Value(idx, DateTime.Now);
                                checkFeature.Shape = polyline;
                                checkFeature.Store();
                            }
                        }
                    }

                    // Releases the cursor of the from-point pass. It is released only when that
                    // pass ran.
                    ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                }
            }
            catch (Exception ex)
            {
                // Wraps any failure, including one thrown by an event handler, keeping the message
                // and passing the original as the inner exception. Edits stored before the failure
                // are not undone here.
                throw new ApplicationException(ex.Message, ex);
            }
        }

        /// <summary>
        /// Does the same per-endpoint work as Update, but over OIDs the caller supplies instead of
        /// a selection of the whole class. The enumerator is read from its current position with
        /// Next and is not reset here.
        /// </summary>
        public void CheckFeaturesInSelectionSet(ref IFeatureClass fc, IEnumIDs oids)
        {
            IDataset ds = (IDataset)fc;
            IFeatureWorkspace fw = (IFeatureWorkspace)(ds.Workspace);

            IPoint fromPoint, toPoint, newPoint = null;
            IPolygon polygon;
            IPolyline polyline;
            IPointArray pointArray = new PointArrayClass();
            
            IFeature currentFeature = null;

            int feature_count = 0;
            int idx = fc.FindField("FDATE");

            IFeatureCursor checkCursor;
            IFeature checkFeature;

            List<int> oid_object_list = new List<int>();
            Dictionary<string, short> featuresToIgnore = new Dictionary<string, short>();
            
            bool featureIsTemp = false;

            // As in Update, EditMade is raised only for classes that have an OID field.
            bool isObjectClass = fc.HasOID;
            
            string pt_str;

            IWorkspaceEdit wsEdit = (IWorkspaceEdit)fw;
            // Opens its own session without undo/redo. The caller's workspace must not already be
            // mid-session for this call to start one.
            wsEdit.StartEditing(false);

            int oid;
            // Stops at the -1 that IEnumIDs.Next returns after the last supplied OID.
            while ((oid = oids.Next()) != -1)
            {
                try
                {
                    featureIsTemp = false;
                    // A supplied OID whose feature cannot be fetched is skipped but still counted.
                    currentFeature = fc.GetFeature(oid);
                }
                catch
                {
                    featureIsTemp = true;
                }
                if (!featureIsTemp)
                {
                    IPolyline pl = (IPolyline)(currentFeature.ShapeCopy);
                    toPoint = pl.ToPoint;
                    fromPoint = pl.FromPoint;

                    pt_str = toPoint.X.ToString() + "," + toPoint.Y.ToString();

                    // Shares the node dictionary across all supplied OIDs, so a node reached from
                    // several selected lines is built once, unless another end there differs in
                    // its printed coordinates.
                    if (!featuresToIgnore.ContainsKey(pt_str))
                    {
                        checkCursor = GeometryFunctions.GetUpdateFeatureCursor(fc, toPoint);
                        pointArray = GeometryFunctions.GetPointArray(checkCursor);
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                        // The node for this end is chosen from the points read through the first
                        // cursor, which is already released.
                        newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, toPoint);
                        if (!featuresToIgnore.ContainsKey(newPoint.X.ToString() + "," + newPoint.Y.ToString()))
                        {
                            featuresToIgnore.Add(newPoint.X.ToString() + "," + newPoint.Y.ToString(), 0);
                        }

                        polygon = GeometryFunctions.BufferPoint(newPoint);
                        pointArray.RemoveAll();

                        // The node cursor can return features outside the supplied OID set, and
                        // those are edited as well.
                        checkCursor =
                            GeometryFunctions.GetUpdateFeatureCursor(fc, newPoint);

                        while ((checkFeature = checkCursor.NextFeature()) != null)
                        {
                            polyline = (IPolyline)(checkFeature.ShapeCopy);

                            // Lines wholly inside the node buffer are deleted in their own edit
                            // operation.
                            if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                            {
                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID deleted
                                    oid_object_list.Add(0);  // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                wsEdit.StartEditOperation();
                                checkFeature.Delete();
                                wsEdit.StopEditOperation();
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                            {
                                // Lines already on the node are not rewritten.
                                if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                                {
                                    polyline.ToPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID);  // OID value
                                        oid_object_list.Add(1);        // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    // Stamps FDATE and stores the moved to point in one edit
                                    // operation.
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                                {
                                    polyline.FromPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID); // OID value
                                        oid_object_list.Add(1);       // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    // Stamps FDATE and stores the moved from point in one edit
                                    // operation.
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                        }
                        
                        // Releases the to-point node cursor.
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                    }

                    pt_str = fromPoint.X.ToString() + "," + fromPoint.Y.ToString();

                    // Skipped when this end's text matches any node recorded so far in this run.
                    if (!featuresToIgnore.ContainsKey(pt_str))
                    {
                        checkCursor = GeometryFunctions.GetUpdateFeatureCursor(fc, fromPoint);
                        pointArray = GeometryFunctions.GetPointArray(checkCursor);
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                        newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, fromPoint);
                        if (!featuresToIgnore.ContainsKey(newPoint.X.ToString() + "," + newPoint.Y.ToString()))
                        {
                            featuresToIgnore.Add(newPoint.X.ToString() + "," + newPoint.Y.ToString(), 0);
                        }

                        polygon = GeometryFunctions.BufferPoint(newPoint);
                        pointArray.RemoveAll();

                        checkCursor =
                            GeometryFunctions.GetUpdateFeatureCursor(fc, newPoint);

                        // Same order of tests as the to-point pass.
                        while ((checkFeature = checkCursor.NextFeature()) != null)
                        {
                            polyline = (IPolyline)(checkFeature.ShapeCopy);

                            if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                            {
                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID deleted
                                    oid_object_list.Add(0);  // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                wsEdit.StartEditOperation();
                                // Deletion inside its own edit operation, reported to EditMade
                                // beforehand when the class has OIDs.
                                checkFeature.Delete();
                                wsEdit.StopEditOperation();
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                                {
                                    polyline.ToPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID);  // OID value
                                        oid_object_list.Add(1);       // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    // Stamps and stores the moved to point.
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                                {
                                    polyline.FromPoint = newPoint;

                                    if (isObjectClass)
                                    {
                                        oid_object_list.Add(checkFeature.OID); // OID value
                                        oid_object_list.Add(1);       // Boolean to represent endpoint change

                                        MicroGapUpdateArgs mgArgs =
                                            new MicroGapUpdateArgs(oid_object_list);

                                        if (EditMade != null)
                                        {
                                            EditMade(this, mgArgs);
                                        }

                                        oid_object_list.Clear();
                                    }

                                    wsEdit.StartEditOperation();
                                    // Stamps and stores the moved from point.
                                    checkFeature.set_Value(idx, DateTime.Now);
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    wsEdit.StopEditOperation();
                                }
                            }
                        }

                        // Releases the from-point node cursor.
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                    }
                }

                // Progress count for FeatureChecked, incremented once per supplied OID.
                feature_count++;

                //report progress through the Feature Checked event
                FeatureCheckedArgs fcArgs = new FeatureCheckedArgs(feature_count);
                if (FeatureChecked != null)
                {
                    FeatureChecked(this, fcArgs);
                }
            }

            // Saves everything edited in this call.
            wsEdit.StopEditing(true);
        }

        /// <summary>
        /// Performs the MicroGap edit, replacing features that need replacing and updating existing features
        /// </summary>
        /// <param name="fc">The feature class to be microgapped and replaced</param>
        public void ReplaceFeaturesAndGeometry(ref IFeatureClass fc)
        {
            IDataset ds = (IDataset)fc;
            IFeatureWorkspace fw = (IFeatureWorkspace)(ds.Workspace);
            
            IPoint fromPoint, toPoint, newPoint = null;
            IPolygon polygon;
            IPolyline polyline;
            IPointArray pointArray = new PointArrayClass();

            // A null filter selects every row. Replacements that CopyFeature creates and originals
            // it deletes inside the loop make GetFeature fail for those original OIDs.
            IEnumIDs enumIds = fc.Select(null, esriSelectionType.esriSelectionTypeHybrid,
                esriSelectionOption.esriSelectionOptionNormal, ds.Workspace).IDs;
            IFeature currentFeature = null;

            int feature_count = 0;
            
            // Position of FDATE. Only deletions and replacements happen in this method, and the
            // stamp is applied by CopyFeature.
            int idx_FDate = fc.FindField("FDATE");
            
            IFeatureCursor checkCursor;
            IFeature checkFeature;

            //keep track of any deletions for the edit handlers
            List<int> oid_object_list = new List<int>();
            //keep a list of snap points already handled
            Dictionary<string, short> featuresToIgnore = new Dictionary<string, short>();
            // Set when GetFeature throws, which here also covers originals already replaced and
            // deleted by CopyFeature.
            bool featureIsTemp = false;

            bool isObjectClass = fc.HasOID;
            
            string pt_str;
            IWorkspaceEdit wsEdit = (IWorkspaceEdit)fw;
            wsEdit.StartEditing(false);

            int oid;
            // Reads OIDs until Next returns -1.
            while ((oid = enumIds.Next()) != -1)
            {
                try
                {
                    featureIsTemp = false;
                    currentFeature = fc.GetFeature(oid);
                }
                catch
                {
                    featureIsTemp = true;
                }

                if (!featureIsTemp)
                {
                    IPolyline pl = (IPolyline)(currentFeature.ShapeCopy);
                    toPoint = pl.ToPoint;
                    fromPoint = pl.FromPoint;

                    // Concatenating a double calls its ToString, so keys have the same text format
                    // as in the other methods. Each run still keeps its own dictionary.
                    pt_str = toPoint.X + "," + toPoint.Y;

                    if (!featuresToIgnore.ContainsKey(pt_str))
                    {
                        checkCursor = GeometryFunctions.GetUpdateFeatureCursor(fc, toPoint);
                        pointArray = GeometryFunctions.GetPointArray(checkCursor);
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                        // Chooses the node from points gathered around this to point.
                        newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, toPoint);
                        if (!featuresToIgnore.ContainsKey(newPoint.X + "," + newPoint.Y))
                        {
                            featuresToIgnore.Add(newPoint.X + "," + newPoint.Y, 0);
                        }

                        polygon = GeometryFunctions.BufferPoint(newPoint);
                        pointArray.RemoveAll();
                        
                        checkCursor =
                            GeometryFunctions.GetUpdateFeatureCursor(fc, newPoint);

                        while ((checkFeature = checkCursor.NextFeature()) != null)
                        {
                            polyline = (IPolyline)(checkFeature.ShapeCopy);

                            // Deletions here are reported through EditMade exactly as in Update.
                            if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                            {
                                //add to the oid object list
                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID deleted
                                    oid_object_list.Add(0);  // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    //notify EditMade handlers with OID and Boolean
                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                wsEdit.StartEditOperation();
                                checkFeature.Delete();
                                wsEdit.StopEditOperation();
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                            {
                                // Lines already ending on the node are neither reshaped nor
                                // replaced.
                                if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                                {
                                    polyline.ToPoint = newPoint;
                                    
                                    // Within one edit operation the reshaped original is stored,
                                    // then copied into a new feature and deleted by CopyFeature.
                                    // The moved geometry thus ends up under a new OID, and no
                                    // EditMade is raised for it.
                                    wsEdit.StartEditOperation();
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    CopyFeature(checkFeature, polyline, ref fc);
                                    wsEdit.StopEditOperation();
                                }
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                            {
                                // Reached only when the buffer and to-point tests both failed.
                                if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                                {
                                    polyline.FromPoint = newPoint;
                                    
                                    wsEdit.StartEditOperation();
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    // Replaces the feature whose from point was moved, in the same
                                    // edit operation as its Store.
                                    CopyFeature(checkFeature, polyline, ref fc);
                                    wsEdit.StopEditOperation();
                                }
                            }
                        }
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                    }

                    // Same key format as the to-point key, built by implicit concatenation.
                    pt_str = fromPoint.X + "," + fromPoint.Y;

                    if (!featuresToIgnore.ContainsKey(pt_str))
                    {
                        checkCursor = GeometryFunctions.GetUpdateFeatureCursor(fc, fromPoint);
                        pointArray = GeometryFunctions.GetPointArray(checkCursor);
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);

                        newPoint = GeometryFunctions.FindMostCommonPoint(pointArray, fromPoint);
                        if (!featuresToIgnore.ContainsKey(newPoint.X + "," + newPoint.Y))
                        {
                            featuresToIgnore.Add(newPoint.X + "," + newPoint.Y, 0);
                        }

                        polygon = GeometryFunctions.BufferPoint(newPoint);
                        pointArray.RemoveAll();

                        checkCursor =
                            GeometryFunctions.GetUpdateFeatureCursor(fc, newPoint);

                        while ((checkFeature = checkCursor.NextFeature()) != null)
                        {
                            polyline = (IPolyline)(checkFeature.ShapeCopy);

                            // Same order of tests as the to-point pass: delete, then the to point,
                            // then the from point.
                            if (GeometryFunctions.LineIsWithinPolygon(polygon, polyline))
                            {
                                //add to the oid object list
                                if (isObjectClass)
                                {
                                    oid_object_list.Add(checkFeature.OID); // OID deleted
                                    oid_object_list.Add(0);  // Boolean to represent endpoint change

                                    MicroGapUpdateArgs mgArgs =
                                        new MicroGapUpdateArgs(oid_object_list);

                                    //notify EditMade handlers with OID and Boolean
                                    if (EditMade != null)
                                    {
                                        EditMade(this, mgArgs);
                                    }

                                    oid_object_list.Clear();
                                }

                                wsEdit.StartEditOperation();
                                checkFeature.Delete();
                                wsEdit.StopEditOperation();
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.ToPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.ToPoint, newPoint))
                                {
                                    polyline.ToPoint = newPoint;
                                    
                                    wsEdit.StartEditOperation();
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    // The replacement gets a new OID. If the deleted original's
                                    // OID is still in the selected IDs, the GetFeature catch skips
                                    // it.
                                    CopyFeature(checkFeature, polyline, ref fc);
                                    wsEdit.StopEditOperation();
                                }
                            }
                            else if (GeometryFunctions.CheckPointForSnapPoint(polyline.FromPoint, newPoint))
                            {
                                if (!GeometryFunctions.PointsAreEqual(polyline.FromPoint, newPoint))
                                {
                                    polyline.FromPoint = newPoint;
                                    
                                    wsEdit.StartEditOperation();
                                    checkFeature.Shape = polyline;
                                    checkFeature.Store();
                                    // Replaces the feature whose from point was moved onto the
                                    // from-point node.
                                    CopyFeature(checkFeature, polyline, ref fc);
                                    wsEdit.StopEditOperation();
                                }
                            }
                        }
                        ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(checkCursor);
                    }
                }

                // Counted for every selected OID, including those skipped because they were
                // already replaced.
                feature_count++;

                FeatureCheckedArgs fcArgs = new FeatureCheckedArgs(feature_count);
                if (FeatureChecked != null)
                {
                    FeatureChecked(this, fcArgs);
                }
            }

            // Saves the deletions, stores and replacements made in the loop.
            wsEdit.StopEditing(true);
        }

        /// <summary>
        /// Creates a new feature in fc with newGeometry, copies the original's attribute values
        /// field by field, stamps FDATE, stores the copy, raises FeatureReplaced and then deletes
        /// the original. The edit operation around all this belongs to the caller.
        /// </summary>
        private void CopyFeature(IFeature featureToCopy, IGeometry newGeometry, ref IFeatureClass fc)
        {
            //create a new feature from the old feature, and attach the new geometry to it
            IFeature newFeature = fc.CreateFeature();
            //set the geometry/shape field first
            newFeature.Shape = newGeometry;

            // Fields come from fc, and featureToCopy is also from fc, so one index addresses the
            // same field on both features.
            IFields fieldList = fc.Fields;
            esriFieldType fieldType;

            string fieldName, pid;

            // pid is the identifier text for FeatureReplaced: the PERMANENT_IDENTIFIER value when
            // it is not null, otherwise "NULL -- COMID: " plus the COMID, otherwise just "NULL". A
            // null identifier with COMID 12345 gives "NULL -- COMID: 12345".
            if (featureToCopy.get_Value(fieldList.FindField("PERMANENT_IDENTIFIER")) != DBNull.Value)
            {
                // The direct cast means a non-null PERMANENT_IDENTIFIER must hold text.
                pid = (string)featureToCopy.get_Value(fieldList.FindField("PERMANENT_IDENTIFIER"));
            }
            else if (featureToCopy.get_Value(fieldList.FindField("COMID")) != DBNull.Value)
            {
                pid = "NULL -- COMID: " + featureToCopy.get_Value(fieldList.FindField("COMID")).ToString();
            }
            else
            {
                pid = "NULL";
            }

            // Walks every field by position and copies each value into the same position on the
            // new feature.
            for (int fldcounter = 0; fldcounter < fieldList.FieldCount; fldcounter++)
            {
                fieldName = fieldList.get_Field(fldcounter).Name;
                fieldType = fieldList.get_Field(fldcounter).Type;
                
                // The OID and GlobalID are assigned to the new feature, and its shape has already
                // been set from newGeometry. SHAPE_Length is matched by exact, case-sensitive name
                // only.
                if (fieldType == esriFieldType.esriFieldTypeGlobalID
                    || fieldType == esriFieldType.esriFieldTypeGeometry
                    || fieldType == esriFieldType.esriFieldTypeOID
                    || fieldName == "SHAPE_Length")
                {
                    //skip over the ObjectID, GlobalID, shape and length fields
                    continue;
                }
                else
                {
                    try
                    {
                        // A value the target field refuses is left at the new feature's default,
                        // and copying continues with the next field.
                        newFeature.set_Value(fldcounter, featureToCopy.get_Value(fldcounter));
                    }
                    catch
                    {
                        //just leave this value empty if it cannot be copied
                    }
                }
            }
            
            // Replaces whatever FDATE was copied, so the replacement carries the time of this
            // edit.
            newFeature.set_Value(fc.FindField("FDATE"), DateTime.Now);
            
            // Stored before the event so handlers receive a saved replacement.
            newFeature.Store();

            //fire Features Replaced event
            FeatureReplaceArgs frArgs = new FeatureReplaceArgs(
                new List<string>() { featureToCopy.OID.ToString(), newFeature.OID.ToString(), pid });

            // The args list is old OID, new OID, pid, and handlers run while the original still
            // exists.
            if (FeatureReplaced != null)
            {
                FeatureReplaced(this, frArgs);
            }

            // The original is deleted last, after handlers have run. The callers in this class
            // store the reshaped geometry on it just before calling here.
            featureToCopy.Delete();
        }

    }
}
