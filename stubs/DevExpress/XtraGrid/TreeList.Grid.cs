// Stands in for DevExpress (DevExpress.XtraTreeList): how the tree list drives its DataGridView — node values on
// demand, the indented first column with its expand glyph and node image, clicks and keys that expand, focus
// and edit, the in-place editors of columns with a ColumnEdit, custom drawing, and dragging nodes.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Internal;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    public partial class TreeList
    {
        Point dragStart = Point.Empty;
        TreeListNode dragNode, dragOverNode;
        Timer expandTimer;

        void HookGrid()
        {
            var g = Grid;
            g.CellValueNeeded += OnCellValueNeeded;
            g.CellValuePushed += OnCellValuePushed;
            g.CellFormatting += OnCellFormatting;
            g.CellPainting += OnCellPainting;
            g.CurrentCellChanged += OnCurrentCellChanged;
            g.SelectionChanged += OnGridSelectionChanged;
            g.CellBeginEdit += OnCellBeginEdit;
            g.CellEndEdit += (s, e) => { endingEdit = true; try { SetState(TreeListState.Regular); } finally { endingEdit = false; } };
            g.EditingControlShowing += (s, e) => SetState(TreeListState.Editing);
            g.CellClick += OnCellClick;
            g.ColumnHeaderMouseClick += OnHeaderClick;
            g.ColumnWidthChanged += (s, e) => { if (!syncing && e.Column.Tag is TreeListColumn c) c.SetWidthQuiet(e.Column.Width); };
            g.Scroll += (s, e) => HideInPlaceEditor(true);
            g.PreviewKey += OnPreviewKey;
            g.Click += (s, e) => OnClick(e);
            g.DoubleClick += (s, e) => OnDoubleClick(e);
            g.MouseDoubleClick += (s, e) => OnMouseDoubleClick(Translate(e));
            g.KeyDown += (s, e) => OnKeyDown(e);
            g.KeyUp += (s, e) => OnKeyUp(e);
            g.KeyPress += (s, e) => OnKeyPress(e);
            g.MouseDown += OnGridMouseDown;
            g.MouseUp += (s, e) => { dragStart = Point.Empty; OnMouseUp(Translate(e)); };
            g.MouseMove += OnGridMouseMove;
            g.MouseEnter += (s, e) => OnMouseEnter(e);
            g.MouseLeave += (s, e) => OnMouseLeave(e);
            g.DragEnter += (s, e) => WithKeys(e, OnDragEnter);
            g.DragOver += (s, e) => WithKeys(e, OnDragOver);
            g.DragLeave += (s, e) => OnDragLeave(e);
            g.DragDrop += (s, e) => WithKeys(e, OnDragDrop);
        }

        /// <summary>Mono hands on a drag's events with no key state: it is made from the buttons and keys held, as Windows
        /// gives it (1 left, 2 right, 4 Shift, 8 Ctrl, 16 middle, 32 Alt), and the effect chosen goes back.</summary>
        void WithKeys(DragEventArgs e, Action<DragEventArgs> raise)
        {
            var b = MouseButtons;
            var k = ModifierKeys;
            int state = ((b & MouseButtons.Left) != 0 ? 1 : 0) | ((b & MouseButtons.Right) != 0 ? 2 : 0) | ((k & Keys.Shift) != 0 ? 4 : 0)
                | ((k & Keys.Control) != 0 ? 8 : 0) | ((b & MouseButtons.Middle) != 0 ? 16 : 0) | ((k & Keys.Alt) != 0 ? 32 : 0);
            var a = new DragEventArgs(e.Data, e.KeyState == 0 ? state : e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect);
            raise(a);
            e.Effect = a.Effect;
        }

        MouseEventArgs Translate(MouseEventArgs e)
        {
            var p = PointToClient(Grid.PointToScreen(e.Location));
            return new MouseEventArgs(e.Button, e.Clicks, p.X, p.Y, e.Delta);
        }

        TreeListColumn ColumnAt(int index) => index >= 0 && index < Grid.ColumnCount ? Grid.Columns[index].Tag as TreeListColumn : null;

        void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var node = NodeAt(e.RowIndex);
            var c = ColumnAt(e.ColumnIndex);
            if (node == null || c == null) return;
            var v = GetNodeValue(node, c, null);
            if (Grid.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn)
                v = v is bool b ? b : v is CheckState cs ? cs == CheckState.Checked : (v != null && !(v is DBNull) && Equals(v, (c.ColumnEdit as RepositoryItemCheckEdit)?.ValueChecked));
            e.Value = v;
        }

        void OnCellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            var node = NodeAt(e.RowIndex);
            var c = ColumnAt(e.ColumnIndex);
            if (node == null || c == null) return;
            object v = e.Value;
            if (Grid.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn && c.ColumnEdit is RepositoryItemCheckEdit ce) v = Equals(v, true) ? ce.ValueChecked : ce.ValueUnchecked;
            SetNodeValue(node, c, null, v, true);
        }

        void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            var node = NodeAt(e.RowIndex);
            var c = ColumnAt(e.ColumnIndex);
            if (node == null || c == null) return;
            if (!(Grid.Columns[e.ColumnIndex] is DataGridViewCheckBoxColumn))
            {
                e.Value = GetNodeDisplayText(node, c, null);
                e.FormattingApplied = true;
            }
            if (e.ColumnIndex == TreeColumnIndex)
                e.CellStyle.Padding = new Padding(node.Level * Indent + Indent + (ImageOf(node) >= 0 ? Indent + 2 : 0), 0, 0, 0);
            XtraGrid.Views.Base.ColumnView.Apply(c.AppearanceCell, e.CellStyle);
        }

        int ImageOf(TreeListNode node)
        {
            if (!(SelectImageList is ImageList)) return -1;
            int index = node == focusedNode && node.SelectImageIndex >= 0 ? node.SelectImageIndex : node.ImageIndex;
            if (GetSelectImage != null)
            {
                var e = new GetSelectImageEventArgs(node, index);
                GetSelectImage(this, e);
                index = e.NodeImageIndex;
            }
            return index;
        }

        void OnCellPainting(object sender, DataGridViewCellPaintingEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (e.RowIndex == -1)
            {
                if (c != null && CustomDrawColumnHeader != null)
                {
                    var a = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
                    var args = new CustomDrawColumnHeaderEventArgs(e.Graphics, e.CellBounds, a, c);
                    CustomDrawColumnHeader(this, args);
                    if (args.Handled) { e.Handled = true; return; }
                    XtraGrid.Views.Base.ColumnView.Apply(a, e.CellStyle);
                }
                return;
            }
            var node = NodeAt(e.RowIndex);
            if (node == null || c == null) return;
            if (CustomDrawNodeCell != null)
            {
                var a = new AppearanceObject { BackColor = e.CellStyle.BackColor, ForeColor = e.CellStyle.ForeColor, Font = e.CellStyle.Font };
                var content = new Rectangle(e.CellBounds.X + e.CellStyle.Padding.Left, e.CellBounds.Y, Math.Max(0, e.CellBounds.Width - e.CellStyle.Padding.Left), e.CellBounds.Height);
                var args = new CustomDrawNodeCellEventArgs(e.Graphics, e.CellBounds, a, node, c, e.FormattedValue?.ToString() ?? "", content);
                CustomDrawNodeCell(this, args);
                if (args.Handled) { e.Handled = true; DrawTreePart(e, node); return; }
                XtraGrid.Views.Base.ColumnView.Apply(a, e.CellStyle);
            }
            if (e.ColumnIndex != TreeColumnIndex) return;
            e.Paint(e.CellBounds, DataGridViewPaintParts.All);
            DrawTreePart(e, node);
            e.Handled = true;
        }

        void DrawTreePart(DataGridViewCellPaintingEventArgs e, TreeListNode node)
        {
            if (e.ColumnIndex != TreeColumnIndex) return;
            int x = e.CellBounds.X + node.Level * Indent;
            int cy = e.CellBounds.Y + e.CellBounds.Height / 2;
            if (node.HasChildren && OptionsView.ShowButtons)
            {
                var box = new Rectangle(x + 3, cy - 5, 9, 9);
                e.Graphics.FillRectangle(Brushes.White, box);
                e.Graphics.DrawRectangle(Pens.Gray, box);
                e.Graphics.DrawLine(Pens.Black, box.X + 2, cy, box.Right - 2, cy);
                if (!node.Expanded) e.Graphics.DrawLine(Pens.Black, box.X + 4, box.Y + 2, box.X + 4, box.Bottom - 2);
            }
            int img = ImageOf(node);
            if (img >= 0 && SelectImageList is ImageList il && img < il.Images.Count)
                e.Graphics.DrawImage(il.Images[img], new Rectangle(x + Indent, cy - 8, 16, 16));
        }

        void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (syncing || Grid.CurrentCell == null) return;
            var node = NodeAt(Grid.CurrentCell.RowIndex);
            var col = ColumnAt(Grid.CurrentCell.ColumnIndex);
            if (col != null) focusedColumn = col;
            if (node != null && node != focusedNode)
            {
                syncing = true;
                try { FocusedNode = node; }
                finally { syncing = false; }
            }
        }

        void OnGridSelectionChanged(object sender, EventArgs e)
        {
            if (syncing || !OptionsSelection.MultiSelect) return;
            Selection.SetFromGrid(Grid.SelectedRows.Cast<DataGridViewRow>().OrderBy(r => r.Index).Select(r => NodeAt(r.Index)).Where(n => n != null));
        }

        void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            var node = NodeAt(e.RowIndex);
            var c = ColumnAt(e.ColumnIndex);
            var args = new CancelEventArgs(node == null || c == null || !OptionsBehavior.Editable);
            ShowingEditor?.Invoke(this, args);
            if (args.Cancel) { e.Cancel = true; return; }
            var edit = c.ColumnEdit;
            if (edit != null && !(edit is RepositoryItemCheckEdit))
            {
                e.Cancel = true;
                int row = e.RowIndex, col = e.ColumnIndex;
                if (IsHandleCreated) BeginInvoke((MethodInvoker)(() => { if (NodeAt(row) == node && col < Grid.ColumnCount) ShowInPlace(row, col, node, c, edit); }));
            }
        }

        void ShowInPlace(int row, int col, TreeListNode node, TreeListColumn c, RepositoryItem edit)
        {
            if (inPlace == null) inPlace = new InPlaceEditor(this);
            var r = Grid.GetCellDisplayRectangle(col, row, false);
            if (col == TreeColumnIndex) { int pad = node.Level * Indent + Indent; r.X += pad; r.Width = Math.Max(20, r.Width - pad); }
            r.Offset(Grid.Location);
            SetState(TreeListState.Editing);
            inPlace.Show(edit, r, GetNodeValue(node, c, null),
                v => { if (!Equals(v, GetNodeValue(node, c, null))) SetNodeValue(node, c, null, v, true); },
                null,
                () => SetState(TreeListState.Regular));
        }

        /// <summary>A left press on a node's expand glyph toggles it; any press may start dragging the node.</summary>
        void OnGridMouseDown(object sender, MouseEventArgs e)
        {
            var hit = Grid.HitTest(e.X, e.Y);
            var node = hit.Type == DataGridViewHitTestType.Cell ? NodeAt(hit.RowIndex) : null;
            if (node != null && e.Button == MouseButtons.Left)
            {
                if (hit.ColumnIndex == TreeColumnIndex)
                {
                    int x = e.X - Grid.GetCellDisplayRectangle(hit.ColumnIndex, hit.RowIndex, false).X - node.Level * Indent;
                    if (x >= 0 && x < Indent && node.HasChildren)
                    {
                        if (IsHandleCreated) BeginInvoke((MethodInvoker)(() => node.Expanded = !node.Expanded));
                        else node.Expanded = !node.Expanded;
                    }
                }
                dragStart = PointToClient(Grid.PointToScreen(e.Location));
                dragNode = node;
            }
            OnMouseDown(Translate(e));
        }

        void OnCellClick(object sender, DataGridViewCellEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c?.ColumnEdit == null || c.ColumnEdit is RepositoryItemCheckEdit || !OptionsBehavior.Editable || Grid.Columns[e.ColumnIndex].ReadOnly) return;
            if (NodeAt(e.RowIndex) != null) Grid.BeginEdit(false);
        }

        void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (e.Button != MouseButtons.Left || c == null || !c.OptionsColumn.AllowSort) return;
            var next = c.SortOrder == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
            foreach (var o in Columns) if (o != c && o.SortOrder != SortOrder.None) { o.SortIndex = -1; o.SortOrder = SortOrder.None; }
            c.SortOrder = next;
            SyncColumns();
        }

        void OnPreviewKey(object sender, KeyEventArgs e)
        {
            var node = focusedNode;
            if (node == null || Grid.IsCurrentCellInEditMode) return;
            switch (e.KeyCode)
            {
                case Keys.Add:
                case Keys.Right when node.HasChildren && !node.Expanded:
                    node.Expanded = true; e.Handled = true; break;
                case Keys.Subtract:
                case Keys.Left when node.Expanded:
                    node.Expanded = false; e.Handled = true; break;
                case Keys.Left when node.ParentNode != null:
                    FocusedNode = node.ParentNode; e.Handled = true; break;
            }
        }

        void OnGridMouseMove(object sender, MouseEventArgs e)
        {
            var te = Translate(e);
            OnMouseMove(te);
            if (e.Button != MouseButtons.Left || dragNode == null || dragStart == Point.Empty || !OptionsBehavior.DragNodes) return;
            var area = new Rectangle(dragStart.X - SystemInformation.DragSize.Width / 2, dragStart.Y - SystemInformation.DragSize.Height / 2,
                SystemInformation.DragSize.Width, SystemInformation.DragSize.Height);
            if (area.Contains(te.Location)) return;
            var node = dragNode;
            dragStart = Point.Empty;
            dragNode = null;
            var be = new BeforeDragNodeEventArgs(node);
            BeforeDragNode?.Invoke(this, be);
            if (!be.CanDrag) return;
            SetState(TreeListState.NodeDragging);
            // The drag takes the mouse from the tree list: on Windows it gets MouseLeave then, under Mono it doesn't.
            OnMouseLeave(EventArgs.Empty);
            try { DoDragDrop(new DataObject(typeof(TreeListNode).FullName, node), DragDropEffects.Move | DragDropEffects.Copy); }
            finally { SetState(TreeListState.Regular); }
        }

        protected override void OnDragOver(DragEventArgs drgevent)
        {
            if (OptionsBehavior.DragNodes && drgevent.Data.GetData(typeof(TreeListNode)) is TreeListNode n && n.TreeList == this)
                drgevent.Effect = DragDropEffects.Move;
            base.OnDragOver(drgevent);
            if (!OptionsBehavior.ExpandNodeOnDrag) return;
            // A collapsed node opens once the drag has stayed over it a while, not each node the pointer crosses.
            var hit = GetHitInfo(PointToClient(new Point(drgevent.X, drgevent.Y))).Node;
            if (hit == dragOverNode) return;
            dragOverNode = hit;
            if (expandTimer == null)
            {
                expandTimer = new Timer { Interval = 800 };
                expandTimer.Tick += (s, e) => { expandTimer.Stop(); if (dragOverNode != null && dragOverNode.HasChildren) dragOverNode.Expanded = true; };
            }
            expandTimer.Stop();
            if (hit != null && hit.HasChildren && !hit.Expanded) expandTimer.Start();
        }

        protected override void OnDragLeave(EventArgs e)
        {
            dragOverNode = null;
            expandTimer?.Stop();
            base.OnDragLeave(e);
        }

        /// <summary>After the DragDrop handlers, a node of this tree dropped on another (and not refused
        /// with Effect None) moves under it.</summary>
        protected override void OnDragDrop(DragEventArgs drgevent)
        {
            dragOverNode = null;
            expandTimer?.Stop();
            base.OnDragDrop(drgevent);
            if (!OptionsBehavior.DragNodes || drgevent.Effect == DragDropEffects.None) return;
            if (!(drgevent.Data.GetData(typeof(TreeListNode)) is TreeListNode node) || node.TreeList != this) return;
            var target = GetHitInfo(PointToClient(new Point(drgevent.X, drgevent.Y))).Node;
            if (target == node || (target != null && target.HasAsParent(node))) return;
            MoveNode(node, target);
            AfterDragNode?.Invoke(this, new NodeEventArgs(node));
        }

        /// <summary>Puts a node under another (null: at the root); bound, its parent field takes the new parent's key.</summary>
        void MoveNode(TreeListNode node, TreeListNode destinationNode)
        {
            if (node.RowItem != null && source != null)
            {
                var key = destinationNode == null ? (object)DBNull.Value : source.GetValue(destinationNode.RowItem, KeyFieldName);
                source.SetValue(node.RowItem, ParentFieldName, key);
                nodesDirty = true;
                EnsureNodes();
            }
            else
            {
                node.owner?.list.Remove(node);
                (destinationNode?.Nodes ?? Nodes).AddQuiet(node);
                SortNodes(destinationNode?.Nodes ?? Nodes);
            }
            OnStructureChanged();
        }
    }
}
