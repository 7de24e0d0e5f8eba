// Stands in for DevExpress (DevExpress.XtraEditors.BaseEdit): an editor control that wraps a WinForms control, holds its
// settings in Properties (a RepositoryItem) and its value in EditValue.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    [DefaultEvent("EditValueChanged")]
    public abstract class BaseEdit : Control, ISupportInitialize
    {
        RepositoryItem properties;
        object editValue;
        string toolTip;
        /// <summary>While above zero, changes of the inner control come from code, not from the user.</summary>
        protected int Updating;
        Control inner;

        protected BaseEdit()
        {
            properties = CreateRepositoryItem();
            properties.OwnerEdit = this;
            properties.PropertiesChanged += Properties_Changed;
            Size = new Size(100, 20);
        }

        protected abstract RepositoryItem CreateRepositoryItem();

        public RepositoryItem Properties => properties;

        /// <summary>Makes this editor use shared settings (an in-place editor of a grid, tree or bar cell).</summary>
        public void AssignProperties(RepositoryItem item)
        {
            if (item == null || item == properties) return;
            properties.PropertiesChanged -= Properties_Changed;
            properties = item;
            properties.PropertiesChanged += Properties_Changed;
            ApplyProperties();
        }

        void Properties_Changed(object sender, EventArgs e) { if (!IsDisposed) ApplyProperties(); }

        /// <summary>Re-reads the settings (buttons, items, read-only...) into the wrapped control.</summary>
        protected virtual void ApplyProperties()
        {
            if (inner == null) return;
            properties.Appearance.ApplyTo(inner);
        }

        /// <summary>The WinForms control this editor wraps.</summary>
        protected Control InnerControl
        {
            get => inner;
            set
            {
                inner = value;
                inner.Dock = DockStyle.Fill;
                inner.KeyDown += (s, e) => OnKeyDown(e);
                inner.KeyUp += (s, e) => OnKeyUp(e);
                inner.KeyPress += (s, e) => OnKeyPress(e);
                inner.Click += (s, e) => OnClick(e);
                inner.DoubleClick += (s, e) => OnDoubleClick(e);
                inner.MouseDown += (s, e) => OnMouseDown(Translate(e));
                inner.MouseUp += (s, e) => OnMouseUp(Translate(e));
                inner.MouseMove += (s, e) => OnMouseMove(Translate(e));
                inner.MouseEnter += (s, e) => OnMouseEnter(e);
                inner.MouseLeave += (s, e) => OnMouseLeave(e);
                inner.MouseHover += (s, e) => OnMouseHover(e);
                Controls.Add(inner);
                inner.BringToFront();
            }
        }

        MouseEventArgs Translate(MouseEventArgs e) => new MouseEventArgs(e.Button, e.Clicks, e.X + inner.Left, e.Y + inner.Top, e.Delta);

        public virtual object EditValue
        {
            get => editValue;
            set => SetEditValue(value, true);
        }

        /// <summary>Sets the value; showIt puts it into the wrapped control (false when the value came from it).</summary>
        protected void SetEditValue(object value, bool showIt)
        {
            if (Equals(editValue, value)) { if (showIt) Show(value); return; }
            var args = new ChangingEventArgs(editValue, value);
            OnEditValueChanging(args);
            if (args.Cancel) { Show(editValue); return; }
            editValue = args.NewValue;
            if (showIt || !Equals(args.NewValue, value)) Show(editValue);
            OnEditValueChanged(EventArgs.Empty);
        }

        void Show(object value)
        {
            Updating++;
            try { ShowValue(value); } finally { Updating--; }
        }

        /// <summary>Puts a value into the wrapped control.</summary>
        protected virtual void ShowValue(object value) { }

        /// <summary>The text of the value as shown.</summary>
        public virtual string GetDisplayText(object value) => properties.GetDisplayText(value);

        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;

        protected virtual void OnEditValueChanging(ChangingEventArgs e)
        {
            properties.RaiseEditValueChanging(this, e);
            EditValueChanging?.Invoke(this, e);
        }

        protected virtual void OnEditValueChanged(EventArgs e)
        {
            properties.RaiseEditValueChanged(this, e);
            EditValueChanged?.Invoke(this, e);
        }

        public string ToolTip
        {
            get => toolTip;
            set { toolTip = value; ToolTipController.SetPlainHint(inner ?? this, value); }
        }

        public SuperToolTip SuperTip { get; set; }
        public DevExpress.LookAndFeel.UserLookAndFeel LookAndFeel => properties.LookAndFeel;
        public BorderStyles BorderStyle { get => properties.BorderStyle; set => properties.BorderStyle = value; }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
            if (inner != null && inner.CanFocus && !inner.Focused) inner.Focus();
        }

        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); if (inner != null) inner.BackColor = BackColor; }
        protected override void OnForeColorChanged(EventArgs e) { base.OnForeColorChanged(e); if (inner != null) inner.ForeColor = ForeColor; }

        protected override void OnCreateControl() { base.OnCreateControl(); ApplyProperties(); }

        protected override void OnClick(EventArgs e) { base.OnClick(e); properties.RaiseClick(this, e); }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); properties.RaiseDoubleClick(this, e); }
        protected override void OnEnter(EventArgs e) { base.OnEnter(e); properties.RaiseEnter(this, e); }
        protected override void OnLeave(EventArgs e) { base.OnLeave(e); properties.RaiseLeave(this, e); }
        protected override void OnKeyDown(KeyEventArgs e) { base.OnKeyDown(e); properties.RaiseKeyDown(this, e); }
        protected override void OnKeyUp(KeyEventArgs e) { base.OnKeyUp(e); properties.RaiseKeyUp(this, e); }
        protected override void OnKeyPress(KeyPressEventArgs e) { base.OnKeyPress(e); properties.RaiseKeyPress(this, e); }
        protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); properties.RaiseMouseDown(this, e); }

        public virtual void BeginInit() { }
        public virtual void EndInit() { ApplyProperties(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) properties.PropertiesChanged -= Properties_Changed;
            base.Dispose(disposing);
        }
    }
}
