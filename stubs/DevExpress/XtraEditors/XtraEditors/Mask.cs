// Stands in for DevExpress (DevExpress.XtraEditors.Mask): input masks; a regular-expression mask refuses keys that can't
// lead to a match.
using System;
using System.Text.RegularExpressions;

namespace DevExpress.XtraEditors.Mask
{
    public enum MaskType { None, DateTime, DateTimeAdvancingCaret, Numeric, RegEx, Regular, Simple, Custom }

    public class MaskProperties
    {
        string editMask = "";
        MaskType maskType;
        Regex partial, full;

        public event EventHandler Changed;
        public string EditMask { get => editMask; set { editMask = value ?? ""; partial = full = null; Changed?.Invoke(this, EventArgs.Empty); } }
        public MaskType MaskType { get => maskType; set { maskType = value; partial = full = null; Changed?.Invoke(this, EventArgs.Empty); } }
        public char PlaceHolder { get; set; } = '_';
        public bool UseMaskAsDisplayFormat { get; set; }
        public bool SaveLiteral { get; set; } = true;
        public bool IgnoreMaskBlank { get; set; } = true;
        public bool ShowPlaceHolders { get; set; } = true;
        public bool BeepOnError { get; set; }

        /// <summary>True when the text may still become (or is) a match of the mask.</summary>
        public bool Accepts(string text)
        {
            if (maskType != MaskType.RegEx || editMask.Length == 0) return true;
            if (partial == null)
            {
                // Every counted repetition may still be short while typing: {n} -> {0,n}, {n,m} -> {0,m}, + -> *.
                var p = Regex.Replace(editMask, @"\{(\d+)(,(\d*))?\}", m => "{0," + (m.Groups[2].Success ? m.Groups[3].Value : m.Groups[1].Value) + "}");
                p = Regex.Replace(p, @"(?<!\\)\+", "*");
                partial = new Regex("^(?:" + p + ")$");
            }
            return partial.IsMatch(text);
        }

        /// <summary>True when the text is a whole match of the mask.</summary>
        public bool IsComplete(string text)
        {
            if (maskType != MaskType.RegEx || editMask.Length == 0) return true;
            if (full == null) full = new Regex("^(?:" + editMask + ")$");
            return full.IsMatch(text);
        }
    }
}
