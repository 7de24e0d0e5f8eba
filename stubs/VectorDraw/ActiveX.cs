// Plain stand-in of a CAD system: the ActiveX flavour of VectorDraw (AxVDProLib5.AxVDPro, VDProLib5, and the properties
// control VectorDrawControls.VectorDrawProperties), as a WinForms control over the same document, drawing area and
// actions as the .NET flavour. Points travel as arrays {x, y, z}; figures and selection sets as the wrappers below.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using VectorDraw.Geometry;
using VectorDraw.Professional.Control;
using Core = VectorDraw.Professional;

namespace VDProLib5
{
    internal static class Ax
    {
        public static object Pt(gPoint p) { return p == null ? null : new double[] { p.x, p.y, p.z }; }
        public static vdFigure Wrap(Core.vdPrimaries.vdFigure f)
        {
            if (f == null) return null;
            return (vdFigure)(f.axWrapper ?? (f.axWrapper = f is Core.vdFigures.vdText ? new vdText(f) : new vdFigure(f)));
        }
        public static vdSelection Wrap(Core.vdCollections.vdSelection s, vdDocument d)
        {
            return s == null ? null : (vdSelection)(s.axWrapper ?? (s.axWrapper = new vdSelection(s, d)));
        }
    }

    public class vdFigure
    {
        internal readonly Core.vdPrimaries.vdFigure f;
        bool showGrips;
        internal vdFigure(Core.vdPrimaries.vdFigure f) { this.f = f; }
        /// <summary>The figure of the document this stands for.</summary>
        public Core.vdPrimaries.vdFigure Figure { get { return f; } }
        /// <summary>The kind of figure: "vdLine", "vdPolyline", "vdArc", "vdCircle", "vdText", ...</summary>
        public string Type { get { return f.GetType().Name; } }
        public string Handle { get { return f.Handle != null ? f.Handle.ToString() : ""; } }
        public double Area { get { return f.Area; } }
        public double Length { get { return f.Length; } }
        public Core.vdPrimaries.vdLayer Layer { get { return f.Layer; } set { f.Layer = value; } }
        public Core.vdObjects.vdColor PenColor { get { return f.PenColor; } set { f.PenColor = value; } }
        public string Label { get { return f.Label; } set { f.Label = value; } }
        public string ToolTip { get { return f.ToolTip; } set { f.ToolTip = value; } }
        public bool Deleted { get { return f.Deleted; } set { f.Deleted = value; } }
        public bool HighLight { get { return f.HighLight; } set { f.HighLight = value; f.Invalidate(); } }
        public Core.vdCollections.vdXProperties XProperties { get { return f.XProperties; } }
        public bool ShowGrips
        {
            get { return showGrips; }
            set { showGrips = value; if (!value && f.doc != null && f.doc.control != null) f.doc.control.GripFigures.Remove(f); }
        }
        public void DrawGrips()
        {
            var c = f.doc != null ? f.doc.control : null;
            if (c == null || !showGrips) return;
            c.GripFigures.Add(f);
            c.Invalidate();
        }
        /// <summary>The grip points as rows {x, y, z}.</summary>
        public object Grips
        {
            get
            {
                var g = f.Grips();
                var a = new double[g.Count, 3];
                for (int i = 0; i < g.Count; i++) { a[i, 0] = g[i].x; a[i, 1] = g[i].y; a[i, 2] = g[i].z; }
                return a;
            }
        }
        /// <summary>Moves the grips of the given indexes by (dx, dy).</summary>
        public void MoveGripPointsAt(object indexes, double dx, double dy, double dz)
        {
            foreach (object i in (IEnumerable)indexes) f.MoveGrip(Convert.ToInt32(i), dx, dy);
            f.Invalidate();
        }
        public void Invalidate() { f.Invalidate(); }
        public void Update() { f.Update(); }
    }

    public class vdText : vdFigure
    {
        internal vdText(Core.vdPrimaries.vdFigure f) : base(f) { }
        Core.vdFigures.vdText T { get { return (Core.vdFigures.vdText)f; } }
        public string TextString { get { return T.TextString; } set { T.TextString = value; } }
        public double Height { get { return T.Height; } set { T.Height = value; } }
        public object InsertionPoint { get { return Ax.Pt(T.InsertionPoint); } set { T.InsertionPoint = Geom.ToPoint(value); } }
        public double Rotation { get { return T.Rotation; } set { T.Rotation = value; } }
        public string FontFile { get { return T.Style.FontFile; } set { T.Style.FontFile = value; } }
    }

