// Stands in for DevExpress (the in-place editors of grid and tree list cells): a cell whose column has a
// ColumnEdit is edited by the editor that repository item makes, laid over the cell as a child of the grid
// or tree list control.
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraGrid.Internal
{
    internal sealed class InPlaceEditor
    {
        readonly Control owner;
        BaseEdit editor;
        Action<object> post;
        Action<object> changing;
        Action closed;
        bool posting;

        public InPlaceEditor(Control owner) { this.owner = owner; }

        public BaseEdit Editor => editor;

        public void Show(RepositoryItem item, Rectangle bounds, object value, Action<object> onPost, Action<object> onChanging, Action onClosed)
        {
            Hide(false);
            editor = item.CreateEditor(value);
            post = onPost;
            changing = onChanging;
            closed = onClosed;
            editor.Bounds = bounds;
            editor.EditValueChanged += OnChanged;
            editor.KeyDown += OnKeyDown;
            editor.Leave += OnLeave;
            owner.Controls.Add(editor);
            editor.BringToFront();
            editor.Focus();
        }

        void OnChanged(object sender, EventArgs e) => changing?.Invoke(editor?.EditValue);

        void OnKeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter && !(editor is MemoEdit)) { Hide(true); e.Handled = true; }
            else if (e.KeyCode == Keys.Escape) { Hide(false); e.Handled = true; }
        }

        void OnLeave(object sender, EventArgs e)
        {
            if (editor == null || !owner.IsHandleCreated) return;
            owner.BeginInvoke((MethodInvoker)(() => { if (editor != null && !editor.ContainsFocus) Hide(true); }));
        }

        /// <summary>Shows the value the cell got from the code while the editor is open.</summary>
        public void Refresh(object value)
        {
            if (editor == null || posting) return;
            editor.EditValueChanged -= OnChanged;
            editor.EditValue = value;
            editor.EditValueChanged += OnChanged;
        }

        public void Post()
        {
            if (editor == null || posting) return;
            posting = true;
            try { post?.Invoke(editor.EditValue); }
            finally { posting = false; }
        }

        public void Hide(bool postValue)
        {
            if (editor == null) return;
            if (postValue) Post();
            var e = editor;
            editor = null;
            bool hadFocus = e.ContainsFocus;
            e.EditValueChanged -= OnChanged;
            e.KeyDown -= OnKeyDown;
            e.Leave -= OnLeave;
            owner.Controls.Remove(e);
            e.Dispose();
            var c = closed;
            closed = null;
            c?.Invoke();
            if (hadFocus && owner.Controls.Count > 0) owner.Controls[0].Focus();
        }
    }
}
