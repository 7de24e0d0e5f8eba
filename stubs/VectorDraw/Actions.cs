// Plain stand-in of a CAD system: the user actions and commands of VectorDraw .NET (vdActionUtility, vdCommandAction).
// Picks, selections and drawn lines wait for what the user clicks or types in the control (a nested message loop, as
// the CAD's own actions do); the same input can be handed in by code with ActionUtility.Feed (tests, automation).
using System;
using System.Collections.Generic;
using System.Threading;
using System.Windows.Forms;
using VectorDraw.Actions;
using VectorDraw.Geometry;
using VectorDraw.Professional.Constants;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.Constants
{
    public enum VdConstDimType { dimRotated, dimAligned, dimAngular, dimDiameter, dimRadial, dimAngular3P, dimOrdinate }
}

namespace VectorDraw.Professional.Actions
{
    public class vdActionUtility
    {
        readonly vdDocument doc;
        readonly Queue<object> input = new Queue<object>();
        internal static readonly object Cancel = new object();
        internal vdActionUtility(vdDocument d) { doc = d; }

        /// <summary>
        /// Hands user input to the waiting (or next) action, as if the user gave it: a gPoint is a click at that world
        /// point, a vdFigure a pick of that figure, a string what is typed ("" = Enter, "x,y" = a point), null = Esc.
        /// </summary>
        public void Feed(params object[] values)
        {
            if (values == null) { input.Enqueue(Cancel); return; }
            foreach (var v in values) input.Enqueue(v ?? Cancel);
        }
        internal bool Waiting { get; private set; }

        /// <summary>Next input: from the queue, else from the user while the control is shown; Cancel when there is none.</summary>
        internal object Next(string prompt, gPoint from, int rubber)
        {
            if (prompt != null) doc.Prompt(prompt);
            var c = doc.control;
            Waiting = true;
            if (c != null) c.BeginInput(from, rubber);
            try
            {
                while (input.Count == 0)
                {
                    if (c == null || c.IsDisposed || !c.IsHandleCreated || !c.Visible) return Cancel;
                    Application.DoEvents();
                    Thread.Sleep(10);
                }
                return input.Dequeue();
            }
            finally { Waiting = false; if (c != null) c.EndInput(); }
        }

        /// <summary>A point, a typed word (string; "" = Enter) or null (cancelled).</summary>
        internal object GetPointOrWord(string prompt, gPoint from, int rubber)
        {
            while (true)
            {
                object o = Next(prompt, from, rubber);
                if (o == Cancel) return null;
                if (o is gPoint) return o;
                var s = o as string;
                if (s == null) continue;
                s = s.Trim();
                if (s.StartsWith("@") && from != null)
                {
                    var d = Geom.ParsePoint(s.Substring(1));
                    if (d != null) return new gPoint(from.x + d.x, from.y + d.y, from.z + d.z);
                }
                return (object)Geom.ParsePoint(s) ?? s;
            }
        }
        internal gPoint GetPoint(string prompt, gPoint from, int rubber) { return GetPointOrWord(prompt, from, rubber) as gPoint; }

        internal double Tolerance() { return doc.control != null ? doc.control.PixelsToWorld(6) : doc.Model.ViewSize * 0.01; }

        /// <summary>The visible figure nearest the point, within the tolerance.</summary>
        internal vdFigure Pick(gPoint p, double tol)
        {
            vdFigure best = null;
            double bestD = tol;
            var outline = new List<List<gPoint>>();
            foreach (vdFigure f in doc.Model.Entities)
            {
                if (!doc.IsVisible(f)) continue;
                var b = f.BoundingBox;
                if (b.IsEmpty || p.x < b.Min.x - tol || p.x > b.Max.x + tol || p.y < b.Min.y - tol || p.y > b.Max.y + tol) continue;
                double d = double.MaxValue;
                outline.Clear();
                f.Outline(outline);
                foreach (var l in outline)
                {
                    if (f is vdText && Geom.Inside(l, p)) d = 0;
                    for (int i = 0; i < l.Count; i++) d = Math.Min(d, Geom.DistToSegment(p, l[i], l[Math.Min(i + 1, l.Count - 1)]));
                }
                if (d <= bestD) { bestD = d; best = f; }
            }
            return best;
        }

