/*
 * A dialog that shows an identifier split into three groups of four and asks for a code typed into
 * three four-character hex boxes. Filling a box moves the focus to the next one and then to the
 * Aceptar button. The two buttons close the dialog through their DialogResult values, and the
 * caller reads the joined entry from Nex.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace RecalculoSalarioDiario
{
    public class NexForm : DevExpress.XtraEditors.XtraForm
    {
        #region Constructores de la clase
        private DevExpress.XtraEditors.LabelControl labelNex;
        private DevExpress.XtraEditors.LabelControl labelClave;
        private DevExpress.XtraEditors.TextEdit textEditNex1;
        private DevExpress.XtraEditors.SimpleButton buttonCancelar;
        private DevExpress.XtraEditors.SimpleButton buttonAceptar;
        private DevExpress.XtraEditors.TextEdit textEditNex2;
        private DevExpress.XtraEditors.TextEdit textEditNex3;
        private DevExpress.LookAndFeel.DefaultLookAndFeel defaultLookAndFeel1;
        private DevExpress.XtraEditors.LabelControl lblNEX;
        private System.ComponentModel.IContainer components = null;

        public NexForm()
        {
            InitializeComponent();
        }

        /// <summary>
        /// nex needs at least 12 characters, or Substring throws an ArgumentOutOfRangeException.
        /// For example, "ABCD12345678" is shown as "ABCD  1234  5678". conPoliza only chooses
        /// between the policy-number and chip-number wording, and descNex is inserted into both
        /// prompt labels.
        /// </summary>
        public NexForm(string nex, string descNex, bool conPoliza)
        {
            InitializeComponent();
            if (conPoliza)
                this.labelNex.Text = string.Format("Número de póliza : {0}  {1}  {2}", nex.Substring(0, 4), nex.Substring(4, 4), nex.Substring(8, 4));
            else
                this.labelNex.Text = string.Format("Número de chip : {0}  {1}  {2}", nex.Substring(0, 4), nex.Substring(4, 4), nex.Substring(8, 4));
            this.labelClave.Text = string.Format("Introduzca la clave {0} del sistema:", descNex);
            this.lblNEX.Text = string.Format("Clave {0}:", descNex);
        }
        #endregion

        #region Propiedades de la clase
        /// <summary>
        /// La NEX proporcionada para el cálculo
        /// </summary>
        public string Nex
        {
            get
            {
                // Joins the three boxes in order with no separator, so the result has twelve
                // characters when every box holds four.
                return textEditNex1.Text + textEditNex2.Text + textEditNex3.Text;
            }
        }
        #endregion

        #region Manejadores de eventos
        private void textEditNex2_EditValueChanging(object sender, DevExpress.XtraEditors.Controls.ChangingEventArgs e)
        {

        }


        private void textEditNex1_EditValueChanged(object sender, EventArgs e)
        {
            // The mask limits each box to four characters, so reaching length four means the group
            // is complete and the focus moves on automatically.
            if (this.textEditNex1.Text.Length == 4)
                this.textEditNex2.Focus();
        }

        private void textEditNex2_EditValueChanged(object sender, EventArgs e)
        {
            if (this.textEditNex2.Text.Length == 4)
                this.textEditNex3.Focus();
        }

        private void textEditNex3_EditValueChanged(object sender, EventArgs e)
        {
            if (this.textEditNex3.Text.Length == 4)
                this.buttonAceptar.Focus();
        }

        /// <summary>
        /// The dialog closes through the DialogResult of OK set on this button, not through
        /// anything done in this handler.
        /// </summary>
        private void buttonAceptar_Click(object sender, EventArgs e)
        {
            return;
        }
        #endregion

        #region Destructores del Form _________________________________
        /// <summary>
        /// The defaultLookAndFeel1 component is created with components as its container, so
        /// disposing components also releases it. The child controls are released by the base
        /// form's Dispose.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose(disposing);
        }

        #endregion
        #region Código generado por el Diseñador de Windows Forms

        /// <summary>
        /// Método necesario para admitir el Diseñador. No se puede modificar
        /// el contenido de este método con el editor de código.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.labelNex = new DevExpress.XtraEditors.LabelControl();
            this.labelClave = new DevExpress.XtraEditors.LabelControl();
            this.textEditNex1 = new DevExpress.XtraEditors.TextEdit();
            this.buttonCancelar = new DevExpress.XtraEditors.SimpleButton();
            this.buttonAceptar = new DevExpress.XtraEditors.SimpleButton();
            this.textEditNex2 = new DevExpress.XtraEditors.TextEdit();
            this.textEditNex3 = new DevExpress.XtraEditors.TextEdit();
            this.defaultLookAndFeel1 = new DevExpress.LookAndFeel.DefaultLookAndFeel(this.components);
            this.lblNEX = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.textEditNex1.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEditNex2.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEditNex3.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // labelNex
            // 
            this.labelNex.Location = new System.Drawing.Point(30, 48);
            this.labelNex.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelNex.Name = "labelNex";
            this.labelNex.Size = new System.Drawing.Size(0, 16);
            this.labelNex.TabIndex = 9;
            // 
            // labelClave
            // 
            this.labelClave.Location = new System.Drawing.Point(14, 15);
            this.labelClave.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.labelClave.Name = "labelClave";
            this.labelClave.Size = new System.Drawing.Size(181, 16);
            this.labelClave.TabIndex = 8;
            this.labelClave.Text = "Introduzca la clave del sistema:";
            // 
            // textEditNex1
            // 
            this.textEditNex1.AllowDrop = true;
            this.textEditNex1.Location = new System.Drawing.Point(76, 78);
            this.textEditNex1.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.textEditNex1.Name = "textEditNex1";
            this.textEditNex1.Properties.Mask.EditMask = "[A-F,0-9]{4}";
            this.textEditNex1.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx;
            this.textEditNex1.Properties.Mask.PlaceHolder = ' ';
            this.textEditNex1.Size = new System.Drawing.Size(71, 22);
            this.textEditNex1.TabIndex = 7;
            this.textEditNex1.EditValueChanged += new System.EventHandler(this.textEditNex1_EditValueChanged);
            // 
            // buttonCancelar
            // 
            this.buttonCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.buttonCancelar.Location = new System.Drawing.Point(216, 126);
            this.buttonCancelar.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.buttonCancelar.Name = "buttonCancelar";
            this.buttonCancelar.Size = new System.Drawing.Size(87, 28);
            this.buttonCancelar.TabIndex = 6;
            this.buttonCancelar.Text = "Cancelar";
            // 
            // buttonAceptar
            // 
            this.buttonAceptar.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.buttonAceptar.Location = new System.Drawing.Point(121, 126);
            this.buttonAceptar.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.buttonAceptar.Name = "buttonAceptar";
            this.buttonAceptar.Size = new System.Drawing.Size(87, 28);
            this.buttonAceptar.TabIndex = 5;
            this.buttonAceptar.Text = "Aceptar";
            this.buttonAceptar.Click += new System.EventHandler(this.buttonAceptar_Click);
            // 
            // textEditNex2
            // 
            this.textEditNex2.Location = new System.Drawing.Point(154, 78);
            this.textEditNex2.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.textEditNex2.Name = "textEditNex2";
            this.textEditNex2.Properties.Mask.EditMask = "[A-F,0-9]{4}";
            this.textEditNex2.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx;
            this.textEditNex2.Properties.Mask.PlaceHolder = ' ';
            this.textEditNex2.Size = new System.Drawing.Size(71, 22);
            this.textEditNex2.TabIndex = 10;
            this.textEditNex2.EditValueChanged += new System.EventHandler(this.textEditNex2_EditValueChanged);
            // 
            // textEditNex3
            // 
            this.textEditNex3.Location = new System.Drawing.Point(232, 78);
            this.textEditNex3.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.textEditNex3.Name = "textEditNex3";
            this.textEditNex3.Properties.Mask.EditMask = "[A-F,0-9]{4}";
            this.textEditNex3.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx;
            this.textEditNex3.Properties.Mask.PlaceHolder = ' ';
            this.textEditNex3.Size = new System.Drawing.Size(71, 22);
            this.textEditNex3.TabIndex = 11;
            this.textEditNex3.EditValueChanged += new System.EventHandler(this.textEditNex3_EditValueChanged);
            // 
            // defaultLookAndFeel1
            // 
            this.defaultLookAndFeel1.LookAndFeel.SkinName = "Blue";
            // 
            // lblNEX
            // 
            this.lblNEX.Location = new System.Drawing.Point(6, 81);
            this.lblNEX.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.lblNEX.Name = "lblNEX";
            this.lblNEX.Size = new System.Drawing.Size(31, 16);
            this.lblNEX.TabIndex = 12;
            this.lblNEX.Text = "Clave";
            // 
            // NexForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(7F, 16F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(317, 169);
            this.Controls.Add(this.lblNEX);
            this.Controls.Add(this.textEditNex3);
            this.Controls.Add(this.textEditNex2);
            this.Controls.Add(this.labelNex);
            this.Controls.Add(this.labelClave);
            this.Controls.Add(this.textEditNex1);
            this.Controls.Add(this.buttonCancelar);
            this.Controls.Add(this.buttonAceptar);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.KeyPreview = true;
            this.Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            this.Name = "NexForm";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Clave";
            ((System.ComponentModel.ISupportInitialize)(this.textEditNex1.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEditNex2.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.textEditNex3.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
        #endregion
    }



}
