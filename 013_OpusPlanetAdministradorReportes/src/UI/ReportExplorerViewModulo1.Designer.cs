namespace Opus.Planet.AdministradorReportes.UI
{
    partial class ReportExplorerViewModulo1
    {
        private System.ComponentModel.IContainer components;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ReportExplorerViewModulo1));
            ((System.ComponentModel.ISupportInitialize)(this.barManager1)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlExplorer)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.popReporter)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.edNombre)).BeginInit();
            this.SuspendLayout();
            // 
            // imTree
            // 
            this.imTree.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("imTree.ImageStream")));
            this.imTree.Images.SetKeyName(0, "cerrada.ico");
            this.imTree.Images.SetKeyName(1, "abierta.ico");
            this.imTree.Images.SetKeyName(2, "nueva carpeta16.ico");
            this.imTree.Images.SetKeyName(3, "carpeta_abierta16.ico");
            this.imTree.Images.SetKeyName(4, "nuevo reporte16.ico");
            // 
            // barDockControlLeft
            // 
            this.barDockControlLeft.Location = new System.Drawing.Point(0, 42);
            this.barDockControlLeft.Size = new System.Drawing.Size(0, 609);
            // 
            // barDockControlRight
            // 
            this.barDockControlRight.Location = new System.Drawing.Point(371, 42);
            this.barDockControlRight.Size = new System.Drawing.Size(0, 609);
            // 
            // barDockControlTop
            // 
            this.barDockControlTop.Size = new System.Drawing.Size(371, 42);
            // 
            // bar2
            // 
            this.bar2.OptionsBar.AllowQuickCustomization = false;
            this.bar2.OptionsBar.UseWholeRow = true;
            // 
            // bbiImprimir
            // 
            this.bbiImprimir.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiImprimir.ImageOptions.Image")));
            this.bbiImprimir.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiImprimir.ImageOptions.LargeImage")));
            this.bbiImprimir.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.GlobalImprimir;
            // 
            // bbiPreview
            // 
            this.bbiPreview.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiPreview.ImageOptions.Image")));
            this.bbiPreview.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiPreview.ImageOptions.LargeImage")));
            this.bbiPreview.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesVistaPrevia;
            // 
            // bbiExportarExcel
            // 
            this.bbiExportarExcel.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiExportarExcel.ImageOptions.Image")));
            this.bbiExportarExcel.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiExportarExcel.ImageOptions.LargeImage")));
            this.bbiExportarExcel.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExplorardorDeReportesExportarAExcel;
            // 
            // bbiExportarPdf
            // 
            this.bbiExportarPdf.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiExportarPdf.ImageOptions.Image")));
            this.bbiExportarPdf.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiExportarPdf.ImageOptions.LargeImage")));
            // 
            // bbiViewParameters
            // 
            this.bbiViewParameters.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiViewParameters.ImageOptions.Image")));
            this.bbiViewParameters.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiViewParameters.ImageOptions.LargeImage")));
            this.bbiViewParameters.ImageOptions.LargeImageIndex = 5;
            this.bbiViewParameters.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesParametros;
            // 
            // bbiDesign
            // 
            this.bbiDesign.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiDesign.ImageOptions.Image")));
            this.bbiDesign.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiDesign.ImageOptions.LargeImage")));
            this.bbiDesign.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesDiseñar;
            // 
            // bbiNewFolder
            // 
            this.bbiNewFolder.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiNewFolder.ImageOptions.Image")));
            this.bbiNewFolder.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiNewFolder.ImageOptions.LargeImage")));
            this.bbiNewFolder.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesNuevaCarpeta;
            // 
            // bbiNuevoReporte
            // 
            this.bbiNuevoReporte.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiNuevoReporte.ImageOptions.Image")));
            this.bbiNuevoReporte.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiNuevoReporte.ImageOptions.LargeImage")));
            // 
            // bbiRename
            // 
            this.bbiRename.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesCambiarNombre;
            // 
            // bbiDelete
            // 
            this.bbiDelete.ImageOptions.ImageIndex = 0;
            this.bbiDelete.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesEliminar;
            // 
            // bbiCopy
            // 
            this.bbiCopy.ImageOptions.ImageIndex = 1;
            this.bbiCopy.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.GlobalPortapapelesCopiar;
            // 
            // bbiCut
            // 
            this.bbiCut.ImageOptions.ImageIndex = 2;
            this.bbiCut.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.GlobalPortapapelesCortar;
            // 
            // bbiPaste
            // 
            this.bbiPaste.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.GlobalPortapapelesPegar;
            // 
            // tlExplorer
            // 
            this.tlExplorer.Location = new System.Drawing.Point(0, 42);
            this.tlExplorer.OptionsBehavior.Editable = false;
            this.tlExplorer.OptionsBehavior.EditorShowMode = DevExpress.XtraTreeList.TreeListEditorShowMode.MouseDownFocused;
            this.tlExplorer.OptionsSelection.InvertSelection = true;
            this.tlExplorer.OptionsSelection.MultiSelect = true;
            this.tlExplorer.OptionsView.AutoWidth = false;
            this.tlExplorer.OptionsView.ShowHorzLines = false;
            this.tlExplorer.OptionsView.ShowIndicator = false;
            this.tlExplorer.OptionsView.ShowVertLines = false;
            this.tlExplorer.Size = new System.Drawing.Size(371, 609);
            // 
            // colName
            // 
            this.colName.OptionsColumn.AllowSort = false;
            // 
            // colReportType
            // 
            this.colReportType.OptionsColumn.AllowEdit = false;
            this.colReportType.OptionsColumn.AllowFocus = false;
            this.colReportType.OptionsColumn.AllowSort = false;
            // 
            // bbiSeleccionarCarpeta
            // 
            this.bbiSeleccionarCarpeta.ImageOptions.Image = ((System.Drawing.Image)(resources.GetObject("bbiSeleccionarCarpeta.ImageOptions.Image")));
            this.bbiSeleccionarCarpeta.ImageOptions.LargeImage = ((System.Drawing.Image)(resources.GetObject("bbiSeleccionarCarpeta.ImageOptions.LargeImage")));
            this.bbiSeleccionarCarpeta.ImageOptions.SvgImage = global::Opus.Planet.AdministradorReportes.Properties.Resources.ExploradorDeReportesSeleccionarCarpeta;
            // 
            // ReportExplorerViewModulo1
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Name = "ReportExplorerViewModulo1";
            ((System.ComponentModel.ISupportInitialize)(this.barManager1)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlExplorer)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.popReporter)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.edNombre)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
