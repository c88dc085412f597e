namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    using System;
    using ESRI.ArcGIS.Geodatabase;
    using ESRI.ArcGIS.Geometry;
    using VELVATEC.EVVALIN.FlowlineUtilities.Properties;

    /// <summary>
    /// Provides the geometry functions MicroGapUpdate uses: searches round a point, end points and snap tests.
    /// </summary>
    public static class GeometryFunctions
    {
        #region Properties

        /// <summary>
        /// Gets the snap distance in decimal degrees: the connection tolerance (meters converted to degrees at the equator), but never less than SearchDistanceMinimum_DD.
        /// </summary>
        private static double SnapDistance
        {
            get
            {
                double t = Settings.Default.ConnectionTolerance;
                if (Settings.Default.ConnectionToleranceUnits == "Meters")
                {
                    t /= 111319.49;
                }

                return Math.Max(t, (double)Settings.Default.SearchDistanceMinimum_DD);
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Gets an update cursor on the features within ConnectionSearchTolerance snap distances of the point.
        /// </summary>
        /// <param name="fc">The feature class.</param>
        /// <param name="point">The point.</param>
        /// <returns>The update cursor.</returns>
        public static IFeatureCursor GetUpdateFeatureCursor(IFeatureClass fc, IPoint point)
        {
            return GetUpdateFeatureCursor(fc, (IPolygon)((ITopologicalOperator)point).Buffer(SnapDistance * Settings.Default.ConnectionSearchTolerance));
        }

        /// <summary>
        /// Gets an update cursor on the features that intersect the polygon.
        /// </summary>
        /// <param name="fc">The feature class.</param>
        /// <param name="polygon">The polygon.</param>
        /// <returns>The update cursor.</returns>
        public static IFeatureCursor GetUpdateFeatureCursor(IFeatureClass fc, IPolygon polygon)
        {
            ISpatialFilter filter = new SpatialFilterClass { Geometry = polygon, SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects };
            return fc.Update(filter, false);
        }

        /// <summary>
        /// Gets the from and to points of the cursor's lines.
        /// </summary>
        /// <param name="cursor">The cursor on line features.</param>
        /// <returns>The from and to point of each line, in turn.</returns>
        public static IPointArray GetPointArray(IFeatureCursor cursor)
        {
            IPointArray points = new PointArrayClass();
            for (IFeature f = cursor.NextFeature(); f != null; f = cursor.NextFeature())
            {
                IPolyline line = (IPolyline)f.ShapeCopy;
                points.Add(line.FromPoint);
                points.Add(line.ToPoint);
            }

            return points;
        }

        /// <summary>
        /// Gets the from and to points of the lines round the point.
        /// </summary>
        /// <param name="fc">The line feature class.</param>
        /// <param name="point">The point.</param>
        /// <returns>The from and to point of each line, in turn.</returns>
        public static IPointArray GetPointArray(IFeatureClass fc, IPoint point)
        {
            IFeatureCursor cursor = GetUpdateFeatureCursor(fc, point);
            IPointArray points = GetPointArray(cursor);
            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(cursor);
            return points;
        }

        /// <summary>
        /// Finds, of the points within snap distance of the point, the one found most often.
        /// </summary>
        /// <param name="points">The points.</param>
        /// <param name="point">The point to snap.</param>
        /// <returns>The most common near point (one equal to the given point wins a tie); the given point if none is near.</returns>
        public static IPoint FindMostCommonPoint(IPointArray points, IPoint point)
        {
            IPoint best = point;
            int bestCount = 0;
            for (int i = 0; i < points.Count; i++)
            {
                IPoint p = points.get_Element(i);
                if (!CheckPointForSnapPoint(p, point))
                {
                    continue;
                }

                int n = 0;
                for (int j = 0; j < points.Count; j++)
                {
                    if (PointsAreEqual(p, points.get_Element(j)))
                    {
                        n++;
                    }
                }

                if (n > bestCount || (n == bestCount && PointsAreEqual(p, point)))
                {
                    best = p;
                    bestCount = n;
                }
            }

            return best;
        }

        /// <summary>
        /// Buffers the snap point by the snap distance: a line wholly within it is a micro-segment.
        /// </summary>
        /// <param name="point">The snap point.</param>
        /// <returns>The buffer polygon.</returns>
        public static IPolygon BufferPoint(IPoint point)
        {
            return (IPolygon)((ITopologicalOperator)point).Buffer(SnapDistance);
        }

        /// <summary>
        /// Determines if the line is within the polygon.
        /// </summary>
        /// <param name="polygon">The polygon.</param>
        /// <param name="line">The line.</param>
        /// <returns>True if the polygon contains the line.</returns>
        public static bool LineIsWithinPolygon(IPolygon polygon, IPolyline line)
        {
            return ((IRelationalOperator)polygon).Contains(line);
        }

        /// <summary>
        /// Determines if the point lies within snap distance of the snap point.
        /// </summary>
        /// <param name="point">The point.</param>
        /// <param name="snapPoint">The snap point.</param>
        /// <returns>True if within snap distance.</returns>
        public static bool CheckPointForSnapPoint(IPoint point, IPoint snapPoint)
        {
            return ((IProximityOperator)point).ReturnDistance(snapPoint) <= SnapDistance;
        }

        /// <summary>
        /// Determines if the two points have the same X and Y.
        /// </summary>
        /// <param name="a">The first point.</param>
        /// <param name="b">The second point.</param>
        /// <returns>True if equal.</returns>
        public static bool PointsAreEqual(IPoint a, IPoint b)
        {
            return a.X == b.X && a.Y == b.Y;
        }

        #endregion
    }
}
