// Plain stand-in of a CAD system: the geometry types of VectorDraw (namespace VectorDraw.Geometry) and the
// status codes of its user actions (VectorDraw.Actions). Only what the parts call, doing the real computation.
using System;
using System.Collections.Generic;

namespace VectorDraw.Actions
{
    /// <summary>Result of a user action (pick, selection, command). Success is not 0: callers compare with 0 as "gave up".</summary>
    public enum StatusCode { Success = 1, Cancel = 2, Error = 3 }
}

namespace VectorDraw.Geometry
{
    /// <summary>Object snap modes; the values are the bits the callers combine (1, 2, 4, 16, 256, 512, 1024).</summary>
    [Flags]
    public enum OsnapMode { NONE = 0, END = 1, MID = 2, CEN = 4, NODE = 8, PER = 16, INS = 32, NEA = 64, QUA = 256, TANG = 512, INTERS = 1024 }

    public static class Globals
    {
        public static double RadiansToDegrees(double radians) { return radians * 180.0 / Math.PI; }
        public static double DegreesToRadians(double degrees) { return degrees * Math.PI / 180.0; }
    }

    /// <summary>A point in world coordinates.</summary>
    public class gPoint
    {
        public double x, y, z;
        public gPoint() { }
        public gPoint(double x, double y) { this.x = x; this.y = y; }
        public gPoint(double x, double y, double z) { this.x = x; this.y = y; this.z = z; }
        public gPoint(gPoint p) { x = p.x; y = p.y; z = p.z; }
        public static gPoint MidPoint(gPoint a, gPoint b) { return new gPoint((a.x + b.x) / 2, (a.y + b.y) / 2, (a.z + b.z) / 2); }
        public double Distance2D(gPoint p) { return Math.Sqrt((p.x - x) * (p.x - x) + (p.y - y) * (p.y - y)); }
        public override string ToString() { return string.Format(System.Globalization.CultureInfo.InvariantCulture, "{0:0.####},{1:0.####},{2:0.####}", x, y, z); }
    }

    /// <summary>A list of points; as an open path it has a length, as a closed outline an area.</summary>
    public class gPoints : List<gPoint>
    {
        public gPoints() { }
        public gPoints(IEnumerable<gPoint> pts) : base(pts) { }
        /// <summary>Length of the path through the points in order.</summary>
        public double Length()
        {
            double l = 0;
            for (int i = 1; i < Count; i++) l += this[i - 1].Distance2D(this[i]);
            return l;
        }
        /// <summary>Area enclosed by the points taken as a closed outline (shoelace formula).</summary>
        public double Area() { return Math.Abs(Geom.SignedArea(this, null, true)); }
    }

    /// <summary>An axis-aligned bounding box.</summary>
    public class Box
    {
        public gPoint Min = new gPoint(double.MaxValue, double.MaxValue);
        public gPoint Max = new gPoint(double.MinValue, double.MinValue);
        public Box() { }
        public Box(gPoint a, gPoint b) { AddPoint(a); AddPoint(b); }
        public bool IsEmpty { get { return Min.x > Max.x; } }
        public double Width { get { return IsEmpty ? 0 : Max.x - Min.x; } }
        public double Height { get { return IsEmpty ? 0 : Max.y - Min.y; } }
        public gPoint MidPoint { get { return gPoint.MidPoint(Min, Max); } }
        public void AddPoint(gPoint p)
        {
            Min.x = Math.Min(Min.x, p.x); Min.y = Math.Min(Min.y, p.y);
            Max.x = Math.Max(Max.x, p.x); Max.y = Math.Max(Max.y, p.y);
        }
        public void AddBox(Box b) { if (!b.IsEmpty) { AddPoint(b.Min); AddPoint(b.Max); } }
        public bool Contains(Box b) { return !b.IsEmpty && b.Min.x >= Min.x && b.Max.x <= Max.x && b.Min.y >= Min.y && b.Max.y <= Max.y; }
        public bool Intersects(Box b) { return !b.IsEmpty && !IsEmpty && b.Min.x <= Max.x && b.Max.x >= Min.x && b.Min.y <= Max.y && b.Max.y >= Min.y; }
    }

