// Plain stand-in of a CAD system: the drawing objects of VectorDraw .NET (namespaces VectorDraw.Professional.vdPrimaries
// and .vdFigures). Each figure knows its geometry: length and area are computed from it, and it gives the outline
// that the control draws and picks. Only the members the parts call, plus what drawing and the DXF file need.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdObjects;

namespace VectorDraw.Professional.vdPrimaries
{
    /// <summary>Anything of a document that has a handle and extended properties.</summary>
    public abstract class vdPrimary
    {
        internal vdDocument doc;
        readonly vdXProperties xprops = new vdXProperties();
        [Browsable(false)] public vdXProperties XProperties { get { return xprops; } }
        public vdHandle Handle { get; internal set; }
        internal object axWrapper;
    }

    public class vdLayer : vdPrimary
    {
        string name;
        public vdLayer() { PenColor = new vdColor(System.Drawing.Color.White); }
        public vdLayer(string name) : this() { this.name = name; }
        public string Name { get { return name; } set { name = value; Invalidate(); } }
        public vdColor PenColor { get; set; }
        public bool Frozen { get; set; }
        public bool Deleted { get; set; }
        void Invalidate() { if (doc != null) doc.Invalidate(); }
        public override string ToString() { return name; }
    }

    public class vdTextstyle : vdPrimary
    {
        public vdTextstyle() { Name = "Standard"; FontFile = "Arial"; }
        public string Name { get; set; }
        /// <summary>The font the texts of this style are drawn with (a font family name or font file).</summary>
        public string FontFile { get; set; }
        public override string ToString() { return Name; }
    }

    /// <summary>A named group of figures, placed by vdInsert.</summary>
    public class vdBlock : vdPrimary
    {
        public vdBlock() { Origin = new gPoint(); Entities = new vdEntities(null); }
        public string Name { get; set; }
        public gPoint Origin { get; set; }
        public vdEntities Entities { get; private set; }
    }

    /// <summary>An entity drawn in the document.</summary>
    public abstract class vdFigure : vdPrimary
    {
        bool deleted;
        vdLayer layer;
        protected vdFigure() { PenColor = new vdColor(); Label = ""; ToolTip = ""; }
                public vdLayer Layer { get { return layer ?? (doc != null ? doc.Layers.FindName("0") : null); } set { layer = value; } }
        internal bool HasLayer { get { return layer != null; } }
        public vdColor PenColor { get; set; }
        public string Label { get; set; }
        public string ToolTip { get; set; }
        public bool HighLight { get; set; }
        /// <summary>A deleted figure stays in its collection but is no longer drawn, picked or saved; the change can be undone.</summary>
        public bool Deleted
        {
            get { return deleted; }
            set
            {
                if (value == deleted) return;
                bool old = deleted;
                deleted = value;
                if (doc != null) { doc.UndoHistory.Push(() => deleted = old, () => deleted = value); doc.Invalidate(); }
            }
        }
        internal void SetDeleted(bool v) { deleted = v; }
        public virtual double Length { get { return 0; } }
        public virtual double Area { get { return 0; } }
        public void Invalidate() { if (doc != null) doc.Invalidate(); }
        public void Update() { if (doc != null) doc.Invalidate(); }
        /// <summary>The outline as polylines in world coordinates: what is drawn, picked and boxed.</summary>
        internal abstract void Outline(List<List<gPoint>> output);
        /// <summary>The characteristic points a user can grab and move.</summary>
        internal abstract List<gPoint> Grips();
        internal abstract void MoveGrip(int index, double dx, double dy);
        internal Box BoundingBox
        {
            get
            {
                var b = new Box();
                var o = new List<List<gPoint>>();
                Outline(o);
                foreach (var l in o) foreach (var p in l) b.AddPoint(p);
                return b;
            }
        }
        internal System.Drawing.Color DrawColor()
        {
            if (PenColor != null && !PenColor.ByLayer) return PenColor.SystemColor;
            vdLayer l = Layer;
            return l != null && l.PenColor != null ? l.PenColor.SystemColor : System.Drawing.Color.White;
        }
        public override string ToString() { return GetType().Name + " " + Handle; }
    }
}

namespace VectorDraw.Professional.vdFigures
{
    using VectorDraw.Professional.vdPrimaries;

