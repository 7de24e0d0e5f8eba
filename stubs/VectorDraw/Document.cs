// Plain stand-in of a CAD system: the document of VectorDraw .NET (namespaces VectorDraw.Professional.vdObjects,
// .vdCollections, .UndoRedoCollection). A document holds layers, text styles, blocks and the model's figures,
// gives each a handle, keeps selection sets and an undo history, and opens/saves a DXF subset (Dxf.cs).
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using VectorDraw.Geometry;
using VectorDraw.Professional.Actions;
using VectorDraw.Professional.Control;
using VectorDraw.Professional.UndoRedoCollection;
using VectorDraw.Professional.vdCollections;
using VectorDraw.Professional.vdPrimaries;

namespace VectorDraw.Professional.vdObjects
{
    /// <summary>The unique number of an object of a document (hexadecimal in the drawing file).</summary>
    public class vdHandle
    {
        ulong value;
        public vdHandle() { }
        public vdHandle(ulong value) { this.value = value; }
        public ulong Value { get { return value; } }
        public void InternalSetValue(ulong v) { value = v; }
        public override bool Equals(object obj) { var h = obj as vdHandle; return h != null && h.value == value; }
        public override int GetHashCode() { return value.GetHashCode(); }
        public override string ToString() { return value.ToString("X"); }
    }

    /// <summary>A pen colour; ByLayer means "the colour of the figure's layer".</summary>
    public class vdColor
    {
        public vdColor() { ByLayer = true; Red = Green = Blue = 255; }
        public vdColor(Color c) { SystemColor = c; }
        public byte Red { get; set; }
        public byte Green { get; set; }
        public byte Blue { get; set; }
        public bool ByLayer { get; set; }
        public Color SystemColor
        {
            get { return Color.FromArgb(Red, Green, Blue); }
            set { Red = value.R; Green = value.G; Blue = value.B; ByLayer = false; }
        }
        public override string ToString() { return ByLayer ? "ByLayer" : Red + "," + Green + "," + Blue; }
    }

    /// <summary>An extended property of an object: a name and a value (saved in the drawing file).</summary>
    public class vdXProperty
    {
        public string Name { get; set; }
        public object PropValue { get; set; }
        public override string ToString() { return Name + "=" + PropValue; }
    }

    /// <summary>A layout: its figures, its background and the part of the world shown.</summary>
    public class vdLayout
    {
        internal vdDocument doc;
        internal readonly Stack<Tuple<gPoint, double>> previousViews = new Stack<Tuple<gPoint, double>>();
        internal vdLayout(vdDocument d) { doc = d; Entities = new vdEntities(d); Name = "Model"; bkColor = Color.Black; ViewCenter = new gPoint(); ViewSize = 10; }
        public string Name { get; set; }
        public vdEntities Entities { get; private set; }
        Color bkColor;
        /// <summary>The background colour; a change is an undo step, as every property change of the document.</summary>
        public Color BkColorEx
        {
            get { return bkColor; }
            set
            {
                Color before = bkColor;
                bkColor = value;
                if (doc != null && before != value) doc.UndoHistory.Push(() => bkColor = before, () => bkColor = value);
            }
        }
        /// <summary>World point at the middle of the view.</summary>
        internal gPoint ViewCenter { get; set; }
        /// <summary>World height shown by the view.</summary>
        internal double ViewSize { get; set; }
        internal void SetView(gPoint center, double size)
        {
            previousViews.Push(Tuple.Create(new gPoint(ViewCenter), ViewSize));
            ViewCenter = center; ViewSize = size > 0 ? size : ViewSize;
            doc.Invalidate();
        }
        /// <summary>Draws the figures inside the world box into a w x h area of the graphics.</summary>
        public bool RenderToGraphics(Graphics g, Box box, int w, int h)
        {
            if (box == null || box.IsEmpty) box = doc.Extents();
            if (box.IsEmpty) return false;
            var v = ViewTransform.Fit(box, w, h);
            Renderer.Draw(g, doc, v, w, h, BkColorEx, null);
            return true;
        }
        internal Box Extents()
        {
            var b = new Box();
            foreach (vdFigure f in Entities) if (doc.IsVisible(f)) b.AddBox(f.BoundingBox);
            return b;
        }
    }

    public class vdDocument
    {
        internal VectorDrawBaseControl control;
        ulong handSeed;
        vdLayer activeLayer;

