using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace JalreRex.Commons.Services.Reporting.IU
{
    /// <summary>An option of the print dialog: its identifier, caption and value (a flag, a number, a list choice, a text or a date).</summary>
    public class OpcionImpresion
    {
        public string Id { get; set; }
        public string Caption { get; set; }
        public object Valor { get; set; }
        /// <summary>A number the option carries besides its value (null when none).</summary>
        public int? Propiedad { get; set; }
    }

    /// <summary>
    /// The print options of a report, shown to the user before the report is made. A flag shows as a check box, a
    /// list choice (an enumeration's value) as a drop-down list, a date as a date picker, the rest as text.
    /// </summary>
    public class OpcionesImpresionDialog : Form
    {
        private readonly List<OpcionImpresion> opciones = new List<OpcionImpresion>();
        private readonly Dictionary<OpcionImpresion, Control> editores = new Dictionary<OpcionImpresion, Control>();

        public OpcionesImpresionDialog(string titulo)
        {
            Text = titulo;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterParent;
            MinimizeBox = MaximizeBox = false;
            ShowInTaskbar = false;
        }

        public IList<OpcionImpresion> Opciones => opciones;

        /// <summary>Adds an option with its default value (a bool, an int, an enumeration's value, a string or a date).</summary>
        public OpcionImpresion AgregaOpcion(string id, string caption, object valor, int? propiedad = null)
        {
            var opcion = new OpcionImpresion { Id = id, Caption = caption, Valor = valor, Propiedad = propiedad };
            opciones.Add(opcion);
            return opcion;
        }

        public object ObtenerRowPorId(string id)
        {
            return opciones.FirstOrDefault(o => o.Id == id);
        }

        public int GetOptionValueInt(string id)
        {
            var valor = Valor(id);
            return valor == null ? 0 : Convert.ToInt32(valor);
        }

        public bool GetOptionValueBoolean(string id)
        {
            var valor = Valor(id);
            return valor != null && Convert.ToBoolean(valor);
        }

        public string GetOptionValueString(string id)
        {
            return Convert.ToString(Valor(id));
        }

        public DateTime GetOptionValueDateEdit(string id)
        {
            var valor = Valor(id);
            return valor == null ? DateTime.MinValue : Convert.ToDateTime(valor);
        }

        public int? GetPropertiesValueInt(string id)
        {
            return opciones.FirstOrDefault(o => o.Id == id)?.Propiedad;
        }

        private object Valor(string id)
        {
            return opciones.FirstOrDefault(o => o.Id == id)?.Valor;
        }

        protected override void OnLoad(EventArgs e)
        {
            var tabla = new TableLayoutPanel { ColumnCount = 2, Dock = DockStyle.Fill, AutoScroll = true, Padding = new Padding(8) };
            tabla.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 55));
            tabla.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 45));
            foreach (var opcion in opciones)
            {
                tabla.Controls.Add(new Label { Text = opcion.Caption, AutoSize = true, Anchor = AnchorStyles.Left });
                var editor = CreaEditor(opcion);
                editores[opcion] = editor;
                tabla.Controls.Add(editor);
            }
            var botones = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 40 };
            var cancelar = new Button { Text = "Cancelar", DialogResult = DialogResult.Cancel };
            var aceptar = new Button { Text = "Aceptar", DialogResult = DialogResult.OK };
            aceptar.Click += (s, a) => LeeEditores();
            botones.Controls.Add(cancelar);
            botones.Controls.Add(aceptar);
            Controls.Add(tabla);
            Controls.Add(botones);
            AcceptButton = aceptar;
            CancelButton = cancelar;
            ClientSize = new Size(460, Math.Min(600, 60 + opciones.Count * 30));
            base.OnLoad(e);
        }

        private static Control CreaEditor(OpcionImpresion opcion)
        {
            if (opcion.Valor is bool)
                return new CheckBox { Checked = (bool)opcion.Valor, Anchor = AnchorStyles.Left };
            if (opcion.Valor is DateTime)
                return new DateTimePicker { Value = (DateTime)opcion.Valor, Format = DateTimePickerFormat.Short, Anchor = AnchorStyles.Left };
            if (opcion.Valor is Enum)
            {
                var lista = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Anchor = AnchorStyles.Left | AnchorStyles.Right };
                foreach (var valor in Enum.GetValues(opcion.Valor.GetType()))
                    lista.Items.Add(valor);
                lista.SelectedItem = opcion.Valor;
                return lista;
            }
            return new TextBox { Text = Convert.ToString(opcion.Valor), Anchor = AnchorStyles.Left | AnchorStyles.Right };
        }

        private void LeeEditores()
        {
            foreach (var editor in editores)
            {
                var opcion = editor.Key;
                if (editor.Value is CheckBox casilla)
                    opcion.Valor = casilla.Checked;
                else if (editor.Value is DateTimePicker fecha)
                    opcion.Valor = fecha.Value;
                else if (editor.Value is ComboBox lista)
                    opcion.Valor = lista.SelectedItem;
                else if (opcion.Valor is int)
                    opcion.Valor = int.TryParse(editor.Value.Text, out int n) ? n : opcion.Valor;
                else
                    opcion.Valor = editor.Value.Text;
            }
        }
    }
}