        /// <summary>The user picks one figure. Returns Success with the figure and the picked point, or Cancel.</summary>
        public StatusCode getUserEntity(ref vdFigure fig, ref gPoint pickedPoint)
        {
            while (true)
            {
                object o = Next("Seleccione una entidad:", null, 0);
                if (o == Cancel || "".Equals(o)) return StatusCode.Cancel;
                var f = o as vdFigure;
                gPoint p = o as gPoint ?? (o is string ? Geom.ParsePoint((string)o) : null);
                if (f == null && p != null) f = Pick(p, Tolerance());
                if (f == null) { doc.Prompt("Ninguna entidad en ese punto."); continue; }
                fig = f;
                pickedPoint = p ?? f.Grips()[0];
                if (doc.control != null) doc.control.ShowPicked(f);
                return StatusCode.Success;
            }
        }

        /// <summary>
        /// The user selects figures: a click on a figure adds (or removes) it, two clicks on empty space select by window
        /// (left to right: figures inside; right to left: figures crossing), Enter ends. Null when cancelled.
        /// </summary>
        public vdSelection getUserSelection()
        {
            var sel = new vdSelection("");
            var shown = doc.control != null ? doc.control.Selected : new HashSet<vdFigure>();
            try
            {
                while (true)
                {
                    object o = Next("Seleccione entidades (Enter para terminar):", null, 0);
                    if (o == Cancel) return null;
                    if ("".Equals(o)) break;
                    var f = o as vdFigure;
                    gPoint p = o as gPoint ?? (o is string ? Geom.ParsePoint((string)o) : null);
                    if (f == null && p == null) continue;
                    if (f == null) f = Pick(p, Tolerance());
                    if (f != null)
                    {
                        if (sel.FindItem(f)) { sel.RemoveItem(f); shown.Remove(f); }
                        else { sel.AddItem(f, true, vdSelection.AddItemCheck.Nochecking); shown.Add(f); }
                    }
                    else
                    {
                        var q = GetPoint("Esquina opuesta:", p, 2);
                        if (q == null) continue;
                        foreach (vdFigure g in InWindow(p, q)) if (sel.AddItem(g, true, vdSelection.AddItemCheck.Nochecking)) shown.Add(g);
                    }
                    doc.Invalidate();
                }
            }
            finally { shown.Clear(); doc.Invalidate(); }
            var prev = doc.Selections.Add("VDRAW_PREVIOUS_SELSET");
            prev.RemoveAll();
            foreach (vdFigure g in sel) prev.AddItem(g, false, vdSelection.AddItemCheck.Nochecking);
            doc.Prompt("");
            return sel;
        }

        internal List<vdFigure> InWindow(gPoint a, gPoint b)
        {
            var w = new Box(a, b);
            bool crossing = b.x < a.x;
            var r = new List<vdFigure>();
            foreach (vdFigure f in doc.Model.Entities)
                if (doc.IsVisible(f) && (crossing ? w.Intersects(f.BoundingBox) : w.Contains(f.BoundingBox))) r.Add(f);
            return r;
        }

