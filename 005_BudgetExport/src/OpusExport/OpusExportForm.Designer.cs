using DevExpress.XtraEditors;
using System.Windows.Forms;

namespace OpusExport
{
    partial class OpusExportForm
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.btnAceptar = new DevExpress.XtraEditors.SimpleButton();
            this.btnCancelar = new DevExpress.XtraEditors.SimpleButton();
            this.txtDirectorio = new DevExpress.XtraEditors.ButtonEdit();
            this.lblObra = new DevExpress.XtraEditors.LabelControl();
            this.lblDirectorio = new DevExpress.XtraEditors.LabelControl();
            this.ObraNameBox = new DevExpress.XtraEditors.ButtonEdit();
            ((System.ComponentModel.ISupportInitialize)(this.txtDirectorio.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ObraNameBox.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // btnAceptar
            // 
            this.btnAceptar.DialogResult = System.Windows.Forms.DialogResult.OK;
            this.btnAceptar.Location = new System.Drawing.Point(292, 66);
            this.btnAceptar.Name = "btnAceptar";
            this.btnAceptar.Size = new System.Drawing.Size(75, 23);
            this.btnAceptar.TabIndex = 2;
            this.btnAceptar.Text = "&Exportar";
            this.btnAceptar.Click += new System.EventHandler(this.btnabrirCmp_Click);
            // 
            // btnCancelar
            // 
            this.btnCancelar.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.btnCancelar.Location = new System.Drawing.Point(373, 66);
            this.btnCancelar.Name = "btnCancelar";
            this.btnCancelar.Size = new System.Drawing.Size(75, 23);
            this.btnCancelar.TabIndex = 3;
            this.btnCancelar.Text = "&Cancelar";
            this.btnCancelar.Click += new System.EventHandler(this.simpleButtonCancelar_Click);
            // 
            // txtDirectorio
            // 
            this.txtDirectorio.Location = new System.Drawing.Point(100, 40);
            this.txtDirectorio.Name = "txtDirectorio";
            this.txtDirectorio.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] { new DevExpress.XtraEditors.Controls.EditorButton() });
            this.txtDirectorio.Size = new System.Drawing.Size(348, 20);
            this.txtDirectorio.TabIndex = 1;
            this.txtDirectorio.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.btnDirectorio_ButtonClick);
            // 
            // lblObra
            // 
            this.lblObra.Location = new System.Drawing.Point(12, 16);
            this.lblObra.Name = "lblObra";
            this.lblObra.Size = new System.Drawing.Size(82, 13);
            this.lblObra.TabIndex = 3;
            this.lblObra.Text = "Proyecto fuente:";
            // 
            // lblDirectorio
            // 
            this.lblDirectorio.Location = new System.Drawing.Point(12, 43);
            this.lblDirectorio.Name = "lblDirectorio";
            this.lblDirectorio.Size = new System.Drawing.Size(88, 13);
            this.lblDirectorio.TabIndex = 4;
            this.lblDirectorio.Text = "Directorio destino:";
            // 
            // ObraNameBox
            // 
            this.ObraNameBox.Location = new System.Drawing.Point(100, 13);
            this.ObraNameBox.Name = "txtObra";
            this.ObraNameBox.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
            this.ObraNameBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor;
            this.ObraNameBox.Size = new System.Drawing.Size(348, 20);
            this.ObraNameBox.TabIndex = 5;
            this.ObraNameBox.ButtonClick += new DevExpress.XtraEditors.Controls.ButtonPressedEventHandler(this.ObraNameBox_ButtonClick);
            // 
            // OpusExportForm
            // 
            this.AcceptButton = this.btnAceptar;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.btnCancelar;
            this.ClientSize = new System.Drawing.Size(454, 97);
            this.Controls.Add(this.ObraNameBox);
            this.Controls.Add(this.lblDirectorio);
            this.Controls.Add(this.lblObra);
            this.Controls.Add(this.txtDirectorio);
            this.Controls.Add(this.btnCancelar);
            this.Controls.Add(this.btnAceptar);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
            this.KeyPreview = true;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Exportar2010CrearObraDialog";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Exportar hacia OPUS 2010";
            ((System.ComponentModel.ISupportInitialize)(this.txtDirectorio.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ObraNameBox.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private SimpleButton btnAceptar;
        private SimpleButton btnCancelar;
        private ButtonEdit txtDirectorio;
        private LabelControl lblObra;
        private LabelControl lblDirectorio;
    }
}