        public vdDocument() { CommandAction = new vdCommandAction(this); ActionUtility = new vdActionUtility(this); UndoHistory = new vdUndoHistory { doc = this }; Reset(); FileName = ""; }
        internal vdDocument(VectorDrawBaseControl c) : this() { control = c; }

        void Reset()
        {
            handSeed = 0;
            Layers = new vdLayers(this);
            TextStyles = new vdTextstyles(this);
            Blocks = new vdBlocks(this);
            Model = new vdLayout(this);
            Selections = new vdSelections(this);
            Layers.Add("0");
            TextStyles.Add(new vdTextstyle());
            Selections.Add("VDRAW_PREVIOUS_SELSET");
            activeLayer = Layers.FindName("0");
            UndoHistory.Clear();
        }

        public vdLayers Layers { get; private set; }
        public vdTextstyles TextStyles { get; private set; }
        public vdBlocks Blocks { get; private set; }
        public vdLayout Model { get; private set; }
        public vdLayout ActiveLayOut { get { return Model; } }
        public vdSelections Selections { get; private set; }
        public vdUndoHistory UndoHistory { get; private set; }
        public vdCommandAction CommandAction { get; private set; }
        public vdActionUtility ActionUtility { get; private set; }
        /// <summary>The control the user works in (null when the document has none).</summary>
        public VectorDrawBaseControl ActionControl { get { return control; } }
        public string FileName { get; set; }
        public vdLayer ActiveLayer { get { return activeLayer; } set { if (value != null) activeLayer = value; } }
        public OsnapMode osnapMode { get; set; }
        /// <summary>When false the object snap is used for one point only.</summary>
        public bool OsnapModePreserve { get; set; }
        /// <summary>When true the figure under the cursor shows its ToolTip.</summary>
        public bool EnableToolTips { get; set; }
        /// <summary>The handle given last.</summary>
        public ulong HandleCurrent { get { return handSeed; } }

        internal vdHandle NewHandle() { return new vdHandle(++handSeed); }
        internal void BumpHandSeed(ulong value) { if (value > handSeed) handSeed = value; }
        internal void Register(vdPrimary o)
        {
            o.doc = this;
            if (o.Handle == null) o.Handle = NewHandle();
        }
        internal bool IsVisible(vdFigure f) { return !f.Deleted && (f.Layer == null || !f.Layer.Frozen); }
        internal void Invalidate() { if (control != null) control.Invalidate(); }
        internal Box Extents() { return Model.Extents(); }

        public void New()
        {
            Reset();
            FileName = "";
            Model.ViewCenter = new gPoint(); Model.ViewSize = 10;
            Invalidate();
        }

        /// <summary>Opens a drawing (DXF subset); an empty path asks for the file. Returns false when it can't be read.</summary>
        public bool Open(string fileName)
        {
            if (string.IsNullOrEmpty(fileName))
            {
                fileName = GetOpenFileNameDlg(0, "", 0) as string;
                if (fileName == null) return false;
            }
            var loaded = new vdDocument();
            if (!Dxf.Read(loaded, fileName)) return false;
            TakeContent(loaded);
            FileName = fileName;
            CommandAction.Zoom("E", null, null);
            Model.previousViews.Clear();
            Invalidate();
            return true;
        }

        void TakeContent(vdDocument d)
        {
            Layers = d.Layers; TextStyles = d.TextStyles; Blocks = d.Blocks; Model = d.Model; handSeed = d.handSeed;
            Layers.doc = this; TextStyles.doc = this; Blocks.doc = this; Model.doc = this; Model.Entities.doc = this;
            foreach (vdBlock b in Blocks) b.Entities.doc = this;
            foreach (var o in AllObjects()) o.doc = this;
            Selections = new vdSelections(this);
            Selections.Add("VDRAW_PREVIOUS_SELSET");
            activeLayer = Layers.FindName("0") ?? (Layers.Count > 0 ? Layers[0] : null);
            UndoHistory.Clear();
        }

        public bool SaveAs(string fileName)
        {
            if (string.IsNullOrEmpty(fileName)) return false;
            Dxf.Write(this, fileName);
            FileName = fileName;
            return true;
        }

        internal IEnumerable<vdPrimary> AllObjects()
        {
            foreach (vdLayer l in Layers) yield return l;
            foreach (vdTextstyle s in TextStyles) yield return s;
            foreach (vdBlock b in Blocks) { yield return b; foreach (vdFigure f in b.Entities) yield return f; }
            foreach (vdFigure f in Model.Entities) yield return f;
        }