    /// <summary>Plane geometry the figures share: bulge arcs, areas, distances, intersections.</summary>
    internal static class Geom
    {
        /// <summary>Signed area of a closed outline whose segment i (vertex i to i+1) may be an arc of bulge b[i].</summary>
        public static double SignedArea(IList<gPoint> v, IList<double> bulges, bool closed)
        {
            int n = v.Count;
            if (n < 2) return 0;
            double a = 0;
            for (int i = 0; i < n; i++)
            {
                gPoint p = v[i], q = v[(i + 1) % n];
                a += (p.x * q.y - q.x * p.y) / 2;
                double b = bulges != null && i < bulges.Count ? bulges[i] : 0;
                if (b != 0 && (closed || i < n - 1)) a += Math.Sign(b) * SegmentArea(p, q, b);
            }
            return a;
        }
        /// <summary>Area between an arc of bulge b and its chord p-q.</summary>
        public static double SegmentArea(gPoint p, gPoint q, double b)
        {
            double c = p.Distance2D(q), th = 4 * Math.Atan(Math.Abs(b));
            if (c == 0 || th == 0) return 0;
            double r = c / (2 * Math.Sin(th / 2));
            return r * r / 2 * (th - Math.Sin(th));
        }
        /// <summary>Length of the segment p-q, an arc when b is not 0.</summary>
        public static double SegmentLength(gPoint p, gPoint q, double b)
        {
            double c = p.Distance2D(q);
            if (b == 0 || c == 0) return c;
            double th = 4 * Math.Atan(Math.Abs(b));
            return c / (2 * Math.Sin(th / 2)) * th;
        }
        /// <summary>Points along the segment p-q (an arc of bulge b) for drawing and picking.</summary>
        public static void AddSegment(List<gPoint> pts, gPoint p, gPoint q, double b)
        {
            if (pts.Count == 0) pts.Add(new gPoint(p));
            if (b == 0) { pts.Add(new gPoint(q)); return; }
            gPoint c; double r, a0, sweep;
            BulgeArc(p, q, b, out c, out r, out a0, out sweep);
            int n = Math.Max(4, (int)(Math.Abs(sweep) / (Math.PI / 36)));
            for (int i = 1; i <= n; i++)
            {
                double a = a0 + sweep * i / n;
                pts.Add(new gPoint(c.x + r * Math.Cos(a), c.y + r * Math.Sin(a)));
            }
        }
        /// <summary>Centre, radius, start angle and signed sweep of the arc of bulge b from p to q.</summary>
        public static void BulgeArc(gPoint p, gPoint q, double b, out gPoint c, out double r, out double a0, out double sweep)
        {
            sweep = 4 * Math.Atan(b);
            double d = p.Distance2D(q);
            r = d / (2 * Math.Sin(Math.Abs(sweep) / 2));
            // centre lies on the chord's perpendicular bisector, to the left of p->q for a counter-clockwise arc
            double h = r * Math.Cos(sweep / 2) * Math.Sign(b);
            gPoint m = gPoint.MidPoint(p, q);
            double ux = (q.x - p.x) / d, uy = (q.y - p.y) / d;
            c = new gPoint(m.x - uy * h, m.y + ux * h);
            a0 = Math.Atan2(p.y - c.y, p.x - c.x);
        }
        public static void AddArc(List<gPoint> pts, gPoint c, double r, double a0, double a1)
        {
            double sweep = NormalizeSweep(a1 - a0);
            int n = Math.Max(8, (int)(sweep / (Math.PI / 36)));
            for (int i = 0; i <= n; i++) { double a = a0 + sweep * i / n; pts.Add(new gPoint(c.x + r * Math.Cos(a), c.y + r * Math.Sin(a))); }
        }
        /// <summary>Counter-clockwise sweep in (0, 2π].</summary>
        public static double NormalizeSweep(double s)
        {
            while (s <= 0) s += 2 * Math.PI;
            while (s > 2 * Math.PI) s -= 2 * Math.PI;
            return s;
        }
        public static bool AngleInArc(double a, double a0, double a1)
        {
            return NormalizeSweep(a - a0) <= NormalizeSweep(a1 - a0) + 1e-12 || Math.Abs(NormalizeSweep(a - a0) - 2 * Math.PI) < 1e-12;
        }
        public static double DistToSegment(gPoint p, gPoint a, gPoint b)
        {
            return p.Distance2D(Foot(p, a, b, true));
        }
        /// <summary>Foot of the perpendicular from p on the line a-b (clamped to the segment when asked).</summary>
        public static gPoint Foot(gPoint p, gPoint a, gPoint b, bool clamp)
        {
            double dx = b.x - a.x, dy = b.y - a.y, l2 = dx * dx + dy * dy;
            if (l2 == 0) return new gPoint(a);
            double t = ((p.x - a.x) * dx + (p.y - a.y) * dy) / l2;
            if (clamp) t = Math.Max(0, Math.Min(1, t));
            return new gPoint(a.x + t * dx, a.y + t * dy);
        }
        /// <summary>True when p lies inside the closed outline (ray casting).</summary>
        public static bool Inside(IList<gPoint> poly, gPoint p)
        {
            bool inside = false;
            for (int i = 0, j = poly.Count - 1; i < poly.Count; j = i++)
                if ((poly[i].y > p.y) != (poly[j].y > p.y) && p.x < (poly[j].x - poly[i].x) * (p.y - poly[i].y) / (poly[j].y - poly[i].y) + poly[i].x) inside = !inside;
            return inside;
        }
        /// <summary>Intersection of segments a-b and c-d, or null.</summary>
        public static gPoint Intersect(gPoint a, gPoint b, gPoint c, gPoint d)
        {
            double rx = b.x - a.x, ry = b.y - a.y, sx = d.x - c.x, sy = d.y - c.y, den = rx * sy - ry * sx;
            if (Math.Abs(den) < 1e-15) return null;
            double t = ((c.x - a.x) * sy - (c.y - a.y) * sx) / den, u = ((c.x - a.x) * ry - (c.y - a.y) * rx) / den;
            if (t < -1e-9 || t > 1 + 1e-9 || u < -1e-9 || u > 1 + 1e-9) return null;
            return new gPoint(a.x + t * rx, a.y + t * ry);
        }
        public static gPoint ToPoint(object o)
        {
            if (o == null) return null;
            if (o is gPoint) return (gPoint)o;
            if (o is Array)
            {
                Array a = (Array)o;
                if (a.Length < 2) return null;
                var v = new double[3];
                int i = 0;
                foreach (object e in a) { if (i < 3) v[i] = Convert.ToDouble(e, System.Globalization.CultureInfo.InvariantCulture); i++; }
                return new gPoint(v[0], v[1], v[2]);
            }
            if (o is string) return ParsePoint((string)o);
            return null;
        }
        /// <summary>A point typed by the user: "x,y" or "x,y,z".</summary>
        public static gPoint ParsePoint(string s)
        {
            string[] parts = s.Split(',');
            if (parts.Length < 2 || parts.Length > 3) return null;
            var v = new double[3];
            for (int i = 0; i < parts.Length; i++)
                if (!double.TryParse(parts[i].Trim(), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out v[i])) return null;
            return new gPoint(v[0], v[1], v[2]);
        }
    }
}
