// Stands in for DevExpress (the drop-down windows of popup editors and bar popup containers): a WinForms
// ToolStripDropDown that borrows a panel of the form while it is open and gives it back when it closes.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraEditors
{
    internal sealed class PopupHost : IDisposable
    {
        readonly Control content;
        ToolStripDropDown dropDown;
        bool autoClose = true;
        Control home;

        public PopupHost(Control content) { this.content = content; }

        public event EventHandler Opened;
        public event EventHandler Closed;
        public bool AutoClose { set { autoClose = value; if (dropDown != null && !dropDown.IsDisposed) dropDown.AutoClose = value; } }

        /// <summary>The drop-down window holding the panel (made again if a tool strip item disposed it).</summary>
        public ToolStripDropDown DropDown
        {
            get
            {
                if (dropDown == null || dropDown.IsDisposed)
                {
                    dropDown = new ToolStripDropDown { Padding = Padding.Empty, AutoClose = autoClose };
                    dropDown.Opening += (s, e) => Borrow();
                    dropDown.Closed += (s, e) => { GiveBack(); Closed?.Invoke(this, EventArgs.Empty); };
                    dropDown.Opened += (s, e) => Opened?.Invoke(this, EventArgs.Empty);
                }
                Borrow();
                return dropDown;
            }
        }

        void Borrow()
        {
            if (dropDown.Items.Count > 0) return;
            if (!(content.Parent is ToolStrip)) home = content.Parent;
            var size = content.Size;
            content.Visible = true;
            dropDown.Items.Add(new ToolStripControlHost(content) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = size });
        }

        /// <summary>Puts the panel back where the form had it, hidden.</summary>
        void GiveBack()
        {
            dropDown.Items.Clear();
            content.Visible = false;
            if (home != null && !home.IsDisposed && !content.IsDisposed) home.Controls.Add(content);
        }

        public void Show(Control owner, Point point) => DropDown.Show(owner, point);
        public void Show(Point screenPoint) => DropDown.Show(screenPoint);
        public void Close() { if (dropDown != null && !dropDown.IsDisposed && dropDown.Visible) dropDown.Close(); }

        public void Dispose()
        {
            if (dropDown == null || dropDown.IsDisposed) return;
            if (dropDown.Items.Count > 0) GiveBack();
            dropDown.Dispose();
        }
    }
}