    public class vdLine : vdFigure
    {
        gPoint sp = new gPoint(), ep = new gPoint();
        public vdLine() { }
        public vdLine(gPoint start, gPoint end) { StartPoint = start; EndPoint = end; }
        public gPoint StartPoint { get { return new gPoint(sp); } set { sp = new gPoint(value); } }
        public gPoint EndPoint { get { return new gPoint(ep); } set { ep = new gPoint(value); } }
        public override double Length { get { return sp.Distance2D(ep); } }
        /// <summary>A line encloses nothing.</summary>
        public override double Area { get { return 0; } }
        internal override void Outline(List<List<gPoint>> o) { o.Add(new List<gPoint> { sp, ep }); }
        internal override List<gPoint> Grips() { return new List<gPoint> { sp, gPoint.MidPoint(sp, ep), ep }; }
        internal override void MoveGrip(int i, double dx, double dy)
        {
            if (i == 0 || i == 1) { sp.x += dx; sp.y += dy; }
            if (i == 2 || i == 1) { ep.x += dx; ep.y += dy; }
        }
    }

    public class vdPolyline : vdFigure
    {
        public vdPolyline() { VertexList = new gPoints(); Bulges = new List<double>(); }
        public vdPolyline(gPoints vertices) : this() { VertexList.AddRange(vertices); }
        public gPoints VertexList { get; set; }
        /// <summary>Bulge of segment i (tan of a quarter of its arc angle, positive counter-clockwise); 0 or missing = straight.</summary>
        internal List<double> Bulges { get; set; }
        public bool Closed { get; set; }
        double Bulge(int i) { return i < Bulges.Count ? Bulges[i] : 0; }
        int Segments { get { return VertexList.Count < 2 ? 0 : (Closed ? VertexList.Count : VertexList.Count - 1); } }
        public override double Length
        {
            get
            {
                double l = 0;
                for (int i = 0; i < Segments; i++) l += Geom.SegmentLength(VertexList[i], VertexList[(i + 1) % VertexList.Count], Bulge(i));
                return l;
            }
        }
        /// <summary>Area enclosed by the polyline, closed back to its first vertex, arcs included.</summary>
        public override double Area { get { return VertexList.Count < 2 ? 0 : Math.Abs(Geom.SignedArea(VertexList, Bulges, Closed)); } }
        internal override void Outline(List<List<gPoint>> o)
        {
            var pts = new List<gPoint>();
            if (VertexList.Count == 1) pts.Add(VertexList[0]);
            for (int i = 0; i < Segments; i++) Geom.AddSegment(pts, VertexList[i], VertexList[(i + 1) % VertexList.Count], Bulge(i));
            o.Add(pts);
        }
        internal override List<gPoint> Grips() { return new List<gPoint>(VertexList); }
        internal override void MoveGrip(int i, double dx, double dy) { if (i < VertexList.Count) { VertexList[i].x += dx; VertexList[i].y += dy; } }
    }

    public class vdCircle : vdFigure
    {
        gPoint c = new gPoint();
        public gPoint Center { get { return new gPoint(c); } set { c = new gPoint(value); } }
        public double Radius { get; set; }
        public override double Length { get { return 2 * Math.PI * Radius; } }
        public override double Area { get { return Math.PI * Radius * Radius; } }
        internal override void Outline(List<List<gPoint>> o) { var p = new List<gPoint>(); Geom.AddArc(p, c, Radius, 0, 2 * Math.PI); o.Add(p); }
        internal override List<gPoint> Grips()
        {
            return new List<gPoint> { new gPoint(c), new gPoint(c.x + Radius, c.y), new gPoint(c.x, c.y + Radius), new gPoint(c.x - Radius, c.y), new gPoint(c.x, c.y - Radius) };
        }
        internal override void MoveGrip(int i, double dx, double dy)
        {
            if (i == 0) { c.x += dx; c.y += dy; return; }
            var g = Grips()[i];
            Radius = c.Distance2D(new gPoint(g.x + dx, g.y + dy));
        }
    }

