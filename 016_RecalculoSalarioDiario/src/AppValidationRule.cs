namespace RecalculoSalarioDiario
{
    using DevExpress.XtraEditors.DXErrorProvider;
    using System;
    using System.Windows.Forms;

    /// <summary>
    /// Base for every form rule. Subclasses override only ValidationRule(object), and Validate
    /// reports a failure through DXErrorProvider. DXErrorProvider must be set before the first
    /// Validate call.
    /// </summary>
    public class AppValidationRule : ValidationRule
    {
        public DXErrorProvider DXErrorProvider { get; set; }
        public string TextoError { get; set; }

        public AppValidationRule(DXErrorProvider dxValidationProvider, string error)
        {
            this.DXErrorProvider = dxValidationProvider;
            this.TextoError = error;
        }

        /// <summary>
        /// Default check: only a non-empty string passes. A non-string value gives null and fails,
        /// and whitespace-only text passes here.
        /// </summary>
        public virtual bool ValidationRule(object value)
        {
            string data = value as string;
            return !string.IsNullOrEmpty(data);
        }

        /// <summary>
        /// On failure the error shown on the control is always TextoError, not ErrorText.
        /// </summary>
        public override bool Validate(Control control, object value)
        {
            var b = ValidationRule(value);
            if (!b)
                DXErrorProvider.SetError(control, this.TextoError);
            return b;
        }
    }

    public class RFCRule : AppValidationRule
    {
        public RFCRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
        }

        /// <summary>
        /// Unlike the base check, whitespace-only text fails here.
        /// </summary>
        public override bool ValidationRule(object value)
        {
            string data = value as string;
            return !string.IsNullOrEmpty(data) && data.Trim() != string.Empty;
        }
    }

    /// <summary>
    /// Required text, optionally matched against a second entry. ErrorText is reassigned on each
    /// call, so it describes the latest failure.
    /// </summary>
    public class NombreRule : AppValidationRule
    {
        public string SegundoNombre { get; set; }
        /// <summary>
        /// When true, a non-empty value passes only if it equals SegundoNombre exactly. That
        /// comparison is case-sensitive and untrimmed, so "abc " does not match "abc".
        /// </summary>
        public bool ValidaSegundoNombre { get; set; }
        public string Error { get; set; }

        public NombreRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
            // Kept separately because ErrorText may be overwritten with the confirmation messages
            // below.
            Error = error;
            ValidaSegundoNombre = false;
        }

        public override bool ValidationRule(object value)
        {
            string data = value as string;
            bool notEmpty = !string.IsNullOrEmpty(data) && data.Trim() != string.Empty;
            if (notEmpty)
            {
                if (ValidaSegundoNombre)
                {
                    notEmpty = string.Equals(data, SegundoNombre);

                    if (!notEmpty)
                        base.ErrorText = "Ambos passwords deben coincidir";
                }

            }
            else
            {
                if (ValidaSegundoNombre)
                    base.ErrorText = "Se requiere un password válido";
                else
                    base.ErrorText = Error;
            }

            return notEmpty;
        }
    }

    /// <summary>
    /// ValorNulo holds the placeholder text treated as "no value". Input is trimmed before
    /// comparison, but ValorNulo is not.
    /// </summary>
    public class StringDifferentRule : AppValidationRule
    {
        public string ValorNulo { get; set; }

        public StringDifferentRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
        }

        public override bool ValidationRule(object value)
        {
            string data = value as string;
            return !string.IsNullOrEmpty(data) && data.Trim() != ValorNulo;
        }
    }

    public class FileExistsRule : AppValidationRule
    {
        public FileExistsRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
        }

        public override bool ValidationRule(object value)
        {
            string fileName = value as string;
            // Empty or whitespace paths fail before File.Exists is called.
            return !string.IsNullOrEmpty(fileName) && fileName.Trim() != string.Empty && System.IO.File.Exists(fileName);
        }
    }

    /// <summary>
    /// RegEx is applied by RegularExpressionsValidator, which requires the pattern to consume the
    /// whole input, not just match part of it.
    /// </summary>
    public class RegExRule : AppValidationRule
    {
        public string RegEx { get; set; }

        public RegExRule(DXErrorProvider dxValidationProvider, string regEx, string error) : base(dxValidationProvider, error)
        {
            RegEx = regEx;
        }

        public override bool ValidationRule(object value)
        {
            string data = value as string;
            bool notEmpty = !string.IsNullOrEmpty(data) && data.Trim() != string.Empty;
            return notEmpty && RegularExpressionsValidator.ValidaRegEx(data, this.RegEx);
        }
    }

    public class KeyIdRule : AppValidationRule
    {
        public KeyIdRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
        }

        public override bool ValidationRule(object value)
        {
            string data = value as string;
            return !string.IsNullOrEmpty(data) && data.Trim() != string.Empty;
        }
    }

    internal class ProductKeyRule : AppValidationRule
    {
        public ProductKeyRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
        }

        public override bool ValidationRule(object value)
        {
            var data = value as string;
            return !string.IsNullOrEmpty(data) && data.Trim() != string.Empty;
        }
    }

    internal class NotEmptyRule : AppValidationRule
    {
        public NotEmptyRule(DXErrorProvider dxValidationProvider, string error) : base(dxValidationProvider, error)
        {
        }

        public override bool ValidationRule(object value)
        {
            string data = value as string;
            return !string.IsNullOrEmpty(data) && data.Trim() != string.Empty;
        }
    }
}