    public class vdSelection : IEnumerable
    {
        internal readonly Core.vdCollections.vdSelection s;
        internal vdSelection(Core.vdCollections.vdSelection s, vdDocument d) { this.s = s; }
        public string Name { get { return s.Name; } }
        public int Count { get { return s.Count; } }
        public vdFigure this[int index] { get { return Ax.Wrap(s[index]); } }
        public void AddItem(vdFigure fig) { if (fig != null) s.AddItem(fig.f, true, Core.vdCollections.vdSelection.AddItemCheck.Nochecking); }
        public void ClearAll() { s.RemoveAll(); }
        public IEnumerator GetEnumerator()
        {
            var l = new List<vdFigure>();
            foreach (Core.vdPrimaries.vdFigure f in s) l.Add(Ax.Wrap(f));
            return l.GetEnumerator();
        }
    }

    public class vdSelections : IEnumerable
    {
        readonly vdDocument d;
        internal vdSelections(vdDocument d) { this.d = d; }
        Core.vdCollections.vdSelections S { get { return d.doc.Selections; } }
        public int Count { get { return S.Count; } }
        public vdSelection this[int index] { get { return Ax.Wrap(S[index], d); } }
        public vdSelection Add(string name) { return Ax.Wrap(S.Add(name), d); }
        public vdSelection FindName(string name) { return Ax.Wrap(S.FindName(name), d); }
        public IEnumerator GetEnumerator() { var l = new List<vdSelection>(); for (int i = 0; i < Count; i++) l.Add(this[i]); return l.GetEnumerator(); }
    }

    /// <summary>The figures of the drawing; the Add methods put new ones on the active layer.</summary>
    public class vdEntities : IEnumerable
    {
        readonly vdDocument d;
        internal vdEntities(vdDocument d) { this.d = d; }
        Core.vdCollections.vdEntities E { get { return d.doc.Model.Entities; } }
        public int Count { get { return E.Count; } }
        public vdFigure this[int index] { get { return Ax.Wrap(E[index]); } }
        vdFigure Add(Core.vdPrimaries.vdFigure f) { E.AddItem(f); return Ax.Wrap(f); }
        public vdFigure AddLine(object startPoint, object endPoint) { return Add(new Core.vdFigures.vdLine(Geom.ToPoint(startPoint), Geom.ToPoint(endPoint))); }
        public vdFigure AddPolyline(object points)
        {
            var pl = new Core.vdFigures.vdPolyline();
            foreach (object p in (IEnumerable)points) pl.VertexList.Add(Geom.ToPoint(p));
            return Add(pl);
        }
        public vdFigure AddText(string text, object insertionPoint, double height)
        {
            return Add(new Core.vdFigures.vdText { TextString = text, InsertionPoint = Geom.ToPoint(insertionPoint), Height = height });
        }
        public IEnumerator GetEnumerator() { var l = new List<vdFigure>(); foreach (Core.vdPrimaries.vdFigure f in E) l.Add(Ax.Wrap(f)); return l.GetEnumerator(); }
    }

    public class vdDocument
    {
        readonly AxVDProLib5.AxVDPro owner;
        internal vdDocument(AxVDProLib5.AxVDPro owner) { this.owner = owner; Selections = new vdSelections(this); Entities = new vdEntities(this); }
        internal Core.vdObjects.vdDocument doc { get { return owner.Canvas.ActiveDocument; } }
        /// <summary>The document of the .NET flavour this stands for.</summary>
        public Core.vdObjects.vdDocument Document { get { return doc; } }
        public string FileName { get { return doc.FileName; } set { doc.FileName = value; } }
        public vdSelections Selections { get; private set; }
        public vdEntities Entities { get; private set; }
        public Core.vdCollections.vdLayers Layers { get { return doc.Layers; } }
        public Core.vdPrimaries.vdLayer ActiveLayer { get { return doc.ActiveLayer; } set { doc.ActiveLayer = value; } }
        /// <summary>Object snap bits: 1 end, 2 middle, 4 centre, 16 perpendicular, 256 quadrant, 512 tangent, 1024 intersection.</summary>
        public int OsnapMode { get { return (int)doc.osnapMode; } set { doc.osnapMode = (OsnapMode)value; doc.OsnapModePreserve = true; } }
        public int PtMode { get; set; }
        public double PtSize { get; set; }
        public void Redraw() { doc.Redraw(false); }
        public bool SaveAs(string fileName) { return doc.SaveAs(fileName); }

