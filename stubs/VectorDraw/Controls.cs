// Plain stand-in of a CAD system: the controls of VectorDraw .NET (VectorDraw.Professional.Control.VectorDrawBaseControl,
// vdControls.vdFramedControl). The base control draws the document with GDI+, zooms (wheel), pans (middle button) and
// passes clicks, right clicks (Enter) and keys to the action that waits for the user; the framed control adds a command
// line with its history, a coordinate line, a property grid and the layout tab.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using VectorDraw.Geometry;
using VectorDraw.Professional.vdFigures;
using VectorDraw.Professional.vdObjects;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.Control
{
    public delegate void GetOpenFileFilterFormatEventHandler(ref string openFilter);

    /// <summary>World to screen: the view centre at the middle of a w x h area, Scale pixels per world unit.</summary>
    internal struct ViewTransform
    {
        public double Scale, Cx, Cy;
        public int W, H;
        public static ViewTransform Of(vdLayout l, int w, int h)
        {
            return new ViewTransform { Scale = h / (l.ViewSize > 0 ? l.ViewSize : 1), Cx = l.ViewCenter.x, Cy = l.ViewCenter.y, W = w, H = h };
        }
        public static ViewTransform Fit(Box b, int w, int h)
        {
            double s = Math.Min(b.Width > 0 ? w / b.Width : double.MaxValue, b.Height > 0 ? h / b.Height : double.MaxValue);
            if (s == double.MaxValue) s = 1;
            var m = b.MidPoint;
            return new ViewTransform { Scale = s, Cx = m.x, Cy = m.y, W = w, H = h };
        }
        static float Clamp(double v) { return (float)Math.Max(-1e6, Math.Min(1e6, v)); }
        public PointF ToScreen(gPoint p) { return new PointF(Clamp((p.x - Cx) * Scale + W / 2.0), Clamp(H / 2.0 - (p.y - Cy) * Scale)); }
        public gPoint ToWorld(int x, int y) { return new gPoint((x - W / 2.0) / Scale + Cx, (H / 2.0 - y) / Scale + Cy); }
        public Box WorldBox { get { return new Box(ToWorld(0, H), ToWorld(W, 0)); } }
    }

    internal static class Renderer
    {
        static readonly Dictionary<string, FontFamily> families = new Dictionary<string, FontFamily>(StringComparer.OrdinalIgnoreCase);

        static FontFamily Family(string fontFile)
        {
            string name = System.IO.Path.GetFileNameWithoutExtension(fontFile ?? "");
            FontFamily f;
            if (families.TryGetValue(name, out f)) return f;
            try { f = new FontFamily(name); } catch (ArgumentException) { f = FontFamily.GenericSansSerif; }
            families[name] = f;
            return f;
        }

        static Color Visible(Color c, Color bk)
        {
            return Math.Abs(c.R - bk.R) + Math.Abs(c.G - bk.G) + Math.Abs(c.B - bk.B) < 60 ? Color.FromArgb(255 - bk.R, 255 - bk.G, 255 - bk.B) : c;
        }

        public static void Draw(Graphics g, vdDocument doc, ViewTransform v, int w, int h, Color bk, VectorDrawBaseControl ctl)
        {
            g.Clear(bk);
            g.SmoothingMode = SmoothingMode.AntiAlias;
            var view = v.WorldBox;
            var outline = new List<List<gPoint>>();
            foreach (vdFigure f in doc.Model.Entities)
            {
                if (!doc.IsVisible(f) || !view.Intersects(f.BoundingBox)) continue;
                bool marked = f.HighLight || ctl != null && ctl.Selected.Contains(f);
                using (var pen = new Pen(Visible(f.DrawColor(), bk), marked ? 2 : 1))
                {
                    if (marked) pen.DashStyle = DashStyle.Dash;
                    var t = f as vdText;
                    if (t != null && !marked) { DrawText(g, t, v, pen.Color); continue; }
                    outline.Clear();
                    f.Outline(outline);
                    foreach (var l in outline)
                        if (l.Count > 1) g.DrawLines(pen, l.ConvertAll(v.ToScreen).ToArray());
                    if (t != null) DrawText(g, t, v, pen.Color);
                }
            }
            if (ctl == null) return;
            using (var pen = new Pen(Visible(Color.White, bk)))
            {
                foreach (var tr in ctl.Transient) { pen.Color = tr.Item3; g.DrawLine(pen, v.ToScreen(tr.Item1), v.ToScreen(tr.Item2)); }
                pen.Color = Color.DodgerBlue;
                foreach (var f in ctl.GripFigures)
                    foreach (var p in f.Grips()) { var s = v.ToScreen(p); g.FillRectangle(Brushes.DodgerBlue, s.X - 3, s.Y - 3, 7, 7); }
                if (ctl.InputFrom != null && ctl.Cursor_ != null)
                {
                    pen.Color = Visible(Color.White, bk);
                    pen.DashStyle = DashStyle.Dot;
                    PointF a = v.ToScreen(ctl.InputFrom), b = v.ToScreen(ctl.Cursor_);
                    if (ctl.Rubber == 1) g.DrawLine(pen, a, b);
                    if (ctl.Rubber == 2) g.DrawRectangle(pen, Math.Min(a.X, b.X), Math.Min(a.Y, b.Y), Math.Abs(a.X - b.X), Math.Abs(a.Y - b.Y));
                }
            }
        }

        static void DrawText(Graphics g, vdText t, ViewTransform v, Color color)
        {
            double hpx = t.Height * v.Scale;
            if (hpx < 2 || hpx > 4000 || string.IsNullOrEmpty(t.TextString)) return;
            var fam = Family(t.Style != null ? t.Style.FontFile : null);
            // the text height is the height of its capitals: about 0.72 of the font's em
            float em = (float)(hpx / 0.72);
            float ascent = em * fam.GetCellAscent(FontStyle.Regular) / fam.GetEmHeight(FontStyle.Regular);
            var at = v.ToScreen(t.InsertionPoint);
            var state = g.Save();
            g.TranslateTransform(at.X, at.Y);
            g.RotateTransform((float)(-t.Rotation * 180 / Math.PI));
            using (var font = new Font(fam, em, GraphicsUnit.Pixel))
            using (var brush = new SolidBrush(color))
                g.DrawString(t.TextString, font, brush, 0, -ascent);
            g.Restore(state);
        }
    }

    /// <summary>The drawing area: shows the document and takes the user's clicks and keys.</summary>
    public class VectorDrawBaseControl : System.Windows.Forms.Control
    {
        readonly vdDocument document;
        readonly ToolTip tip = new ToolTip();
        Point? panStart;
        vdFigure tipFigure;
        internal readonly HashSet<vdFigure> Selected = new HashSet<vdFigure>(), GripFigures = new HashSet<vdFigure>();
        internal readonly List<Tuple<gPoint, gPoint, Color>> Transient = new List<Tuple<gPoint, gPoint, Color>>();
        internal gPoint InputFrom, Cursor_;
        internal int Rubber;
        bool inputActive;
        internal Action<string> PromptSink;
        internal Action<object> PickedSink;
        internal Action<gPoint, gPoint> CursorSink;

        public VectorDrawBaseControl()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            document = new vdDocument(this);
            Cursor = Cursors.Cross;
            TabStop = true;
        }

        public vdDocument ActiveDocument { get { return document; } }
        /// <summary>Raised when the open dialog asks for its file filter; handlers may replace it.</summary>
        public event GetOpenFileFilterFormatEventHandler GetOpenFileFilterFormat;
        public void Redraw() { document.Redraw(false); }

        internal string RaiseOpenFilter(string filter)
        {
            var h = GetOpenFileFilterFormat;
            if (h != null) h(ref filter);
            return filter;
        }
        internal ViewTransform View { get { return ViewTransform.Of(document.Model, Math.Max(1, ClientSize.Width), Math.Max(1, ClientSize.Height)); } }
        internal double PixelsToWorld(int px) { return px / View.Scale; }
        internal void BeginInput(gPoint from, int rubber) { inputActive = true; InputFrom = from; Rubber = rubber; Invalidate(); }
        internal void EndInput() { inputActive = false; InputFrom = null; Rubber = 0; Invalidate(); }
        internal void ShowPrompt(string message) { if (PromptSink != null) PromptSink(message ?? ""); }
        internal void ShowPicked(object o) { if (PickedSink != null) PickedSink(o); }
        internal void ClearTransient() { Transient.Clear(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            Renderer.Draw(e.Graphics, document, View, ClientSize.Width, ClientSize.Height, document.Model.BkColorEx, this);
            base.OnPaint(e);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            Focus();
            base.OnMouseDown(e);
            var w = View.ToWorld(e.X, e.Y);
            if (e.Button == MouseButtons.Left && inputActive)
                document.ActionUtility.Feed(document.ActionUtility.Snap(w, InputFrom, PixelsToWorld(10)));
            else if (e.Button == MouseButtons.Left)
                ShowPicked(document.ActionUtility.Pick(w, PixelsToWorld(6)));
            else if (e.Button == MouseButtons.Right && inputActive)
                document.ActionUtility.Feed("");
            else if (e.Button == MouseButtons.Middle)
                panStart = e.Location;
        }

        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); if (e.Button == MouseButtons.Middle) panStart = null; }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            var v = View;
            if (panStart != null)
            {
                var c = document.Model.ViewCenter;
                document.Model.ViewCenter = new gPoint(c.x - (e.X - panStart.Value.X) / v.Scale, c.y + (e.Y - panStart.Value.Y) / v.Scale);
                panStart = e.Location;
                Invalidate();
                return;
            }
            Cursor_ = v.ToWorld(e.X, e.Y);
            if (CursorSink != null) CursorSink(Cursor_, InputFrom);
            if (inputActive && Rubber != 0) Invalidate();
            if (document.EnableToolTips)
            {
                var f = document.ActionUtility.Pick(Cursor_, PixelsToWorld(6));
                if (f != tipFigure) { tipFigure = f; tip.SetToolTip(this, f != null ? f.ToolTip : ""); }
            }
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            double factor = e.Delta > 0 ? 0.8 : 1.25;
            var w = View.ToWorld(e.X, e.Y);
            var c = document.Model.ViewCenter;
            document.Model.ViewCenter = new gPoint(w.x + (c.x - w.x) * factor, w.y + (c.y - w.y) * factor);
            document.Model.ViewSize *= factor;
            Invalidate();
        }

        protected override bool IsInputKey(Keys keyData) { return keyData == Keys.Enter || keyData == Keys.Escape || base.IsInputKey(keyData); }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
            if (!inputActive) return;
            if (e.KeyCode == Keys.Escape) document.ActionUtility.Feed(null);
            else if (e.KeyCode == Keys.Enter) document.ActionUtility.Feed("");
        }

        protected override void Dispose(bool disposing) { if (disposing) tip.Dispose(); base.Dispose(disposing); }
    }

    /// <summary>The layers of a document: on/off, current layer, colour, new layer.</summary>
    internal class LayerDialog : Form
    {
        readonly vdDocument doc;
        readonly ListView list = new ListView { Dock = DockStyle.Fill, View = View.Details, CheckBoxes = true, FullRowSelect = true, HideSelection = false };
        readonly TextBox newName = new TextBox { Width = 140 };
        bool filling;

        public LayerDialog(vdDocument d)
        {
            doc = d;
            Text = "Capas";
            Size = new Size(500, 360);
            StartPosition = FormStartPosition.CenterParent;
            list.Columns.Add("Capa", 220);
            list.Columns.Add("Color", 120);
            var bar = new FlowLayoutPanel { Dock = DockStyle.Bottom, Height = 34 };
            var add = new Button { Text = "Nueva" };
            var current = new Button { Text = "Actual" };
            var color = new Button { Text = "Color" };
            var close = new Button { Text = "Cerrar", DialogResult = DialogResult.OK };
            bar.Controls.AddRange(new System.Windows.Forms.Control[] { newName, add, current, color, close });
            Controls.Add(list);
            Controls.Add(bar);
            AcceptButton = close;
            add.Click += (s, e) => { if (newName.Text.Trim() != "") { doc.ActiveLayer = doc.Layers.Add(newName.Text.Trim()); newName.Text = ""; Fill(); } };
            current.Click += (s, e) => { var l = SelectedLayer(); if (l != null) { doc.ActiveLayer = l; Fill(); } };
            color.Click += (s, e) =>
            {
                var l = SelectedLayer();
                if (l == null) return;
                using (var cd = new ColorDialog { Color = l.PenColor.SystemColor })
                    if (cd.ShowDialog(this) == DialogResult.OK) { l.PenColor = new vdColor(cd.Color); Fill(); doc.Invalidate(); }
            };
            list.ItemChecked += (s, e) => { if (!filling) { ((vdLayer)e.Item.Tag).Frozen = !e.Item.Checked; doc.Invalidate(); } };
            Fill();
        }

        vdLayer SelectedLayer() { return list.SelectedItems.Count > 0 ? (vdLayer)list.SelectedItems[0].Tag : null; }

        void Fill()
        {
            filling = true;
            list.Items.Clear();
            foreach (vdLayer l in doc.Layers)
            {
                if (l.Deleted) continue;
                var it = new ListViewItem((l == doc.ActiveLayer ? "* " : "") + l.Name) { Tag = l, Checked = !l.Frozen, UseItemStyleForSubItems = false };
                it.SubItems.Add(l.PenColor.ToString()).BackColor = l.PenColor.SystemColor;
                list.Items.Add(it);
            }
            filling = false;
        }
    }
}