        /// <summary>The object with this handle when it is of the given type, else null.</summary>
        public object FindFromHandle(vdHandle handle, Type type)
        {
            if (handle == null) return null;
            foreach (var o in AllObjects())
                if (o.Handle != null && o.Handle.Value == handle.Value) return type == null || type.IsInstanceOfType(o) ? o : null;
            return null;
        }

        public void Redraw(bool regen) { if (control != null) control.ClearTransient(); Invalidate(); if (control != null) control.Update(); }
        /// <summary>Multiplies the shown world height by the factor (below 1 zooms in).</summary>
        public void ZoomScale(double factor) { Model.SetView(new gPoint(Model.ViewCenter), Model.ViewSize * factor); }
        public void Prompt(string message) { if (control != null) control.ShowPrompt(message); }
        public void ActionDrawFigure(vdFigure fig) { Invalidate(); }

        /// <summary>Asks for a drawing to open; the control's GetOpenFileFilterFormat handlers may set the filter.</summary>
        public object GetOpenFileNameDlg(short flag, string fileName, short flag2)
        {
            string filter = "DXF (*.dxf)|*.dxf|*.*|*.*";
            if (control != null) filter = control.RaiseOpenFilter(filter);
            using (var dlg = new OpenFileDialog { Filter = filter, FileName = fileName ?? "" })
                return dlg.ShowDialog() == DialogResult.OK ? dlg.FileName : null;
        }

        /// <summary>Asks where to save; returns the path or null when cancelled.</summary>
        public string GetSaveFileNameDlg(string fileName, ref string selectedName)
        {
            using (var dlg = new SaveFileDialog { Filter = "DXF (*.dxf)|*.dxf|*.*|*.*", FileName = fileName ?? "", DefaultExt = "dxf" })
            {
                if (dlg.ShowDialog() != DialogResult.OK) return null;
                selectedName = dlg.FileName;
                return dlg.FileName;
            }
        }
    }
}

namespace VectorDraw.Professional.UndoRedoCollection
{
    /// <summary>The changes made to a document, undone and redone in turn.</summary>
    public class vdUndoHistory
    {
        readonly Stack<Tuple<Action, Action>> undo = new Stack<Tuple<Action, Action>>(), redo = new Stack<Tuple<Action, Action>>();
        bool replaying;
        internal VectorDraw.Professional.vdObjects.vdDocument doc;
        internal void Push(Action undoAction, Action redoAction)
        {
            if (replaying) return;
            undo.Push(Tuple.Create(undoAction, redoAction));
            redo.Clear();
        }
        internal void Clear() { undo.Clear(); redo.Clear(); }
        public bool Undo()
        {
            if (undo.Count == 0) return false;
            var e = undo.Pop();
            replaying = true; try { e.Item1(); } finally { replaying = false; }
            redo.Push(e);
            doc.Invalidate();
            return true;
        }
        public bool Redo()
        {
            if (redo.Count == 0) return false;
            var e = redo.Pop();
            replaying = true; try { e.Item2(); } finally { replaying = false; }
            undo.Push(e);
            doc.Invalidate();
            return true;
        }
    }
}

namespace VectorDraw.Professional.vdCollections
{
    using VectorDraw.Professional.vdObjects;