        /// <summary>
        /// Opens a drawing; an empty name asks for it (GetOpenFileFilterFormat gives the filter). A drawing this viewer
        /// can't read itself (not DXF) goes through NeedFileConvert: the handler converts it to the temporary file given.
        /// </summary>
        public bool Open(string fileName, object a = null, object b = null)
        {
            if (string.IsNullOrEmpty(fileName))
            {
                using (var dlg = new OpenFileDialog { Filter = owner.OpenFilter() })
                {
                    if (dlg.ShowDialog() != DialogResult.OK) return false;
                    fileName = dlg.FileName;
                }
            }
            if (doc.Open(fileName)) return true;
            if (!File.Exists(fileName)) return false;
            string temp = Path.Combine(Path.GetTempPath(), Path.GetFileNameWithoutExtension(fileName) + "_conv.dxf");
            var e = new AxVDProLib5._DVdrawEvents_NeedFileConvertEvent(fileName, temp, 0);
            if (!owner.RaiseNeedFileConvert(e) || !e.success || !doc.Open(temp)) return false;
            doc.FileName = fileName;
            return true;
        }

        /// <summary>The figure under the point (within a few pixels), or Nothing.</summary>
        public vdFigure GetEntityFromPOINT(object point)
        {
            var p = Geom.ToPoint(point);
            return p == null ? null : Ax.Wrap(doc.ActionUtility.Pick(p, doc.ActionUtility.Tolerance()));
        }

        /// <summary>True when the point is on a grip of a figure that shows its grips; gives the figure and the grip index.</summary>
        public bool GetGripFromPOINT(object point, ref vdFigure figure, ref int gripIndex)
        {
            var p = Geom.ToPoint(point);
            if (p == null || doc.control == null) return false;
            double tol = doc.ActionUtility.Tolerance();
            foreach (var f in doc.control.GripFigures)
            {
                var g = f.Grips();
                for (int i = 0; i < g.Count; i++)
                    if (g[i].Distance2D(p) <= tol) { figure = Ax.Wrap(f); gripIndex = i; return true; }
            }
            return false;
        }
    }

    /// <summary>User input and plane geometry on points given as arrays.</summary>
    public class vdUtility
    {
        readonly AxVDProLib5.AxVDPro owner;
        internal vdUtility(AxVDProLib5.AxVDPro owner) { this.owner = owner; }
        Core.vdObjects.vdDocument Doc { get { return owner.Canvas.ActiveDocument; } }
        /// <summary>The point the user clicks or types, or Nothing when cancelled.</summary>
        public object GetPoint(object basePoint = null) { return Ax.Pt(Doc.ActionUtility.GetPoint(null, Geom.ToPoint(basePoint), basePoint != null ? 1 : 0)); }
        /// <summary>Like GetPoint, with a rubber line from the start point.</summary>
        public object GetLine(object startPoint) { return Ax.Pt(Doc.ActionUtility.GetPoint(null, Geom.ToPoint(startPoint), 1)); }
        /// <summary>Draws a temporary line on screen (gone at the next Redraw); a negative colour is a system colour.</summary>
        public void grDraw(object p1, object p2, int mode, int color, int width)
        {
            var c = owner.Canvas;
            var col = color >= 0 ? ColorTranslator.FromOle(color) : Color.Yellow;
            c.Transient.Add(Tuple.Create(Geom.ToPoint(p1), Geom.ToPoint(p2), col));
            c.Invalidate();
        }
        public double geomDistance(object p1, object p2) { return Geom.ToPoint(p1).Distance2D(Geom.ToPoint(p2)); }
        /// <summary>Area enclosed by the points taken as a closed outline.</summary>
        public double geomAreaFromPoints(object points)
        {
            var pts = new gPoints();
            if (points != null) foreach (object p in (IEnumerable)points) { var q = Geom.ToPoint(p); if (q != null) pts.Add(q); }
            return pts.Area();
        }
    }

    public class vdCommandAction
    {
        readonly AxVDProLib5.AxVDPro owner;
        internal vdCommandAction(AxVDProLib5.AxVDPro owner) { this.owner = owner; }
        Core.vdObjects.vdCommandAction C { get { return owner.Canvas.ActiveDocument.CommandAction; } }
        /// <summary>"E"/"A" extents, "P" previous, "W" window (points or "USER" to ask), "S" magnify by a factor.</summary>
        public bool Zoom(string mode, object a, object b) { return C.Zoom(mode, a, b); }
        public bool Pan() { return C.Pan(); }
        /// <summary>"ALL" or "USER": fills the set "VDRAW_PREVIOUS_SELSET".</summary>
        public bool CmdSelect(string mode) { return C.CmdSelect(mode); }
        public bool CmdLine(object points = null) { return C.CmdLine(points); }
        public bool CmdPolyLine(object points = null) { return C.CmdPolyLine(points); }
        public bool LayerControl() { return C.LayerControl(); }
        public bool RegenAll() { return C.RegenAll(); }
    }

