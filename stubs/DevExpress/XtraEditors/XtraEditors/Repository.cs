// Stands in for DevExpress (DevExpress.XtraEditors.Repository): the settings of an editor; each item makes its editor
// (CreateEditor) for a standalone control or for a grid/tree/bar cell, and gives the text of a value (GetDisplayText).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Mask;

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component, ISupportInitialize
    {
        int initializing;
        bool readOnly;
        BorderStyles borderStyle;

        public RepositoryItem() { }

        public string Name { get; set; }
        public bool AutoHeight { get; set; } = true;
        public bool AllowFocused { get; set; } = true;
        public object Tag { get; set; }
        public bool ReadOnly { get => readOnly; set { readOnly = value; OnPropertiesChanged(); } }
        public BorderStyles BorderStyle { get => borderStyle; set { borderStyle = value; OnPropertiesChanged(); } }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public AppearanceObject AppearanceFocused { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public FormatInfo EditFormat { get; } = new FormatInfo();

        /// <summary>The standalone editor that owns these settings (null for items kept in a repository).</summary>
        public BaseEdit OwnerEdit { get; internal set; }

        /// <summary>Makes the editor these settings belong to, sharing this item as its Properties (in-place editors).</summary>
        public BaseEdit CreateEditor()
        {
            var e = CreateEditorInstance();
            e.AssignProperties(this);
            return e;
        }

        /// <summary>
        /// Makes the editor of a grid or tree list cell, opening on the cell's value: taking it raises none of the change
        /// events below (held), which tell of a value changed once the editor is open.
        /// </summary>
        public BaseEdit CreateEditor(object value)
        {
            var e = CreateEditor();
            held++;
            try { e.EditValue = value; } finally { held--; }
            return e;
        }

        internal int held;

        protected virtual BaseEdit CreateEditorInstance() => new TextEdit();

        /// <summary>The text a cell shows for a value.</summary>
        public virtual string GetDisplayText(object value) => DisplayFormat.GetDisplayText(value);

        public virtual void BeginInit() => initializing++;
        public virtual void EndInit() { if (initializing > 0) initializing--; OnPropertiesChanged(); }
        /// <summary>True between BeginInit and EndInit (while a designer sets the item up).</summary>
        protected bool IsLoading => initializing > 0;

        internal event EventHandler PropertiesChanged;
        protected internal void OnPropertiesChanged() => PropertiesChanged?.Invoke(this, EventArgs.Empty);

        // Events that handlers may attach to the settings; every editor using them raises them with itself as sender (the
        // change events not while held).
        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
        public event EventHandler Click;
        public event EventHandler DoubleClick;
        public event EventHandler Enter;
        public event EventHandler Leave;
        public event KeyEventHandler KeyDown;
        public event KeyEventHandler KeyUp;
        public event KeyPressEventHandler KeyPress;
        public event MouseEventHandler MouseDown;

        internal void RaiseEditValueChanged(object s, EventArgs e) { if (held == 0) EditValueChanged?.Invoke(s, e); }
        internal void RaiseEditValueChanging(object s, ChangingEventArgs e) { if (held == 0) EditValueChanging?.Invoke(s, e); }
        internal void RaiseClick(object s, EventArgs e) => Click?.Invoke(s, e);
        internal void RaiseDoubleClick(object s, EventArgs e) => DoubleClick?.Invoke(s, e);
        internal void RaiseEnter(object s, EventArgs e) => Enter?.Invoke(s, e);
        internal void RaiseLeave(object s, EventArgs e) => Leave?.Invoke(s, e);
        internal void RaiseKeyDown(object s, KeyEventArgs e) => KeyDown?.Invoke(s, e);
        internal void RaiseKeyUp(object s, KeyEventArgs e) => KeyUp?.Invoke(s, e);
        internal void RaiseKeyPress(object s, KeyPressEventArgs e) => KeyPress?.Invoke(s, e);
        internal void RaiseMouseDown(object s, MouseEventArgs e) => MouseDown?.Invoke(s, e);
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        CharacterCasing casing;
        char passwordChar;
        public RepositoryItemTextEdit() { Mask.Changed += (s, e) => OnPropertiesChanged(); }
        public MaskProperties Mask { get; } = new MaskProperties();
        public CharacterCasing CharacterCasing { get => casing; set { casing = value; OnPropertiesChanged(); } }
        public char PasswordChar { get => passwordChar; set { passwordChar = value; OnPropertiesChanged(); } }
        public DefaultBoolean AllowNullInput { get; set; } = DefaultBoolean.Default;
        protected override BaseEdit CreateEditorInstance() => new TextEdit();
    }

    public class RepositoryItemMemoEdit : RepositoryItemTextEdit
    {
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public bool AcceptsReturn { get; set; } = true;
        public bool AcceptsTab { get; set; }
        protected override BaseEdit CreateEditorInstance() => new MemoEdit();
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles textEditStyle;
        public RepositoryItemButtonEdit()
        {
            Buttons = new EditorButtonCollection(this);
            Buttons.CollectionChanged += (s, e) => OnPropertiesChanged();
            if (HasDefaultButton) { Buttons.Add(new EditorButton(DefaultButtonKind)); DefaultButton = Buttons[0]; }
        }

        /// <summary>The button a new item starts with; buttons a designer adds while loading take its place.</summary>
        internal EditorButton DefaultButton;
        internal bool Loading => IsLoading;
        protected virtual bool HasDefaultButton => true;
        protected virtual ButtonPredefines DefaultButtonKind => ButtonPredefines.Ellipsis;
        public EditorButtonCollection Buttons { get; }
        public TextEditStyles TextEditStyle { get => textEditStyle; set { textEditStyle = value; OnPropertiesChanged(); } }
        public BorderStyles ButtonsStyle { get; set; }

        public event ButtonPressedEventHandler ButtonClick;
        public event ButtonPressedEventHandler ButtonPressed;
        internal void RaiseButtonClick(object s, ButtonPressedEventArgs e) => ButtonClick?.Invoke(s, e);
        internal void RaiseButtonPressed(object s, ButtonPressedEventArgs e) => ButtonPressed?.Invoke(s, e);
        protected override BaseEdit CreateEditorInstance() => new ButtonEdit();
    }

    public class RepositoryItemPopupBase : RepositoryItemButtonEdit
    {
        protected override ButtonPredefines DefaultButtonKind => ButtonPredefines.Combo;
        public bool CloseOnLostFocus { get; set; } = true;
        public bool CloseOnOuterMouseClick { get; set; } = true;
        public ShowDropDown ShowDropDown { get; set; }
    }

    public class RepositoryItemComboBox : RepositoryItemPopupBase
    {
        public RepositoryItemComboBox() { Items = CreateItemCollection(); Items.CollectionChanged += (s, e) => OnPropertiesChanged(); }
        protected virtual ComboBoxItemCollection CreateItemCollection() => new ComboBoxItemCollection();
        public ComboBoxItemCollection Items { get; }
        /// <summary>The value an item stands for (the item itself, or an image combo item's Value).</summary>
        public virtual object GetItemValue(object item) => item;
        public bool Sorted { get; set; }
        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;
        internal void RaiseSelectedIndexChanged(object s, EventArgs e) { if (held == 0) SelectedIndexChanged?.Invoke(s, e); }
        internal void RaiseSelectedValueChanged(object s, EventArgs e) { if (held == 0) SelectedValueChanged?.Invoke(s, e); }
        protected override BaseEdit CreateEditorInstance() => new ComboBoxEdit();
    }

    public class RepositoryItemImageComboBox : RepositoryItemComboBox
    {
        protected override ComboBoxItemCollection CreateItemCollection() => new ImageComboBoxItemCollection();
        public new ImageComboBoxItemCollection Items => (ImageComboBoxItemCollection)base.Items;
        public override object GetItemValue(object item) => item is ImageComboBoxItem i ? i.Value : item;
        public object SmallImages { get; set; }
        public object LargeImages { get; set; }
        public override string GetDisplayText(object value) => Items.GetItem(value)?.Description ?? base.GetDisplayText(value);
        protected override BaseEdit CreateEditorInstance() => new ImageComboBoxEdit();
    }

    public class RepositoryItemFontEdit : RepositoryItemComboBox
    {
        protected override BaseEdit CreateEditorInstance() => new FontEdit();
    }

    public class RepositoryItemPopupContainerEdit : RepositoryItemPopupBase
    {
        public PopupContainerControl PopupControl { get; set; }
        protected override BaseEdit CreateEditorInstance() => new PopupContainerEdit();
    }

    public class RepositoryItemMemoExEdit : RepositoryItemPopupBase
    {
        protected override ButtonPredefines DefaultButtonKind => ButtonPredefines.Ellipsis;
        public bool ShowIcon { get; set; } = true;
        public ScrollBars ScrollBars { get; set; } = ScrollBars.Vertical;
        public bool WordWrap { get; set; } = true;
        public override string GetDisplayText(object value)
        {
            var s = base.GetDisplayText(value);
            int nl = s.IndexOfAny(new[] { '\r', '\n' });
            return nl >= 0 ? s.Substring(0, nl) + "..." : s;
        }
        protected override BaseEdit CreateEditorInstance() => new MemoExEdit();
    }

    public class RepositoryItemDateEdit : RepositoryItemPopupBase
    {
        public RepositoryItemDateEdit() { DisplayFormat.FormatType = FormatType.DateTime; DisplayFormat.FormatString = "d"; }
        public RepositoryItemDateEdit VistaTimeProperties => this;
        public DateTime MinValue { get; set; } = DateTime.MinValue;
        public DateTime MaxValue { get; set; } = DateTime.MaxValue;
        public DefaultBoolean VistaDisplayMode { get; set; }
        public DefaultBoolean VistaEditTime { get; set; }
        protected override BaseEdit CreateEditorInstance() => new DateEdit();
    }

    public class RepositoryItemCalcEdit : RepositoryItemPopupBase
    {
        public int Precision { get; set; } = 6;
        protected override BaseEdit CreateEditorInstance() => new CalcEdit();
    }

    public class RepositoryItemColorEdit : RepositoryItemPopupBase
    {
        public override string GetDisplayText(object value)
        {
            if (value is Color c) return c.IsNamedColor ? c.Name : $"{c.R}, {c.G}, {c.B}";
            if (value is int i) { var k = Color.FromArgb(i); return $"{k.R}, {k.G}, {k.B}"; }
            return base.GetDisplayText(value);
        }
        protected override BaseEdit CreateEditorInstance() => new ColorEdit();
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit
    {
        decimal min, max, increment = 1m;
        protected override bool HasDefaultButton => false;
        public decimal MinValue { get => min; set { min = value; OnPropertiesChanged(); } }
        public decimal MaxValue { get => max; set { max = value; OnPropertiesChanged(); } }
        public decimal Increment { get => increment; set { increment = value; OnPropertiesChanged(); } }
        protected override BaseEdit CreateEditorInstance() => new SpinEdit();
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption = "";
        public string Caption { get => caption; set { caption = value ?? ""; OnPropertiesChanged(); } }
        public StyleIndeterminate NullStyle { get; set; }
        public object ValueChecked { get; set; } = true;
        public object ValueUnchecked { get; set; } = false;
        public event EventHandler CheckedChanged;
        internal void RaiseCheckedChanged(object s, EventArgs e) { if (held == 0) CheckedChanged?.Invoke(s, e); }
        public override string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return "";
            return Equals(value, ValueChecked) || (value is bool b && b) ? "\u2611" : "\u2610";
        }
        protected override BaseEdit CreateEditorInstance() => new CheckEdit();
    }

    public class RepositoryItemRadioGroup : RepositoryItem
    {
        int columns;
        public RepositoryItemRadioGroup() { Items.CollectionChanged += (s, e) => OnPropertiesChanged(); }
        public RadioGroupItemCollection Items { get; } = new RadioGroupItemCollection();
        public int Columns { get => columns; set { columns = value; OnPropertiesChanged(); } }
        public event EventHandler SelectedIndexChanged;
        internal void RaiseSelectedIndexChanged(object s, EventArgs e) { if (held == 0) SelectedIndexChanged?.Invoke(s, e); }
        public override string GetDisplayText(object value)
        {
            foreach (var i in Items) if (Equals(i.Value, value)) return i.Description;
            return base.GetDisplayText(value);
        }
        protected override BaseEdit CreateEditorInstance() => new RadioGroup();
    }

    public class RepositoryItemProgressBar : RepositoryItem
    {
        int min, max = 100;
        public int Minimum { get => min; set { min = value; OnPropertiesChanged(); } }
        public int Maximum { get => max; set { max = value; OnPropertiesChanged(); } }
        public ProgressViewStyle ProgressViewStyle { get; set; }
        protected override BaseEdit CreateEditorInstance() => new ProgressBarControl();
    }

    /// <summary>The repository items a grid, tree or bar manager holds for its cells.</summary>
    public class RepositoryItemCollection : NotifyingCollection<RepositoryItem>
    {
    }
}