namespace vdControls
{
    using VectorDraw.Professional.Control;

    /// <summary>Holds the property grid that shows the picked figure.</summary>
    public class vdPropertyGrid : Panel
    {
        public vdPropertyGrid() { Grid = new PropertyGrid { Dock = DockStyle.Fill, ToolbarVisible = false }; Controls.Add(Grid); }
        public PropertyGrid Grid { get; private set; }
    }

    /// <summary>Holds the drawing area and the layout tab under it.</summary>
    public class vdScrollableControl : Panel
    {
        public vdScrollableControl(VectorDrawBaseControl baseControl)
        {
            LayoutTab = new TabControl { Dock = DockStyle.Bottom, Height = 24 };
            LayoutTab.TabPages.Add("Model");
            baseControl.Dock = DockStyle.Fill;
            Controls.Add(baseControl);
            Controls.Add(LayoutTab);
        }
        public TabControl LayoutTab { get; private set; }
    }

    /// <summary>The drawing area framed by a command line (prompt history and input), a coordinate line and a property grid.</summary>
    public class vdFramedControl : UserControl
    {
        readonly ListBox history = new ListBox { Dock = DockStyle.Fill, IntegralHeight = false };
        readonly TextBox input = new TextBox { Dock = DockStyle.Bottom };
        readonly Label coords = new Label { Dock = DockStyle.Bottom, Height = 18 };
        readonly Panel commandPanel = new Panel { Dock = DockStyle.Bottom };
        uint historyLines, gridWidth;

