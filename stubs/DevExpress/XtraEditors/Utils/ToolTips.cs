// Stands in for DevExpress (DevExpress.Utils tool tips): hints shown by a WinForms ToolTip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public class ToolTipControlInfo
    {
        public ToolTipControlInfo() { }
        public ToolTipControlInfo(object @object, string text) { Object = @object; Text = text; }
        public object Object { get; set; }
        public string Text { get; set; }
    }

    public class ToolTipControllerGetActiveObjectInfoEventArgs : EventArgs
    {
        public ToolTipControllerGetActiveObjectInfoEventArgs(Control control, object selectedObject, ToolTipControlInfo info, Point controlMousePosition)
        { SelectedControl = control; SelectedObject = selectedObject; Info = info; ControlMousePosition = controlMousePosition; }
        public Control SelectedControl { get; }
        public object SelectedObject { get; }
        public ToolTipControlInfo Info { get; set; }
        public Point ControlMousePosition { get; }
    }

    public delegate void ToolTipControllerGetActiveObjectInfoEventHandler(object sender, ToolTipControllerGetActiveObjectInfoEventArgs e);

    /// <summary>Shows hints for its client controls: asks GetActiveObjectInfo while the mouse moves over them.</summary>
    public class ToolTipController : Component
    {
        readonly ToolTip tip = new ToolTip();
        readonly List<Control> clients = new List<Control>();
        object lastObject;
        Control shownOn;

        public ToolTipController() { }
        public ToolTipController(IContainer container) : this() { container?.Add(this); }

        public int InitialDelay { get => tip.InitialDelay; set => tip.InitialDelay = Math.Max(1, value); }
        public int ReshowDelay { get => tip.ReshowDelay; set => tip.ReshowDelay = Math.Max(1, value); }
        public AppearanceObject Style { get; set; } = new AppearanceObject();
        public bool UseWindowStyle { get; set; }

        public event ToolTipControllerGetActiveObjectInfoEventHandler GetActiveObjectInfo;

        /// <summary>Lets the controller ask GetActiveObjectInfo for this control when the mouse moves over it.</summary>
        public void AddClientControl(Control control)
        {
            if (control == null || clients.Contains(control)) return;
            clients.Add(control);
            control.MouseMove += Client_MouseMove;
            control.MouseLeave += Client_MouseLeave;
        }

        public void RemoveClientControl(Control control)
        {
            if (control == null || !clients.Remove(control)) return;
            control.MouseMove -= Client_MouseMove;
            control.MouseLeave -= Client_MouseLeave;
        }

        void Client_MouseLeave(object sender, EventArgs e) { lastObject = null; HideHint(); }

        void Client_MouseMove(object sender, MouseEventArgs e)
        {
            var c = (Control)sender;
            if (GetActiveObjectInfo == null) return;
            var args = new ToolTipControllerGetActiveObjectInfoEventArgs(c, null, null, e.Location);
            GetActiveObjectInfo(this, args);
            var info = args.Info;
            if (info == null || string.IsNullOrEmpty(info.Text)) { lastObject = null; HideHint(); return; }
            if (Equals(info.Object, lastObject) && shownOn == c) return;
            lastObject = info.Object;
            shownOn = c;
            tip.Show(info.Text, c, e.Location.X + 12, e.Location.Y + 18);
        }

        /// <summary>Shows a hint at a screen point.</summary>
        public void ShowHint(string text, Point screenPoint)
        {
            var form = Form.ActiveForm ?? Application.OpenForms.Cast<Form>().FirstOrDefault();
            if (form == null || string.IsNullOrEmpty(text)) return;
            var p = form.PointToClient(screenPoint);
            shownOn = form;
            tip.Show(text, form, p.X + 12, p.Y + 18);
        }

        public void HideHint()
        {
            if (shownOn != null && !shownOn.IsDisposed) tip.Hide(shownOn);
            shownOn = null;
        }

        /// <summary>Sets a plain hint on a control (editors' and buttons' ToolTip property).</summary>
        internal static void SetPlainHint(Control c, string text)
        {
            if (c == null) return;
            if (plain == null) plain = new ToolTip();
            plain.SetToolTip(c, text ?? "");
        }
        static ToolTip plain;

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                foreach (var c in clients.ToArray()) RemoveClientControl(c);
                tip.Dispose();
            }
            base.Dispose(disposing);
        }
    }

    public abstract class BaseToolTipItem
    {
        public string Text { get; set; }
        public int LeftIndent { get; set; }
    }

    public class ToolTipItem : BaseToolTipItem { }
    public class ToolTipTitleItem : BaseToolTipItem { }

    /// <summary>A tool tip made of a title and lines; shown as plain text.</summary>
    public class SuperToolTip
    {
        public List<BaseToolTipItem> Items { get; } = new List<BaseToolTipItem>();
        public override string ToString() => string.Join(Environment.NewLine, Items.Where(i => !string.IsNullOrEmpty(i.Text)).Select(i => i.Text));
    }
}

namespace DevExpress.Utils.Svg
{
    /// <summary>A vector image; here it holds the bytes only (a resource stored as bytes converts into one).</summary>
    [TypeConverter(typeof(SvgImageConverter))]
    public class SvgImage
    {
        public SvgImage() { }
        public SvgImage(System.IO.Stream stream) { using (var ms = new System.IO.MemoryStream()) { stream.CopyTo(ms); Data = ms.ToArray(); } }
        public byte[] Data { get; private set; }
    }

    public class SvgImageConverter : TypeConverter
    {
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType) => sourceType == typeof(byte[]) || base.CanConvertFrom(context, sourceType);
        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
            => value is byte[] b ? new SvgImage(new System.IO.MemoryStream(b)) : base.ConvertFrom(context, culture, value);
    }
}