    public class vdEntities : IEnumerable
    {
        internal vdDocument doc;
        readonly List<vdFigure> items = new List<vdFigure>();
        internal vdEntities(vdDocument d) { doc = d; }
        public int Count { get { return items.Count; } }
        public vdFigure this[int index] { get { return items[index]; } }
        /// <summary>Adds a figure to the document: it gets a handle, the active layer when it has none, and an undo step.</summary>
        public bool AddItem(vdFigure fig)
        {
            if (fig == null || items.Contains(fig)) return false;
            Add(fig);
            if (doc != null)
            {
                if (!fig.HasLayer) fig.Layer = doc.ActiveLayer;
                doc.UndoHistory.Push(() => fig.SetDeleted(true), () => fig.SetDeleted(false));
                doc.Invalidate();
            }
            return true;
        }
        internal void Add(vdFigure fig)
        {
            items.Add(fig);
            if (doc != null) doc.Register(fig);
        }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    public class vdLayers : IEnumerable
    {
        internal vdDocument doc;
        readonly List<vdLayer> items = new List<vdLayer>();
        internal vdLayers(vdDocument d) { doc = d; }
        public int Count { get { return items.Count; } }
        public vdLayer this[int index] { get { return items[index]; } }
        public vdLayer FindName(string name)
        {
            foreach (var l in items) if (!l.Deleted && string.Equals(l.Name, name, StringComparison.OrdinalIgnoreCase)) return l;
            return null;
        }
        /// <summary>Adds a layer of that name (or returns the one that exists).</summary>
        public vdLayer Add(string name)
        {
            var l = FindName(name);
            if (l != null) return l;
            l = new vdLayer(name);
            AddItem(l);
            return l;
        }
        internal void AddItem(vdLayer l) { items.Add(l); if (doc != null) doc.Register(l); }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    public class vdTextstyles : IEnumerable
    {
        internal vdDocument doc;
        readonly List<vdTextstyle> items = new List<vdTextstyle>();
        internal vdTextstyles(vdDocument d) { doc = d; }
        public int Count { get { return items.Count; } }
        internal vdTextstyle Standard { get { return FindName("Standard") ?? (items.Count > 0 ? items[0] : null); } }
        public vdTextstyle FindName(string name)
        {
            foreach (var s in items) if (string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)) return s;
            return null;
        }
        public void Add(vdTextstyle s) { if (FindName(s.Name) != null) return; items.Add(s); if (doc != null) doc.Register(s); }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    public class vdBlocks : IEnumerable
    {
        internal vdDocument doc;
        readonly List<vdBlock> items = new List<vdBlock>();
        internal vdBlocks(vdDocument d) { doc = d; }
        public int Count { get { return items.Count; } }
        public vdBlock FindName(string name)
        {
            foreach (var b in items) if (string.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase)) return b;
            return null;
        }
        public void Add(vdBlock b) { items.Add(b); if (doc != null) { doc.Register(b); b.Entities.doc = doc; foreach (vdFigure f in b.Entities) doc.Register(f); } }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    public class vdXProperties : IEnumerable
    {
        readonly List<vdXProperty> items = new List<vdXProperty>();
        public int Count { get { return items.Count; } }
        public vdXProperty this[int index] { get { return items[index]; } }
        public vdXProperty FindName(string name)
        {
            foreach (var p in items) if (string.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase)) return p;
            return null;
        }
        /// <summary>Adds the property; one of the same name is replaced.</summary>
        public void AddItem(vdXProperty p)
        {
            var old = FindName(p.Name);
            if (old != null) items.Remove(old);
            items.Add(p);
        }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    /// <summary>A named set of figures.</summary>
    public class vdSelection : IEnumerable
    {
        public enum AddItemCheck { Nochecking, RemoveInVisibleEntities }
        readonly List<vdFigure> items = new List<vdFigure>();
        internal object axWrapper;
        public vdSelection() { Name = ""; }
        public vdSelection(string name) { Name = name; }
        public string Name { get; set; }
        public int Count { get { return items.Count; } }
        public vdFigure this[int index] { get { return items[index]; } }
        public bool AddItem(vdFigure fig, bool checkExist, AddItemCheck check)
        {
            if (fig == null || checkExist && items.Contains(fig)) return false;
            if (check == AddItemCheck.RemoveInVisibleEntities && fig.Deleted) return false;
            items.Add(fig);
            return true;
        }
        internal bool RemoveItem(vdFigure fig) { return items.Remove(fig); }
        public void RemoveAll() { items.Clear(); }
        internal bool FindItem(vdFigure fig) { return items.Contains(fig); }
        public Box GetBoundingBox()
        {
            var b = new Box();
            foreach (var f in items) b.AddBox(f.BoundingBox);
            return b;
        }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }

    public class vdSelections : IEnumerable
    {
        readonly vdDocument doc;
        readonly List<vdSelection> items = new List<vdSelection>();
        internal vdSelections(vdDocument d) { doc = d; }
        public int Count { get { return items.Count; } }
        public vdSelection this[int index] { get { return items[index]; } }
        public vdSelection FindName(string name)
        {
            foreach (var s in items) if (string.Equals(s.Name, name, StringComparison.OrdinalIgnoreCase)) return s;
            return null;
        }
        /// <summary>The set of that name, made when it doesn't exist.</summary>
        public vdSelection Add(string name)
        {
            var s = FindName(name);
            if (s == null) { s = new vdSelection(name); items.Add(s); }
            return s;
        }
        public IEnumerator GetEnumerator() { return items.ToArray().GetEnumerator(); }
    }
}