        /// <summary>The point the object snap modes give near the cursor (from = the previous point), or the cursor itself.</summary>
        internal gPoint Snap(gPoint cursor, gPoint from, double aperture)
        {
            var mode = doc.osnapMode;
            if (mode == OsnapMode.NONE) return cursor;
            var cands = new List<gPoint>();
            var near = new List<vdFigure>();
            var segs = new List<gPoint[]>();
            foreach (vdFigure f in doc.Model.Entities)
            {
                if (!doc.IsVisible(f)) continue;
                var bb = f.BoundingBox;
                if (bb.IsEmpty || cursor.x < bb.Min.x - aperture || cursor.x > bb.Max.x + aperture || cursor.y < bb.Min.y - aperture || cursor.y > bb.Max.y + aperture) continue;
                near.Add(f);
                var o = new List<List<gPoint>>();
                f.Outline(o);
                foreach (var l in o) for (int i = 0; i + 1 < l.Count; i++) segs.Add(new[] { l[i], l[i + 1] });
            }
            foreach (var f in near)
            {
                var g = f.Grips();
                if ((mode & OsnapMode.END) != 0)
                {
                    if (f is vdLine) { cands.Add(g[0]); cands.Add(g[2]); }
                    else if (f is vdPolyline) cands.AddRange(g);
                    else if (f is vdArc) { cands.Add(g[1]); cands.Add(g[3]); }
                }
                if ((mode & OsnapMode.MID) != 0)
                {
                    if (f is vdLine) cands.Add(g[1]);
                    else if (f is vdArc) cands.Add(g[2]);
                    else if (f is vdPolyline)
                    {
                        var pl = (vdPolyline)f;
                        int n = pl.VertexList.Count;
                        for (int i = 0; i + 1 < n || pl.Closed && i < n && n > 1; i++)
                        {
                            gPoint p = pl.VertexList[i], q = pl.VertexList[(i + 1) % n];
                            double b = i < pl.Bulges.Count ? pl.Bulges[i] : 0, c = p.Distance2D(q);
                            var m = gPoint.MidPoint(p, q);
                            if (b != 0 && c > 0) { double s = b * c / 2; m = new gPoint(m.x + s * (q.y - p.y) / c, m.y - s * (q.x - p.x) / c); }
                            cands.Add(m);
                        }
                    }
                }
                if ((mode & (OsnapMode.CEN | OsnapMode.QUA | OsnapMode.TANG)) != 0 && (f is vdCircle || f is vdArc))
                {
                    gPoint c = f is vdCircle ? ((vdCircle)f).Center : ((vdArc)f).Center;
                    double r = f is vdCircle ? ((vdCircle)f).Radius : ((vdArc)f).Radius;
                    if ((mode & OsnapMode.CEN) != 0) cands.Add(c);
                    if ((mode & OsnapMode.QUA) != 0)
                        for (int k = 0; k < 4; k++)
                        {
                            double a = k * Math.PI / 2;
                            if (f is vdCircle || Geom.AngleInArc(a, ((vdArc)f).StartAngle, ((vdArc)f).EndAngle)) cands.Add(new gPoint(c.x + r * Math.Cos(a), c.y + r * Math.Sin(a)));
                        }
                    if ((mode & OsnapMode.TANG) != 0 && from != null)
                    {
                        double d = from.Distance2D(c);
                        if (d > r)
                        {
                            double baseA = Math.Atan2(from.y - c.y, from.x - c.x), off = Math.Acos(r / d);
                            cands.Add(new gPoint(c.x + r * Math.Cos(baseA + off), c.y + r * Math.Sin(baseA + off)));
                            cands.Add(new gPoint(c.x + r * Math.Cos(baseA - off), c.y + r * Math.Sin(baseA - off)));
                        }
                    }
                }
                if ((mode & OsnapMode.INS) != 0 && (f is vdText || f is vdInsert)) cands.Add(g[0]);
            }
            if ((mode & OsnapMode.PER) != 0 && from != null)
                foreach (var s in segs) if (Geom.DistToSegment(cursor, s[0], s[1]) <= aperture) cands.Add(Geom.Foot(from, s[0], s[1], true));
            if ((mode & OsnapMode.INTERS) != 0)
            {
                var close = segs.FindAll(s => Geom.DistToSegment(cursor, s[0], s[1]) <= aperture);
                for (int i = 0; i < close.Count; i++)
                    for (int j = i + 1; j < close.Count; j++)
                    {
                        var x = Geom.Intersect(close[i][0], close[i][1], close[j][0], close[j][1]);
                        if (x != null) cands.Add(x);
                    }
            }
            if ((mode & OsnapMode.NEA) != 0)
                foreach (var s in segs) if (Geom.DistToSegment(cursor, s[0], s[1]) <= aperture) cands.Add(Geom.Foot(cursor, s[0], s[1], true));
            gPoint best = null;
            double bd = aperture;
            foreach (var p in cands) { double d = p.Distance2D(cursor); if (d <= bd) { bd = d; best = p; } }
            if (!doc.OsnapModePreserve) doc.osnapMode = OsnapMode.NONE;
            return best != null ? new gPoint(best) : cursor;
        }
    }
}

namespace VectorDraw.Professional.vdObjects
{
    using VectorDraw.Professional.Actions;

    /// <summary>The commands of the CAD: draw, select, zoom, pan, layers. Each returns true when it was completed.</summary>
    public class vdCommandAction
    {
        readonly vdDocument doc;
        internal vdCommandAction(vdDocument d) { doc = d; }
        vdActionUtility U { get { return doc.ActionUtility; } }

        bool Unavailable(string name)
        {
            doc.Prompt(name + ": comando no disponible en este visor.");
            return false;
        }

        static List<gPoint> Points(object o)
        {
            var r = new List<gPoint>();
            var e = o as System.Collections.IEnumerable;
            if (e == null || o is string) return r;
            foreach (var x in e) { var p = Geom.ToPoint(x); if (p != null) r.Add(p); }
            return r;
        }

        /// <summary>Draws lines: the user gives a first point, then next points (one line each) until Enter or Esc.</summary>
        public bool CmdLine(object points)
        {
            var given = Points(points);
            bool made = false;
            if (given.Count > 1)
            {
                for (int i = 1; i < given.Count; i++) made |= doc.ActiveLayOut.Entities.AddItem(new vdLine(given[i - 1], given[i]));
                return made;
            }
            var p = U.GetPoint("Punto inicial de la línea:", null, 0);
            while (p != null)
            {
                var q = U.GetPoint("Siguiente punto (Enter para terminar):", p, 1);
                if (q == null) break;
                made |= doc.ActiveLayOut.Entities.AddItem(new vdLine(p, q));
                p = q;
            }
            doc.Prompt("");
            return made;
        }

