// The geometry helpers MicroGapUpdate calls: searches round a point, end point counts and snap tests.
using System;
using ESRI.ArcGIS.Geodatabase;
using ESRI.ArcGIS.Geometry;
using VELVATEC.EVVALIN.FlowlineUtilities.Properties;

namespace VELVATEC.EVVALIN.FlowlineUtilities
{
    public static class GeometryFunctions
    {
        // Snap distance in decimal degrees: the connection tolerance (metres taken as degrees at the
        // equator) but never less than SearchDistanceMinimum_DD.
        static double SnapDistance
        {
            get
            {
                double t = Settings.Default.ConnectionTolerance;
                if (Settings.Default.ConnectionToleranceUnits == "Meters") t /= 111319.49;
                return Math.Max(t, (double)Settings.Default.SearchDistanceMinimum_DD);
            }
        }

        // Features within ConnectionSearchTolerance snap distances of the point.
        public static IFeatureCursor GetUpdateFeatureCursor(IFeatureClass fc, IPoint point)
        {
            return GetUpdateFeatureCursor(fc, (IPolygon)((ITopologicalOperator)point).Buffer(SnapDistance * Settings.Default.ConnectionSearchTolerance));
        }

        public static IFeatureCursor GetUpdateFeatureCursor(IFeatureClass fc, IPolygon polygon)
        {
            ISpatialFilter filter = new SpatialFilterClass { Geometry = polygon, SpatialRel = esriSpatialRelEnum.esriSpatialRelIntersects };
            return fc.Update(filter, false);
        }

        // The from and to points of the cursor's lines.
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

        public static IPointArray GetPointArray(IFeatureClass fc, IPoint point)
        {
            IFeatureCursor cursor = GetUpdateFeatureCursor(fc, point);
            IPointArray points = GetPointArray(cursor);
            ESRI.ArcGIS.ADF.ComReleaser.ReleaseCOMObject(cursor);
            return points;
        }

        // Of the points within snap distance of point, the one found most often (point itself on a tie).
        public static IPoint FindMostCommonPoint(IPointArray points, IPoint point)
        {
            IPoint best = point;
            int bestCount = 0;
            for (int i = 0; i < points.Count; i++)
            {
                IPoint p = points.get_Element(i);
                if (!CheckPointForSnapPoint(p, point)) continue;
                int n = 0;
                for (int j = 0; j < points.Count; j++) if (PointsAreEqual(p, points.get_Element(j))) n++;
                if (n > bestCount || (n == bestCount && PointsAreEqual(p, point))) { best = p; bestCount = n; }
            }
            return best;
        }

        // The area round a snap point in which a whole line is a micro-segment.
        public static IPolygon BufferPoint(IPoint point)
        {
            return (IPolygon)((ITopologicalOperator)point).Buffer(SnapDistance);
        }

        public static bool LineIsWithinPolygon(IPolygon polygon, IPolyline line)
        {
            return ((IRelationalOperator)polygon).Contains(line);
        }

        // True when point lies within snap distance of snapPoint.
        public static bool CheckPointForSnapPoint(IPoint point, IPoint snapPoint)
        {
            return ((IProximityOperator)point).ReturnDistance(snapPoint) <= SnapDistance;
        }

        public static bool PointsAreEqual(IPoint a, IPoint b)
        {
            return a.X == b.X && a.Y == b.Y;
        }
    }
}