    /// <summary>A counter-clockwise arc; angles in radians.</summary>
    public class vdArc : vdFigure
    {
        gPoint c = new gPoint();
        public gPoint Center { get { return new gPoint(c); } set { c = new gPoint(value); } }
        public double Radius { get; set; }
        public double StartAngle { get; set; }
        public double EndAngle { get; set; }
        double Sweep { get { return Geom.NormalizeSweep(EndAngle - StartAngle); } }
        public override double Length { get { return Radius * Sweep; } }
        /// <summary>Area between the arc and its chord.</summary>
        public override double Area { get { return Radius * Radius / 2 * (Sweep - Math.Sin(Sweep)); } }
        gPoint At(double a) { return new gPoint(c.x + Radius * Math.Cos(a), c.y + Radius * Math.Sin(a)); }
        internal override void Outline(List<List<gPoint>> o) { var p = new List<gPoint>(); Geom.AddArc(p, c, Radius, StartAngle, EndAngle); o.Add(p); }
        internal override List<gPoint> Grips() { return new List<gPoint> { new gPoint(c), At(StartAngle), At(StartAngle + Sweep / 2), At(EndAngle) }; }
        internal override void MoveGrip(int i, double dx, double dy)
        {
            if (i == 0) { c.x += dx; c.y += dy; return; }
            var g = Grips()[i];
            var p = new gPoint(g.x + dx, g.y + dy);
            double a = Math.Atan2(p.y - c.y, p.x - c.x);
            if (i == 1) StartAngle = a; else if (i == 3) EndAngle = a; else Radius = c.Distance2D(p);
        }
    }

    /// <summary>An ellipse (or elliptic arc) given by centre, major axis vector and minor/major ratio; parameters in radians.</summary>
    public class vdEllipse : vdFigure
    {
        public vdEllipse() { Center = new gPoint(); MajorAxis = new gPoint(1, 0); Ratio = 1; EndParameter = 2 * Math.PI; }
        public gPoint Center { get; set; }
        public gPoint MajorAxis { get; set; }
        public double Ratio { get; set; }
        public double StartParameter { get; set; }
        public double EndParameter { get; set; }
        double A { get { return Math.Sqrt(MajorAxis.x * MajorAxis.x + MajorAxis.y * MajorAxis.y); } }
        bool Full { get { return Math.Abs(Geom.NormalizeSweep(EndParameter - StartParameter) - 2 * Math.PI) < 1e-9; } }
        List<gPoint> Points()
        {
            var pts = new List<gPoint>();
            double a = A, b = a * Ratio, rot = Math.Atan2(MajorAxis.y, MajorAxis.x), sw = Geom.NormalizeSweep(EndParameter - StartParameter);
            int n = 180;
            for (int i = 0; i <= n; i++)
            {
                double t = StartParameter + sw * i / n, x = a * Math.Cos(t), y = b * Math.Sin(t);
                pts.Add(new gPoint(Center.x + x * Math.Cos(rot) - y * Math.Sin(rot), Center.y + x * Math.Sin(rot) + y * Math.Cos(rot)));
            }
            return pts;
        }
        /// <summary>Perimeter: Ramanujan's formula for a full ellipse, the summed outline for a partial one.</summary>
        public override double Length
        {
            get
            {
                double a = A, b = a * Ratio;
                if (!Full) return new gPoints(Points()).Length();
                double h = (a - b) * (a - b) / ((a + b) * (a + b));
                return Math.PI * (a + b) * (1 + 3 * h / (10 + Math.Sqrt(4 - 3 * h)));
            }
        }
        public override double Area { get { return Full ? Math.PI * A * A * Ratio : new gPoints(Points()).Area(); } }
        internal override void Outline(List<List<gPoint>> o) { o.Add(Points()); }
        internal override List<gPoint> Grips() { return new List<gPoint> { new gPoint(Center) }; }
        internal override void MoveGrip(int i, double dx, double dy) { Center = new gPoint(Center.x + dx, Center.y + dy); }
    }

    /// <summary>A rectangle from its insertion corner, width, height and rotation (radians).</summary>
    public class vdRect : vdFigure
    {
        public vdRect() { InsertionPoint = new gPoint(); }
        public gPoint InsertionPoint { get; set; }
        public double Width { get; set; }
        public double Height { get; set; }
        public double Rotation { get; set; }
        List<gPoint> Corners()
        {
            double c = Math.Cos(Rotation), s = Math.Sin(Rotation);
            Func<double, double, gPoint> at = (x, y) => new gPoint(InsertionPoint.x + x * c - y * s, InsertionPoint.y + x * s + y * c);
            return new List<gPoint> { at(0, 0), at(Width, 0), at(Width, Height), at(0, Height), at(0, 0) };
        }
        public override double Length { get { return 2 * (Math.Abs(Width) + Math.Abs(Height)); } }
        public override double Area { get { return Math.Abs(Width * Height); } }
        internal override void Outline(List<List<gPoint>> o) { o.Add(Corners()); }
        internal override List<gPoint> Grips() { return Corners().GetRange(0, 4); }
        internal override void MoveGrip(int i, double dx, double dy) { InsertionPoint = new gPoint(InsertionPoint.x + dx, InsertionPoint.y + dy); }
    }