        /// <summary>Draws a polyline: points until Enter (or "C" to close it); Esc cancels.</summary>
        public bool CmdPolyLine(object points)
        {
            var pts = new gPoints(Points(points));
            bool closed = false;
            if (pts.Count < 2)
            {
                pts.Clear();
                while (true)
                {
                    var o = U.GetPointOrWord(pts.Count == 0 ? "Punto inicial de la polilínea:" : "Siguiente punto (Enter termina, C cierra):", pts.Count > 0 ? pts[pts.Count - 1] : null, pts.Count > 0 ? 1 : 0);
                    if (o == null) { doc.Prompt(""); return false; }
                    if (o is gPoint) { pts.Add((gPoint)o); continue; }
                    if (string.Equals((string)o, "C", StringComparison.OrdinalIgnoreCase)) closed = true;
                    if ((string)o == "" || closed) break;
                }
            }
            doc.Prompt("");
            if (pts.Count < 2) return false;
            return doc.ActiveLayOut.Entities.AddItem(new vdPolyline(pts) { Closed = closed });
        }

        /// <summary>Writes a text at the point; without a text or point the user gives them.</summary>
        public bool CmdText(string text, gPoint insertionPoint, double rotation)
        {
            if (insertionPoint == null) insertionPoint = U.GetPoint("Punto de inserción del texto:", null, 0);
            if (insertionPoint == null) return false;
            if (text == null)
            {
                text = U.Next("Texto:", insertionPoint, 0) as string;
                if (string.IsNullOrEmpty(text)) return false;
            }
            return doc.ActiveLayOut.Entities.AddItem(new vdText { TextString = text, InsertionPoint = insertionPoint, Rotation = rotation });
        }

        /// <summary>Fills the set "VDRAW_PREVIOUS_SELSET": "ALL" takes every visible figure, otherwise the user selects.</summary>
        public bool CmdSelect(string mode)
        {
            if (string.Equals(mode, "ALL", StringComparison.OrdinalIgnoreCase))
            {
                var set = doc.Selections.Add("VDRAW_PREVIOUS_SELSET");
                set.RemoveAll();
                foreach (vdFigure f in doc.Model.Entities) if (doc.IsVisible(f)) set.AddItem(f, false, vdSelection.AddItemCheck.Nochecking);
                return true;
            }
            return U.getUserSelection() != null;
        }

        /// <summary>Zoom: "E"/"A" extents, "P" previous view, "W" window (two points, asked when not given), "S" scale factor.</summary>
        public bool Zoom(string mode, object a, object b)
        {
            var lay = doc.Model;
            switch ((mode ?? "").Trim().ToUpperInvariant())
            {
                case "E":
                case "A":
                    var ext = doc.Extents();
                    if (ext.IsEmpty) return false;
                    ZoomTo(ext, 1.05);
                    return true;
                case "P":
                    if (lay.previousViews.Count == 0) return false;
                    var v = lay.previousViews.Pop();
                    lay.ViewCenter = v.Item1; lay.ViewSize = v.Item2;
                    doc.Invalidate();
                    return true;
                case "W":
                    var p1 = Geom.ToPoint(a) ?? U.GetPoint("Primera esquina de la ventana:", null, 0);
                    if (p1 == null) return false;
                    var p2 = Geom.ToPoint(b) ?? U.GetPoint("Esquina opuesta:", p1, 2);
                    if (p2 == null) return false;
                    ZoomTo(new Box(p1, p2), 1);
                    return true;
                case "S":
                    double f = Convert.ToDouble(a);
                    if (f <= 0) return false;
                    lay.SetView(new gPoint(lay.ViewCenter), lay.ViewSize / f);
                    return true;
            }
            return false;
        }

        void ZoomTo(Box box, double margin)
        {
            double aspect = 4.0 / 3;
            if (doc.control != null && doc.control.Height > 0) aspect = (double)doc.control.Width / doc.control.Height;
            double size = Math.Max(box.Height, box.Width / aspect) * margin;
            doc.Model.SetView(box.MidPoint, size > 0 ? size : doc.Model.ViewSize);
        }

