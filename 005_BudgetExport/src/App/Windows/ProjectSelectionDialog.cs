/*
 * Shows project sessions in a read-only two-column grid and returns the one the user picks. The
 * caller binds the rows with SetDataSource and then shows the dialog. Abrir checks that a row has
 * focus, stores it in SelectedProject and closes with DialogResult.OK. Cancelar closes with
 * DialogResult.Cancel and leaves SelectedProject unset.
 */
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraGrid;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using JalreRex.Windows.ProjectSession;
using l;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace App.Windows
{
    public partial class ProjectSelectionDialog : XtraForm
    {
		/// <summary>
		/// Stays null unless Abrir succeeds, so callers should check DialogResult first.
		/// </summary>
		public ProjectSessionInfo SelectedProject;

		private IContainer components;

		private GridControl gridControlObras;

		private GridView gridViewObras;

		private GridColumn columnObra;

		private GridColumn columnDirectorio;

		private SimpleButton btnCancelar;

		private SimpleButton btnAbrir;

		public ProjectSelectionDialog()
		{
			ExecuteStartup();
			InitializeForm(this);
			InitializeComponent();
		}

		/// <summary>
		/// Bound items need ShortName and Ubicacion members to fill the two columns.
		/// </summary>
		public void SetDataSource(object dataSource)
		{
			gridControlObras.DataSource = dataSource;
		}

		private void btnCancelar_Click(object sender, EventArgs e)
		{
			Close();
		}

		private void btnAbrir_Click(object sender, EventArgs e)
		{
			// A negative handle means no data row has focus, as when the grid is empty.
			if (gridViewObras.FocusedRowHandle < 0)
			{
				XtraMessageBox.Show("Debe seleccionar un proyecto", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				return;
			}
			// The as-cast gives null for a row of another type, yet the dialog still returns OK.
			SelectedProject = gridViewObras.GetFocusedRow() as ProjectSessionInfo;
			DialogResult = DialogResult.OK;
			Close();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		internal static void ExecuteStartup()
		{
			AppStartup.cin();
		}

		private void InitializeComponent()
		{
			gridControlObras = new GridControl();
			gridViewObras = new GridView();
			columnObra = new GridColumn();
			columnDirectorio = new GridColumn();
			btnCancelar = new SimpleButton();
			btnAbrir = new SimpleButton();
			((ISupportInitialize)gridControlObras).BeginInit();
			((ISupportInitialize)gridViewObras).BeginInit();
			SuspendLayout();
			gridControlObras.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
			gridControlObras.Location = new Point(0, 32);
			gridControlObras.MainView = gridViewObras;
			gridControlObras.Name = "gridControlObras";
			gridControlObras.Size = new Size(533, 330);
			gridControlObras.TabIndex = 0;
			gridControlObras.ViewCollection.AddRange(new BaseView[] { gridViewObras });
			gridViewObras.Columns.AddRange(new GridColumn[] { columnObra, columnDirectorio });
			gridViewObras.GridControl = gridControlObras;
			gridViewObras.Name = "gridViewObras";
			gridViewObras.OptionsView.ShowGroupPanel = false;
			columnObra.Caption = "ShortName";
			columnObra.FieldName = "ShortName";
			columnObra.Name = "columnObra";
			columnObra.OptionsColumn.AllowEdit = false;
			columnObra.OptionsColumn.AllowFocus = false;
			columnObra.OptionsColumn.AllowGroup = DefaultBoolean.False;
			columnObra.OptionsColumn.AllowShowHide = false;
			columnObra.OptionsColumn.ShowInCustomizationForm = false;
			columnObra.OptionsFilter.AllowAutoFilter = false;
			columnObra.OptionsFilter.AllowFilter = false;
			columnObra.Visible = true;
			columnObra.VisibleIndex = 0;
			columnObra.Width = 207;
			columnDirectorio.Caption = "Ubicacion";
			columnDirectorio.FieldName = "Ubicacion";
			columnDirectorio.Name = "columnDirectorio";
			columnDirectorio.OptionsColumn.AllowEdit = false;
			columnDirectorio.OptionsColumn.AllowFocus = false;
			columnDirectorio.OptionsColumn.AllowGroup = DefaultBoolean.False;
			columnDirectorio.OptionsColumn.AllowShowHide = false;
			columnDirectorio.OptionsColumn.ShowInCustomizationForm = false;
			columnDirectorio.OptionsFilter.AllowAutoFilter = false;
			columnDirectorio.OptionsFilter.AllowFilter = false;
			columnDirectorio.Visible = true;
			columnDirectorio.VisibleIndex = 1;
			columnDirectorio.Width = 513;
			btnCancelar.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			btnCancelar.DialogResult = DialogResult.Cancel;
			btnCancelar.Location = new Point(446, 379);
			btnCancelar.Name = "btnCancelar";
			btnCancelar.Size = new Size(75, 23);
			btnCancelar.TabIndex = 1;
			btnCancelar.Text = "&Cancelar";
			btnCancelar.Click += new EventHandler(btnCancelar_Click);
			btnAbrir.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
			btnAbrir.Location = new Point(365, 379);
			btnAbrir.Name = "btnAbrir";
			btnAbrir.Size = new Size(75, 23);
			btnAbrir.TabIndex = 2;
			btnAbrir.Text = "&Abrir";
			btnAbrir.Click += new EventHandler(btnAbrir_Click);
			AutoScaleDimensions = new SizeF(6f, 13f);
			AutoScaleMode = AutoScaleMode.Font;
			ClientSize = new Size(533, 414);
			Controls.Add(btnAbrir);
			Controls.Add(btnCancelar);
			Controls.Add(gridControlObras);
			MaximizeBox = false;
			MinimizeBox = false;
			Name = "SeleccionarObraDialog";
			ShowIcon = false;
			StartPosition = FormStartPosition.CenterScreen;
			Text = "Abrir obra OPUS";
			((ISupportInitialize)gridControlObras).EndInit();
			((ISupportInitialize)gridViewObras).EndInit();
			ResumeLayout(false);
		}
	}
}