    /// <summary>A smooth curve through its vertices; measured along the path through them.</summary>
    public class vdCurve : vdFigure
    {
        public vdCurve() { VertexList = new gPoints(); }
        public gPoints VertexList { get; set; }
        public override double Length { get { return VertexList.Length(); } }
        public override double Area { get { return VertexList.Area(); } }
        internal override void Outline(List<List<gPoint>> o) { o.Add(new List<gPoint>(VertexList)); }
        internal override List<gPoint> Grips() { return new List<gPoint>(VertexList); }
        internal override void MoveGrip(int i, double dx, double dy) { if (i < VertexList.Count) { VertexList[i].x += dx; VertexList[i].y += dy; } }
    }

    public class vdText : vdFigure
    {
        gPoint ins = new gPoint();
        vdTextstyle style;
        public vdText() { TextString = ""; Height = 1; }
        public string TextString { get; set; }
        public gPoint InsertionPoint { get { return new gPoint(ins); } set { ins = new gPoint(value); } }
        public double Height { get; set; }
        /// <summary>Rotation in radians.</summary>
        public double Rotation { get; set; }
        public vdTextstyle Style { get { return style ?? (doc != null ? doc.TextStyles.Standard : (style = new vdTextstyle())); } set { style = value; } }
        /// <summary>Width taken for picking and boxing: 0.7 of the height per character.</summary>
        internal double Width { get { return Math.Max(1, (TextString ?? "").Length) * Height * 0.7; } }
        internal override void Outline(List<List<gPoint>> o)
        {
            double c = Math.Cos(Rotation), s = Math.Sin(Rotation), w = Width, h = Height;
            Func<double, double, gPoint> at = (x, y) => new gPoint(ins.x + x * c - y * s, ins.y + x * s + y * c);
            o.Add(new List<gPoint> { at(0, 0), at(w, 0), at(w, h), at(0, h), at(0, 0) });
        }
        internal override List<gPoint> Grips() { return new List<gPoint> { new gPoint(ins) }; }
        internal override void MoveGrip(int i, double dx, double dy) { ins.x += dx; ins.y += dy; }
    }

    /// <summary>An attribute definition (a text with a tag) of a block.</summary>
    public class vdAttribDef : vdText
    {
        public string TagString { get; set; }
        public string PromptString { get; set; }
    }

    /// <summary>A placed block: its figures moved, scaled and rotated to the insertion point.</summary>
    public class vdInsert : vdFigure
    {
        public vdInsert() { InsertionPoint = new gPoint(); Xscale = 1; Yscale = 1; }
        public vdBlock Block { get; set; }
        public gPoint InsertionPoint { get; set; }
        public double Xscale { get; set; }
        public double Yscale { get; set; }
        /// <summary>Rotation in radians.</summary>
        public double Rotation { get; set; }
        internal gPoint Map(gPoint p)
        {
            double x = (p.x - Block.Origin.x) * Xscale, y = (p.y - Block.Origin.y) * Yscale, c = Math.Cos(Rotation), s = Math.Sin(Rotation);
            return new gPoint(InsertionPoint.x + x * c - y * s, InsertionPoint.y + x * s + y * c);
        }
        internal override void Outline(List<List<gPoint>> o)
        {
            if (Block == null) return;
            foreach (vdFigure f in Block.Entities)
            {
                if (f.Deleted) continue;
                var part = new List<List<gPoint>>();
                f.Outline(part);
                foreach (var l in part) o.Add(l.ConvertAll(Map));
            }
        }
        internal override List<gPoint> Grips() { return new List<gPoint> { new gPoint(InsertionPoint) }; }
        internal override void MoveGrip(int i, double dx, double dy) { InsertionPoint = new gPoint(InsertionPoint.x + dx, InsertionPoint.y + dy); }
    }
}