        public vdFramedControl()
        {
            BaseControl = new VectorDrawBaseControl();
            ScrollableControl = new vdScrollableControl(BaseControl) { Dock = DockStyle.Fill };
            vdGrid = new vdPropertyGrid { Dock = DockStyle.Right };
            commandPanel.Controls.Add(history);
            commandPanel.Controls.Add(input);
            Controls.Add(ScrollableControl);
            Controls.Add(vdGrid);
            Controls.Add(commandPanel);
            Controls.Add(coords);
            HistoryLines = 3;
            PropertyGridWidth = 250;
            BaseControl.PromptSink = m => { if (m != "") { history.Items.Add(m); history.TopIndex = Math.Max(0, history.Items.Count - 1); } };
            BaseControl.PickedSink = o => vdGrid.Grid.SelectedObject = o;
            BaseControl.CursorSink = ShowCoords;
            input.KeyDown += Input_KeyDown;
        }

        public VectorDrawBaseControl BaseControl { get; private set; }
        public vdPropertyGrid vdGrid { get; private set; }
        public vdScrollableControl ScrollableControl { get; private set; }
        /// <summary>When true the coordinate line shows distance and angle from the base point of the current action.</summary>
        public bool DisplayPolarCoord { get; set; }
        public uint HistoryLines
        {
            get { return historyLines; }
            set { historyLines = value; commandPanel.Height = (int)value * history.ItemHeight + input.PreferredHeight + 6; }
        }
        public uint PropertyGridWidth { get { return gridWidth; } set { gridWidth = value; vdGrid.Width = (int)value; } }

        void ShowCoords(gPoint p, gPoint from)
        {
            var ci = System.Globalization.CultureInfo.InvariantCulture;
            coords.Text = DisplayPolarCoord && from != null
                ? string.Format(ci, "{0:0.###} < {1:0.##}°", from.Distance2D(p), Globals.RadiansToDegrees(Math.Atan2(p.y - from.y, p.x - from.x)))
                : string.Format(ci, "{0:0.###}, {1:0.###}", p.x, p.y);
        }

        // What is typed in the command line goes to the action that waits for the user ("x,y" is a point, Enter ends).
        void Input_KeyDown(object sender, KeyEventArgs e)
        {
            var au = BaseControl.ActiveDocument.ActionUtility;
            if (e.KeyCode == Keys.Enter)
            {
                if (au.Waiting) { history.Items.Add("> " + input.Text); au.Feed(input.Text); }
                input.Clear();
                e.SuppressKeyPress = true;
            }
            else if (e.KeyCode == Keys.Escape && au.Waiting) { au.Feed(null); e.SuppressKeyPress = true; }
        }
    }
}