        /// <summary>Moves the view: the user gives a base point and where it goes.</summary>
        public bool Pan()
        {
            var p = U.GetPoint("Punto base del desplazamiento:", null, 0);
            if (p == null) return false;
            var q = U.GetPoint("Segundo punto:", p, 1);
            doc.Prompt("");
            if (q == null) return false;
            var c = doc.Model.ViewCenter;
            doc.Model.SetView(new gPoint(c.x - (q.x - p.x), c.y - (q.y - p.y)), doc.Model.ViewSize);
            return true;
        }

        public bool RegenAll() { doc.Redraw(true); return true; }

        /// <summary>Shows the layers: switch them on/off, make one current, change its colour, add one.</summary>
        public bool LayerControl()
        {
            using (var f = new VectorDraw.Professional.Control.LayerDialog(doc)) f.ShowDialog();
            doc.Invalidate();
            return true;
        }

        // Commands the parts name in their command table but never reach: they are not part of this viewer.
        public bool UCS(string mode, object a, object b) { return Unavailable("UCS"); }
        public bool CmdClipCopy(object o) { return Unavailable("Copy"); }
        public bool CmdClipPaste(object o) { return Unavailable("Paste"); }
        public bool CmdClipCut(object o) { return Unavailable("Cut"); }
        public bool CmdXLine(object o) { return Unavailable("XLine"); }
        public bool CmdRay(object o) { return Unavailable("Ray"); }
        public bool CmdPoint(object o) { return Unavailable("Point"); }
        public bool CmdArc(object a, object b, object c, object d) { return Unavailable("Arc"); }
        public bool CmdCircle(object a, object b) { return Unavailable("Circle"); }
        public bool CmdEllipse(object a, object b, object c) { return Unavailable("Ellipse"); }
        public bool CmdRect(object a, object b) { return Unavailable("Rect"); }
        public bool CmdImage(string file, object a) { return Unavailable("Image"); }
        public bool CmdDim(VdConstDimType type, object a, object b, double angle) { return Unavailable("Dim"); }
        public bool CmdBox3d(object a, object b, object c, object d, object e) { return Unavailable("Box3d"); }
        public bool CmdSphere(object a, object b, object c, object d) { return Unavailable("Sphere"); }
        public bool CmdCone(object a, object b, object c, object d, object e) { return Unavailable("Cone"); }
        public bool Cmd3DMesh(object a, object b, object c) { return Unavailable("3DMesh"); }
        public bool Cmd3dFace(object a) { return Unavailable("3dFace"); }
        public bool CmdPlineToMesh(object a, object b, object c) { return Unavailable("PlineToMesh"); }
        public bool EditAttrib(object a) { return Unavailable("EditAttrib"); }
        public bool CmdMakeBlock(object a, object b, object c) { return Unavailable("MakeBlock"); }
        public bool CmdInsertBlockDialog() { return Unavailable("InsertBlock"); }
        public bool CmdRotate(object a, object b, object c) { return Unavailable("Rotate"); }
        public bool CmdCopy(object a, object b, object c) { return Unavailable("Copy"); }
        public bool CmdErase(object a) { return Unavailable("Erase"); }
        public bool CmdMove(object a, object b, object c) { return Unavailable("Move"); }
        public bool CmdExplode(object a) { return Unavailable("Explode"); }
        public bool CmdMirror(object a, object b, object c, object d) { return Unavailable("Mirror"); }
        public bool CmdBreak(object a, object b, object c) { return Unavailable("Break"); }
        public bool CmdOffset(object a, object b, object c) { return Unavailable("Offset"); }
        public bool CmdExtend(object a, object b) { return Unavailable("Extend"); }
        public bool CmdTrim(object a, object b) { return Unavailable("Trim"); }
        public bool CmdFillet(object a, object b) { return Unavailable("Fillet"); }
        public bool CmdStretch(object a, object b, object c, object d, object e) { return Unavailable("Stretch"); }
        public bool CmdArrayPolar(object a, object b, object c, object d, object e) { return Unavailable("ArrayPolar"); }
        public bool CmdArrayRectangular(object a, object b, object c, object d, object e) { return Unavailable("ArrayRectangular"); }
        public bool View3D(string mode) { return Unavailable("View3D"); }
        public bool CmdPrintDialog(string a, string b) { return Unavailable("Print"); }
    }
}

namespace VectorDraw.Professional.Dialogs
{
    // Dialogs the parts name in their command table but never reach: not part of this viewer.
    public static class frmAddAttribute
    {
        public static vdAttribDef Show(vdDocument doc) { doc.Prompt("Atributos: no disponible en este visor."); return null; }
    }
    public static class frmGetHatchDialog
    {
        public static bool Show(IWin32Window owner, vdDocument doc, object actionControl) { doc.Prompt("Sombreado: no disponible en este visor."); return false; }
    }
}