    public class vdActions
    {
        /// <summary>Kept for the caller; DXF is the one format this viewer reads itself either way.</summary>
        public bool DisableVdrawDxf { get; set; }
    }
}

namespace AxVDProLib5
{
    public class _DVdrawEvents_NeedFileConvertEvent : EventArgs
    {
        public _DVdrawEvents_NeedFileConvertEvent(string fileToOpen, string tempFileName, int cadVer) { this.fileToOpen = fileToOpen; this.tempFileName = tempFileName; this.cadVer = cadVer; }
        public string fileToOpen;
        public string tempFileName;
        public int cadVer;
        public bool success;
    }
    public class _DVdrawEvents_GetOpenFileFilterFormatEvent : EventArgs { }
    public delegate void _DVdrawEvents_NeedFileConvertEventHandler(object sender, _DVdrawEvents_NeedFileConvertEvent e);
    public delegate void _DVdrawEvents_GetOpenFileFilterFormatEventHandler(object sender, _DVdrawEvents_GetOpenFileFilterFormatEvent e);

    /// <summary>The drawing control: the drawing area with a prompt line under it.</summary>
    public class AxVDPro : UserControl, ISupportInitialize
    {
        readonly Label prompt = new Label { Dock = DockStyle.Bottom, Height = 18 };
        object eventParam;

        public AxVDPro()
        {
            Canvas = new VectorDrawBaseControl { Dock = DockStyle.Fill };
            Controls.Add(Canvas);
            Controls.Add(prompt);
            Canvas.PromptSink = m => prompt.Text = m;
            ActiveDocument = new VDProLib5.vdDocument(this);
            Utility = new VDProLib5.vdUtility(this);
            CommandAction = new VDProLib5.vdCommandAction(this);
            Actions = new VDProLib5.vdActions();
        }

        internal VectorDrawBaseControl Canvas { get; private set; }
        [Browsable(false)] public AxHost.State OcxState { get; set; }
        public VDProLib5.vdDocument ActiveDocument { get; private set; }
        public VDProLib5.vdUtility Utility { get; private set; }
        public VDProLib5.vdCommandAction CommandAction { get; private set; }
        public VDProLib5.vdActions Actions { get; private set; }
        /// <summary>Flags of the actions the control allows (passed on to the file converter).</summary>
        public int ActionValidates { get; set; }

        public event _DVdrawEvents_NeedFileConvertEventHandler NeedFileConvert;
        public event _DVdrawEvents_GetOpenFileFilterFormatEventHandler GetOpenFileFilterFormat;

        public void BeginInit() { }
        public void EndInit() { }
        public void Prompt(string message) { prompt.Text = message ?? ""; }
        public void Redraw() { Canvas.Redraw(); }

        /// <summary>A user setting of the control; none is stored here, so the default comes back.</summary>
        public object GetUserValue(string name, object defaultValue) { return defaultValue; }
        /// <summary>Sets the value a handler gives back to the event being raised (index 0: the open filter).</summary>
        public void SetEventParamValue(int index, object value) { eventParam = value; }

        /// <summary>Starts a program and waits for it; true when it ran and ended without error.</summary>
        public bool VdShellExecute(string verb, string file, string parameters, int windowState)
        {
            try
            {
                using (var p = Process.Start(new ProcessStartInfo(file, parameters) { UseShellExecute = false, CreateNoWindow = windowState == 0 }))
                {
                    p.WaitForExit();
                    return p.ExitCode == 0;
                }
            }
            catch (Win32Exception) { return false; }
            catch (InvalidOperationException) { return false; }
        }

        internal string OpenFilter()
        {
            eventParam = null;
            var h = GetOpenFileFilterFormat;
            if (h != null) h(this, new _DVdrawEvents_GetOpenFileFilterFormatEvent());
            return (eventParam as string ?? "DXF (*.dxf)|*.dxf").TrimEnd('|');
        }

        internal bool RaiseNeedFileConvert(_DVdrawEvents_NeedFileConvertEvent e)
        {
            var h = NeedFileConvert;
            if (h == null) return false;
            h(this, e);
            return true;
        }
    }
}

namespace VectorDrawControls
{
    /// <summary>The properties control of the ActiveX flavour: a property grid.</summary>
    public class VectorDrawProperties : PropertyGrid { }
}
