// Stands in for DevExpress (DevExpress.XtraEditors editors): each wraps the matching WinForms control.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    /// <summary>A text box.</summary>
    public class TextEdit : BaseEdit
    {
        public TextEdit()
        {
            InnerControl = CreateTextControl();
            InnerControl.TextChanged += Inner_TextChanged;
            InnerControl.KeyPress += Inner_KeyPress;
        }

        protected virtual Control CreateTextControl() => new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTextEdit();
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;
        TextBoxBase Box => InnerControl as TextBoxBase;

        void Inner_TextChanged(object sender, EventArgs e)
        {
            if (Updating == 0) TextChangedByUser(InnerControl.Text);
            OnTextChanged(e);
        }

        /// <summary>The user changed the text: it becomes the value.</summary>
        protected virtual void TextChangedByUser(string text) => SetEditValue(text, false);

        void Inner_KeyPress(object sender, KeyPressEventArgs e)
        {
            var mask = Properties.Mask;
            if (e.Handled || char.IsControl(e.KeyChar) || Box == null || mask.MaskType != Mask.MaskType.RegEx) return;
            var t = Box.Text;
            var candidate = t.Substring(0, Box.SelectionStart) + e.KeyChar + t.Substring(Box.SelectionStart + Box.SelectionLength);
            if (!mask.Accepts(candidate)) e.Handled = true;
        }

        protected override void ShowValue(object value)
        {
            InnerControl.Text = Focused || InnerControl.Focused ? EditText(value) : GetDisplayText(value);
        }

        string EditText(object value) => Properties.EditFormat.FormatType != Utils.FormatType.None ? Properties.EditFormat.GetDisplayText(value) : (value == null || value is DBNull ? "" : value.ToString());

        public override string Text
        {
            get => InnerControl?.Text ?? "";
            set { if (InnerControl == null) base.Text = value; else EditValue = value; }
        }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            var p = Properties;
            if (Box != null)
            {
                Box.ReadOnly = p.ReadOnly || IsTextReadOnly;
                if (p.BorderStyle == BorderStyles.NoBorder) Box.BorderStyle = System.Windows.Forms.BorderStyle.None;
            }
            if (InnerControl is TextBox tb)
            {
                tb.CharacterCasing = p.CharacterCasing;
                if (p.PasswordChar != '\0') tb.PasswordChar = p.PasswordChar;
            }
        }

        protected virtual bool IsTextReadOnly => false;

        public void SelectAll() { if (Box != null) Box.SelectAll(); else if (InnerControl is ComboBox c) c.SelectAll(); }
        public int SelectionStart { get => Box?.SelectionStart ?? 0; set { if (Box != null) Box.SelectionStart = value; } }
        public virtual string SelectedText { get => Box?.SelectedText ?? ""; set { if (Box != null) Box.SelectedText = value; } }
        public void Copy() => Box?.Copy();
        public void Cut() => Box?.Cut();
        public void Paste() => Box?.Paste();
        public void Undo() => Box?.Undo();
        public virtual bool ReadOnly { get => Properties.ReadOnly; set => Properties.ReadOnly = value; }
    }

    /// <summary>A multi-line text box.</summary>
    public class MemoEdit : TextEdit
    {
        protected override Control CreateTextControl() => new TextBox { Multiline = true, BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoEdit();
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (InnerControl is TextBox tb)
            {
                tb.ScrollBars = Properties.ScrollBars;
                tb.WordWrap = Properties.WordWrap;
                tb.AcceptsReturn = Properties.AcceptsReturn;
                tb.AcceptsTab = Properties.AcceptsTab;
            }
        }
        public string[] Lines { get => ((TextBox)InnerControl).Lines; set => EditValue = string.Join(Environment.NewLine, value); }
    }

    /// <summary>A text box with buttons beside it.</summary>
    public class ButtonEdit : TextEdit
    {
        readonly Panel buttonsRight = new Panel { Dock = DockStyle.Right, Width = 0 };
        readonly Panel buttonsLeft = new Panel { Dock = DockStyle.Left, Width = 0 };

        public ButtonEdit()
        {
            Controls.Add(buttonsRight);
            Controls.Add(buttonsLeft);
            InnerControl.BringToFront();
            BuildButtons();
        }

        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemButtonEdit();
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;

        /// <summary>Whether a button of the settings is drawn by this editor (a combo box draws its own drop button).</summary>
        protected virtual bool ShowsButton(EditorButton b) => b.Visible;

        protected override bool IsTextReadOnly => Properties.TextEditStyle != TextEditStyles.Standard;

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            BuildButtons();
            if (InnerControl != null) InnerControl.Visible = Properties.TextEditStyle != TextEditStyles.HideTextEditor;
        }

        void BuildButtons()
        {
            if (buttonsRight == null) return;
            ClearControls(buttonsRight);
            ClearControls(buttonsLeft);
            int wr = 0, wl = 0;
            foreach (var b in Properties.Buttons.Where(ShowsButton))
            {
                var btn = new Button { Text = b.Image == null ? b.DisplayText() : "", Image = b.Image, Enabled = b.Enabled, Dock = b.IsLeft ? DockStyle.Left : DockStyle.Right, Width = b.Width > 0 ? b.Width : 20, Tag = b, TabStop = false, FlatStyle = FlatStyle.System };
                btn.Click += (s, e) => { PressButton((EditorButton)((Control)s).Tag); base.OnClick(e); };
                if (b.IsLeft) { buttonsLeft.Controls.Add(btn); wl += btn.Width; } else { buttonsRight.Controls.Add(btn); wr += btn.Width; }
            }
            buttonsRight.Width = wr;
            buttonsLeft.Width = wl;
            if (Properties.TextEditStyle == TextEditStyles.HideTextEditor && wr > 0) { buttonsRight.Dock = DockStyle.Fill; }
            else buttonsRight.Dock = DockStyle.Right;
        }

        internal static void ClearControls(Control c)
        {
            var old = c.Controls.Cast<Control>().ToArray();
            c.Controls.Clear();
            foreach (var o in old) o.Dispose();
        }

        /// <summary>Acts as if the user pressed one of the editor's buttons.</summary>
        public void PerformClick(EditorButton button) => PressButton(button);

        protected virtual void PressButton(EditorButton button)
        {
            var args = new ButtonPressedEventArgs(button);
            OnButtonPressed(args);
            OnClickButton(args);
        }

        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;

        protected virtual void OnButtonPressed(ButtonPressedEventArgs e)
        {
            Properties.RaiseButtonPressed(this, e);
            ButtonPressed?.Invoke(this, e);
        }

        protected virtual void OnClickButton(ButtonPressedEventArgs e)
        {
            Properties.RaiseButtonClick(this, e);
            ButtonClick?.Invoke(this, e);
        }
    }

    /// <summary>An editor with a drop-down.</summary>
    public class PopupBaseEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupBase();
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;

        public bool IsPopupOpen { get; protected set; }

        protected override void OnClickButton(ButtonPressedEventArgs e)
        {
            base.OnClickButton(e);
            if (e.Button.Kind == ButtonPredefines.Combo || e.Button.Kind == ButtonPredefines.Down || e.Button.Index == 0)
            {
                if (IsPopupOpen) ClosePopup(); else ShowPopup();
            }
        }

        // ShowDropDown tells whether a click on the box itself (text editing off) opens the drop-down.
        protected override void OnClick(EventArgs e)
        {
            base.OnClick(e);
            if (!IsPopupOpen && Properties.ShowDropDown == ShowDropDown.SingleClick && Properties.TextEditStyle != TextEditStyles.Standard) ShowPopup();
        }

        protected override void OnDoubleClick(EventArgs e)
        {
            base.OnDoubleClick(e);
            if (!IsPopupOpen && Properties.ShowDropDown == ShowDropDown.DoubleClick) ShowPopup();
        }

        public void ShowPopup()
        {
            IsPopupOpen = true;
            OpenPopup();
        }

        /// <summary>Closes the drop-down and takes the value it holds.</summary>
        public void ClosePopup()
        {
            if (!IsPopupOpen) return;
            IsPopupOpen = false;
            var value = PopupValue();
            ClosePopupWindow();
            AcceptPopupValue(value);
        }

        /// <summary>Opens the drop-down window.</summary>
        protected virtual void OpenPopup() { }
        protected virtual void ClosePopupWindow() { }
        protected virtual object PopupValue() => EditValue;
        protected virtual void AcceptPopupValue(object value) => EditValue = value;

        /// <summary>Called by a drop-down window that closed by itself (the user clicked outside it).</summary>
        internal void PopupWindowClosed() { if (IsPopupOpen) ClosePopup(); }
    }

    /// <summary>A combo box over Properties.Items.</summary>
    public class ComboBoxEdit : PopupBaseEdit
    {
        ComboBox Combo => (ComboBox)InnerControl;

        public ComboBoxEdit()
        {
            Combo.SelectedIndexChanged += Combo_SelectedIndexChanged;
            Combo.DropDownClosed += (s, e) => PopupWindowClosed();
            FillItems();
        }

        protected override Control CreateTextControl() => new ComboBox { DropDownStyle = ComboBoxStyle.DropDown, IntegralHeight = false };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemComboBox();
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;
        protected override bool ShowsButton(EditorButton b) => b.Visible && b.Kind != ButtonPredefines.Combo && b.Kind != ButtonPredefines.Down;

        object[] shownItems;
        bool refilling;
        /// <summary>Shows Properties.Items again; refilling keeps EditValue and raises no SelectedIndexChanged.</summary>
        void FillItems()
        {
            if (InnerControl == null) return;
            var items = Properties.Items.Cast<object>().ToArray();
            if (shownItems != null && items.SequenceEqual(shownItems)) return;
            shownItems = items;
            Updating++;
            refilling = true;
            try
            {
                Combo.BeginUpdate();
                Combo.Items.Clear();
                Combo.Items.AddRange(items);
                Combo.EndUpdate();
                ShowValue(EditValue);
            }
            finally { Updating--; refilling = false; }
        }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            FillItems();
            var style = Properties.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            if (Combo.DropDownStyle != style) Combo.DropDownStyle = style;
            Combo.Enabled = !Properties.ReadOnly;
            Combo.Sorted = Properties.Sorted;
        }

        void Combo_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (refilling) return;
            if (Updating == 0 && Combo.SelectedIndex >= 0) SetEditValue(Properties.GetItemValue(Combo.SelectedItem), false);
            OnSelectedIndexChanged(EventArgs.Empty);
            OnSelectedValueChanged(EventArgs.Empty);
        }

        protected override void TextChangedByUser(string text)
        {
            if (Combo.SelectedIndex < 0 || Combo.SelectedItem?.ToString() != text) SetEditValue(text, false);
        }

        protected override void ShowValue(object value)
        {
            int index = -1;
            for (int i = 0; i < Combo.Items.Count; i++)
            {
                var v = Properties.GetItemValue(Combo.Items[i]);
                if (Equals(v, value) || (v != null && value != null && v.ToString() == value.ToString())) { index = i; break; }
            }
            if (index >= 0) { if (Combo.SelectedIndex != index) Combo.SelectedIndex = index; }
            else
            {
                if (Combo.SelectedIndex != -1) Combo.SelectedIndex = -1;
                Combo.Text = value == null || value is DBNull ? "" : GetDisplayText(value);
            }
        }

        public int SelectedIndex
        {
            get => Combo.SelectedIndex;
            set
            {
                if (value < 0 || value >= Combo.Items.Count) EditValue = null;
                else EditValue = Properties.GetItemValue(Combo.Items[value]);
            }
        }

        public object SelectedItem
        {
            get => Combo.SelectedIndex >= 0 ? Combo.SelectedItem : EditValue;
            set => EditValue = Properties.GetItemValue(value);
        }

        public override string SelectedText { get => Combo.SelectedText; set => Combo.SelectedText = value; }

        protected override void OpenPopup() { Combo.Focus(); Combo.DroppedDown = true; }
        protected override void ClosePopupWindow() { if (Combo.DroppedDown) Combo.DroppedDown = false; }

        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;

        protected virtual void OnSelectedIndexChanged(EventArgs e)
        {
            Properties.RaiseSelectedIndexChanged(this, e);
            SelectedIndexChanged?.Invoke(this, e);
        }

        protected virtual void OnSelectedValueChanged(EventArgs e)
        {
            Properties.RaiseSelectedValueChanged(this, e);
            SelectedValueChanged?.Invoke(this, e);
        }
    }

    /// <summary>A combo box of items that stand for values (EditValue is the chosen item's Value).</summary>
    public class ImageComboBoxEdit : ComboBoxEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemImageComboBox();
        public new RepositoryItemImageComboBox Properties => (RepositoryItemImageComboBox)base.Properties;
        public new ImageComboBoxItem SelectedItem
        {
            get => SelectedIndex >= 0 ? (ImageComboBoxItem)Properties.Items[SelectedIndex] : null;
            set => EditValue = value?.Value;
        }
        public object Value => EditValue;
    }

    /// <summary>A combo box of the installed font names.</summary>
    public class FontEdit : ComboBoxEdit
    {
        public FontEdit()
        {
            if (Properties.Items.Count == 0) Properties.Items.AddRange(FontFamily.Families.Select(f => (object)f.Name).ToArray());
        }
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemFontEdit();
        public new RepositoryItemFontEdit Properties => (RepositoryItemFontEdit)base.Properties;
    }

    /// <summary>A drop-down that shows a PopupContainerControl.</summary>
    public class PopupContainerEdit : PopupBaseEdit
    {
        PopupHost popup;
        PopupContainerControl shown;

        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemPopupContainerEdit();
        public new RepositoryItemPopupContainerEdit Properties => (RepositoryItemPopupContainerEdit)base.Properties;

        protected override void OpenPopup()
        {
            var pc = Properties.PopupControl;
            if (pc == null) return;
            pc.OwnerEdit = this;
            if (popup == null || shown != pc)
            {
                popup?.Dispose();
                popup = new PopupHost(pc);
                popup.Closed += (s, e) => PopupWindowClosed();
                shown = pc;
            }
            popup.AutoClose = Properties.CloseOnOuterMouseClick;
            popup.Show(this, new Point(0, Height));
        }

        protected override void ClosePopupWindow() => popup?.Close();

        protected override void Dispose(bool disposing)
        {
            if (disposing) { popup?.Dispose(); popup = null; }
            base.Dispose(disposing);
        }
    }

    /// <summary>The panel a PopupContainerEdit drops down.</summary>
    public class PopupContainerControl : PanelControl
    {
        public PopupContainerControl() { Visible = false; }
        public PopupContainerEdit OwnerEdit { get; internal set; }
    }

    /// <summary>A one-line view of a text that opens in a bigger box.</summary>
    public class MemoExEdit : PopupBaseEdit
    {
        ToolStripDropDown dropDown;
        TextBox memo;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoExEdit();
        public new RepositoryItemMemoExEdit Properties => (RepositoryItemMemoExEdit)base.Properties;

        protected override void OpenPopup()
        {
            memo = new TextBox { Multiline = true, ScrollBars = Properties.ScrollBars, WordWrap = Properties.WordWrap, AcceptsReturn = true, ReadOnly = Properties.ReadOnly, Text = EditValue?.ToString() ?? "", Size = new Size(Math.Max(Width, 200), 120) };
            var host = new ToolStripControlHost(memo) { Margin = Padding.Empty, AutoSize = false, Size = memo.Size };
            dropDown?.Dispose();
            dropDown = new ToolStripDropDown { Padding = Padding.Empty };
            dropDown.Items.Add(host);
            dropDown.Closed += (s, e) => PopupWindowClosed();
            dropDown.Show(this, new Point(0, Height));
            memo.Focus();
        }

        protected override object PopupValue() => memo != null && !Properties.ReadOnly ? memo.Text : EditValue;

        protected override void ClosePopupWindow()
        {
            if (dropDown != null && dropDown.Visible) dropDown.Close();
        }
    }

    /// <summary>A date picker.</summary>
    public class DateEdit : PopupBaseEdit
    {
        DateTimePicker Picker => (DateTimePicker)InnerControl;

        public DateEdit()
        {
            Picker.ValueChanged += (s, e) => { if (Updating == 0) SetEditValue(Picker.Value, false); };
            ShowValue(null);
        }

        protected override Control CreateTextControl() => new DateTimePicker { Format = DateTimePickerFormat.Short };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemDateEdit();
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;
        protected override bool ShowsButton(EditorButton b) => false;
        protected override void TextChangedByUser(string text) { }

        protected override void ShowValue(object value)
        {
            if (value is DateTime d)
            {
                Picker.Format = DateTimePickerFormat.Short;
                if (d >= Picker.MinDate && d <= Picker.MaxDate) Picker.Value = d;
            }
            else { Picker.Format = DateTimePickerFormat.Custom; Picker.CustomFormat = " "; }
        }

        public DateTime DateTime
        {
            get => EditValue is DateTime d ? d : DateTime.MinValue;
            set => EditValue = value;
        }

        public override string Text { get => EditValue is DateTime d ? d.ToShortDateString() : ""; set => EditValue = DateTime.TryParse(value, out var d) ? (object)d : null; }
        protected override void OpenPopup() => Picker.Focus();
    }

    /// <summary>A text box for numbers (Value).</summary>
    public class CalcEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCalcEdit();
        public new RepositoryItemCalcEdit Properties => (RepositoryItemCalcEdit)base.Properties;

        protected override void TextChangedByUser(string text)
        {
            if (decimal.TryParse(text, NumberStyles.Any, CultureInfo.CurrentCulture, out var d)) SetEditValue(d, false);
            else if (text.Trim().Length == 0) SetEditValue(null, false);
        }

        public decimal Value
        {
            get { try { return EditValue == null || EditValue is DBNull ? 0m : Convert.ToDecimal(EditValue); } catch (FormatException) { return 0m; } }
            set => EditValue = value;
        }
    }

    /// <summary>A colour chooser (ColorDialog).</summary>
    public class ColorEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemColorEdit();
        public new RepositoryItemColorEdit Properties => (RepositoryItemColorEdit)base.Properties;
        protected override bool IsTextReadOnly => true;
        protected override void TextChangedByUser(string text) { }

        public Color Color
        {
            get => EditValue is Color c ? c : EditValue is int i ? Color.FromArgb(i) : Color.Empty;
            set => EditValue = value;
        }

        protected override void ShowValue(object value)
        {
            base.ShowValue(value);
            InnerControl.BackColor = Color.IsEmpty ? SystemColors.Window : Color.FromArgb(255, Color);
        }

        protected override void OpenPopup()
        {
            using (var d = new ColorDialog { Color = Color })
            {
                if (d.ShowDialog(FindForm()) == DialogResult.OK) Color = d.Color;
            }
            IsPopupOpen = false;
        }
    }

    /// <summary>A number box with up and down arrows.</summary>
    public class SpinEdit : ButtonEdit
    {
        NumericUpDown Spin => (NumericUpDown)InnerControl;

        public SpinEdit()
        {
            Spin.ValueChanged += (s, e) => { if (Updating == 0) SetEditValue(Spin.Value, false); };
            EditValue = 0m;
        }

        protected override Control CreateTextControl() => new NumericUpDown { Minimum = decimal.MinValue, Maximum = decimal.MaxValue };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;
        protected override bool ShowsButton(EditorButton b) => false;
        protected override void TextChangedByUser(string text) { }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            var p = Properties;
            bool limited = p.MinValue != 0 || p.MaxValue != 0;
            Spin.Minimum = limited ? p.MinValue : decimal.MinValue;
            Spin.Maximum = limited ? p.MaxValue : decimal.MaxValue;
            Spin.Increment = p.Increment;
            Spin.ReadOnly = p.ReadOnly;
        }

        protected override void ShowValue(object value)
        {
            decimal d = 0m;
            try { if (value != null && !(value is DBNull)) d = Convert.ToDecimal(value); } catch (FormatException) { }
            d = Math.Max(Spin.Minimum, Math.Min(Spin.Maximum, d));
            Spin.DecimalPlaces = Math.Min(6, Math.Max(Scale(Properties.Increment), Scale(d)));
            if (Spin.Value != d) Spin.Value = d;
        }

        static int Scale(decimal d) => (decimal.GetBits(d)[3] >> 16) & 0xFF;

        public decimal Value
        {
            get { try { return EditValue == null || EditValue is DBNull ? 0m : Convert.ToDecimal(EditValue); } catch (FormatException) { return 0m; } }
            set => EditValue = value;
        }
    }

    /// <summary>A check box.</summary>
    public class CheckEdit : BaseEdit
    {
        CheckBox Box => (CheckBox)InnerControl;

        public CheckEdit()
        {
            InnerControl = new CheckBox();
            Box.CheckStateChanged += (s, e) =>
            {
                if (Updating == 0) SetEditValue(ValueOf(Box.CheckState), false);
                OnCheckedChanged(EventArgs.Empty);
            };
            EditValue = false;
        }

        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckEdit();
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;

        object ValueOf(CheckState s) => s == CheckState.Checked ? Properties.ValueChecked : s == CheckState.Unchecked ? Properties.ValueUnchecked : null;

        protected override void ShowValue(object value)
        {
            CheckState s;
            if (Equals(value, Properties.ValueChecked) || (value is bool b && b)) s = CheckState.Checked;
            else if (value is DBNull) s = CheckState.Indeterminate;
            else s = CheckState.Unchecked;
            Box.CheckState = s;
        }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (Properties.Caption.Length > 0 || Properties.OwnerEdit != this) Box.Text = Properties.Caption;
            Box.AutoCheck = !Properties.ReadOnly;
        }

        public bool Checked { get => Box.CheckState == CheckState.Checked; set => EditValue = value ? Properties.ValueChecked : Properties.ValueUnchecked; }
        public CheckState CheckState { get => Box.CheckState; set => EditValue = ValueOf(value); }
        public override string Text { get => Box?.Text ?? base.Text; set { if (Box != null) Box.Text = value; else base.Text = value; } }

        public event EventHandler CheckedChanged;
        protected virtual void OnCheckedChanged(EventArgs e)
        {
            Properties.RaiseCheckedChanged(this, e);
            CheckedChanged?.Invoke(this, e);
        }
    }

    /// <summary>A group of option buttons over Properties.Items.</summary>
    public class RadioGroup : BaseEdit
    {
        readonly TableLayoutPanel table;

        public RadioGroup()
        {
            InnerControl = table = new TableLayoutPanel();
            Size = new Size(100, 96);
        }

        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemRadioGroup();
        public new RepositoryItemRadioGroup Properties => (RepositoryItemRadioGroup)base.Properties;

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            var items = Properties.Items;
            table.SuspendLayout();
            ButtonEdit.ClearControls(table);
            int cols = Properties.Columns > 0 ? Properties.Columns : 1;
            table.ColumnCount = cols;
            table.RowCount = Math.Max(1, (items.Count + cols - 1) / cols);
            for (int i = 0; i < items.Count; i++)
            {
                var rb = new RadioButton { Text = items[i].Description, Enabled = items[i].Enabled, Tag = i, AutoSize = true };
                rb.CheckedChanged += (s, e) =>
                {
                    var r = (RadioButton)s;
                    if (!r.Checked) return;
                    if (Updating == 0) SetEditValue(Properties.Items[(int)r.Tag].Value, false);
                    OnSelectedIndexChanged(EventArgs.Empty);
                };
                table.Controls.Add(rb, i % cols, i / cols);
            }
            table.ResumeLayout();
            Updating++;
            try { ShowValue(EditValue); } finally { Updating--; }
        }

        protected override void ShowValue(object value)
        {
            foreach (RadioButton rb in table.Controls) rb.Checked = Equals(Properties.Items[(int)rb.Tag].Value, value);
        }

        public int SelectedIndex
        {
            get { for (int i = 0; i < Properties.Items.Count; i++) if (Equals(Properties.Items[i].Value, EditValue)) return i; return -1; }
            set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value].Value : null;
        }

        public event EventHandler SelectedIndexChanged;
        protected virtual void OnSelectedIndexChanged(EventArgs e)
        {
            Properties.RaiseSelectedIndexChanged(this, e);
            SelectedIndexChanged?.Invoke(this, e);
        }
    }

    /// <summary>A progress bar (Position between Properties.Minimum and Maximum).</summary>
    public class ProgressBarControl : BaseEdit
    {
        ProgressBar Bar => (ProgressBar)InnerControl;

        public ProgressBarControl()
        {
            InnerControl = new ProgressBar();
            EditValue = 0;
        }

        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemProgressBar();
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            Bar.Minimum = Math.Min(Properties.Minimum, Properties.Maximum);
            Bar.Maximum = Math.Max(Properties.Minimum, Properties.Maximum);
            ShowValue(EditValue);
        }

        protected override void ShowValue(object value)
        {
            int v = 0;
            try { if (value != null && !(value is DBNull)) v = Convert.ToInt32(value); } catch (FormatException) { }
            Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, v));
        }

        public int Position
        {
            get { try { return Convert.ToInt32(EditValue ?? 0); } catch (FormatException) { return 0; } }
            set => EditValue = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value));
        }

        public void Increment(int value) => Position += value;
    }
}
