using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace JalreRex.Commons.Services.Reporting.Custom
{
    /// <summary>
    /// The report explorer: a tree of the folders and report layouts under a root folder, with the commands to run a
    /// report (print, preview, export to Excel or PDF, parameters, design) and to manage the folders and layouts.
    /// The module gives the presenter (CreatePresenter) and says when reports can run (CanExecuteReports).
    /// </summary>
    public class ReportExplorerView : UserControl
    {
        protected BarManager barManager1;
        protected Bar bar2;
        protected BarDockControl barDockControlTop;
        protected BarDockControl barDockControlBottom;
        protected BarDockControl barDockControlLeft;
        protected BarDockControl barDockControlRight;
        protected BarButtonItem bbiImprimir;
        protected BarButtonItem bbiPreview;
        protected BarButtonItem bbiExportarExcel;
        protected BarButtonItem bbiExportarPdf;
        protected BarButtonItem bbiViewParameters;
        protected BarButtonItem bbiDesign;
        protected BarButtonItem bbiNewFolder;
        protected BarButtonItem bbiNuevoReporte;
        protected BarButtonItem bbiRename;
        protected BarButtonItem bbiDelete;
        protected BarButtonItem bbiCopy;
        protected BarButtonItem bbiCut;
        protected BarButtonItem bbiPaste;
        protected BarButtonItem bbiSeleccionarCarpeta;
        protected PopupMenu popReporter;
        protected RepositoryItemTextEdit edNombre;
        protected TreeList tlExplorer;
        protected TreeListColumn colName;
        protected TreeListColumn colReportType;
        protected ImageList imTree;
        private IContainer componentes;
        private ReportExplorerPresenter presenter;

        public ReportExplorerView()
        {
            InitializeComponent();
        }

        /// <summary>The presenter of the explorer (null until Init).</summary>
        public ReportExplorerPresenter Presenter
        {
            get { return presenter; }
        }

        /// <summary>The path of the focused node (a folder or a report).</summary>
        public string RutaSeleccionada
        {
            get { return tlExplorer.FocusedNode?.Tag as string; }
        }

        /// <summary>The paths of the selected nodes (the focused one when none is selected).</summary>
        public IList<string> RutasSeleccionadas
        {
            get
            {
                var rutas = tlExplorer.Selection.Select(n => n.Tag as string).Where(r => r != null).ToList();
                if (rutas.Count == 0 && RutaSeleccionada != null)
                    rutas.Add(RutaSeleccionada);
                return rutas;
            }
        }

        /// <summary>The folder of the focused node (the root when nothing is focused).</summary>
        public string CarpetaSeleccionada
        {
            get
            {
                string ruta = RutaSeleccionada;
                if (ruta == null)
                    return presenter?.CurrentSearchPath;
                return Directory.Exists(ruta) ? ruta : Path.GetDirectoryName(ruta);
            }
        }

        protected virtual ReportExplorerPresenter CreatePresenter(ReportExplorerView view, string pathExploracionInicial, string extFiles)
        {
            throw new NotSupportedException("El explorador de reportes necesita el presentador del módulo.");
        }

        /// <summary>A report can run when one is focused.</summary>
        protected virtual bool CanExecuteReports
        {
            get { return presenter != null && presenter.EsReporte(RutaSeleccionada); }
        }

        /// <summary>Opens the explorer on the folder (the application's reports when it has none), listing the files with the extension.</summary>
        public void Init(string folder, string extFiles)
        {
            presenter = CreatePresenter(this, folder, extFiles);
            CargaArbol(null);
        }

        /// <summary>Enables the commands that apply to what is focused.</summary>
        public void RevisaEnabledButtons()
        {
            bool ejecutar = CanExecuteReports;
            bbiImprimir.Enabled = bbiPreview.Enabled = bbiExportarExcel.Enabled = bbiExportarPdf.Enabled =
                bbiViewParameters.Enabled = bbiDesign.Enabled = ejecutar;
            bool hayPresentador = presenter != null;
            bool esRaiz = RutaSeleccionada == null || RutaSeleccionada == presenter?.CurrentSearchPath;
            bbiNewFolder.Enabled = bbiSeleccionarCarpeta.Enabled = hayPresentador;
            bbiRename.Enabled = bbiDelete.Enabled = bbiCopy.Enabled = bbiCut.Enabled = hayPresentador && !esRaiz;
            bbiPaste.Enabled = hayPresentador && presenter.PuedePegar;
        }

        /// <summary>Lists the root folder again and focuses the path given (if it is there).</summary>
        public void CargaArbol(string enfocar)
        {
            tlExplorer.BeginUnboundLoad();
            tlExplorer.ClearNodes();
            string raiz = presenter.CurrentSearchPath;
            if (Directory.Exists(raiz))
            {
                var nodoRaiz = tlExplorer.AppendNode(new object[] { Path.GetFileName(raiz.TrimEnd(Path.DirectorySeparatorChar)), "Carpeta" }, null, raiz);
                nodoRaiz.ImageIndex = 0;
                nodoRaiz.SelectImageIndex = 1;
                AgregaHijos(nodoRaiz, raiz);
                nodoRaiz.Expanded = true;
            }
            tlExplorer.EndUnboundLoad();
            var nodo = Buscar(tlExplorer.Nodes, enfocar ?? raiz);
            if (nodo != null)
            {
                for (var padre = nodo.ParentNode; padre != null; padre = padre.ParentNode)
                    padre.Expanded = true;
                tlExplorer.FocusedNode = nodo;
            }
            RevisaEnabledButtons();
        }

        private void AgregaHijos(TreeListNode nodo, string carpeta)
        {
            foreach (string subcarpeta in presenter.Carpetas(carpeta))
            {
                var hijo = tlExplorer.AppendNode(new object[] { Path.GetFileName(subcarpeta), "Carpeta" }, nodo, subcarpeta);
                hijo.ImageIndex = 0;
                hijo.SelectImageIndex = 1;
                AgregaHijos(hijo, subcarpeta);
            }
            foreach (string reporte in presenter.Reportes(carpeta))
            {
                var hijo = tlExplorer.AppendNode(new object[] { Path.GetFileNameWithoutExtension(reporte), "Reporte" }, nodo, reporte);
                hijo.ImageIndex = hijo.SelectImageIndex = 4;
            }
        }

        private static TreeListNode Buscar(TreeListNodes nodos, string ruta)
        {
            foreach (TreeListNode nodo in nodos)
            {
                if (string.Equals(nodo.Tag as string, ruta))
                    return nodo;
                var encontrado = Buscar(nodo.Nodes, ruta);
                if (encontrado != null)
                    return encontrado;
            }
            return null;
        }

        private void Ejecuta(AccionReporte accion)
        {
            string reporte = RutaSeleccionada;
            if (!CanExecuteReports)
                return;
            string destino = null;
            if (accion == AccionReporte.ExportarExcel || accion == AccionReporte.ExportarPdf)
            {
                using (var dialogo = new SaveFileDialog())
                {
                    bool excel = accion == AccionReporte.ExportarExcel;
                    dialogo.Filter = excel ? "Libro de Excel (*.xlsx)|*.xlsx" : "Documento PDF (*.pdf)|*.pdf";
                    dialogo.FileName = Path.GetFileNameWithoutExtension(reporte) + (excel ? ".xlsx" : ".pdf");
                    if (dialogo.ShowDialog(this) != DialogResult.OK)
                        return;
                    destino = dialogo.FileName;
                }
            }
            Intenta(() => presenter.EjecutaReporte(reporte, accion, destino));
        }

        private void Intenta(Action accion)
        {
            try
            {
                Cursor = Cursors.WaitCursor;
                accion();
            }
            catch (Exception e)
            {
                MessageBox.Show(this, e.Message, "Explorador de reportes", MessageBoxButtons.OK, MessageBoxIcon.Warning);
            }
            finally
            {
                Cursor = Cursors.Default;
                RevisaEnabledButtons();
            }
        }

        private void bbiNewFolder_ItemClick(object sender, ItemClickEventArgs e)
        {
            Intenta(() =>
            {
                string carpeta = presenter.NuevaCarpeta(CarpetaSeleccionada);
                CargaArbol(carpeta);
                IniciaRenombrar();
            });
        }

        private void IniciaRenombrar()
        {
            if (tlExplorer.FocusedNode == null || RutaSeleccionada == presenter.CurrentSearchPath)
                return;
            tlExplorer.OptionsBehavior.Editable = true;
            tlExplorer.FocusedColumn = colName;
            tlExplorer.ShowEditor();
        }

        private void tlExplorer_CellValueChanged(object sender, CellValueChangedEventArgs e)
        {
            if (e.Column != colName || e.Node == null || !(e.Node.Tag is string ruta))
                return;
            string nombre = Convert.ToString(e.Value);
            string actual = Directory.Exists(ruta) ? Path.GetFileName(ruta) : Path.GetFileNameWithoutExtension(ruta);
            if (nombre == actual)
                return;
            BeginInvoke(new Action(() => Intenta(() =>
            {
                string renombrada = ruta;   // a refused name leaves the tree showing the name on disk
                try { renombrada = presenter.Renombra(ruta, nombre); }
                finally { CargaArbol(renombrada); }
            })));
        }

        private void bbiDelete_ItemClick(object sender, ItemClickEventArgs e)
        {
            var rutas = RutasSeleccionadas.Where(r => r != presenter.CurrentSearchPath).ToList();
            if (rutas.Count == 0 || MessageBox.Show(this, "¿Eliminar " + string.Join(", ", rutas.Select(Path.GetFileName)) + "?",
                    "Explorador de reportes", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                return;
            Intenta(() =>
            {
                string carpeta = Path.GetDirectoryName(rutas[0]);
                presenter.Elimina(rutas);
                CargaArbol(carpeta);
            });
        }

        private void bbiSeleccionarCarpeta_ItemClick(object sender, ItemClickEventArgs e)
        {
            using (var dialogo = new FolderBrowserDialog { SelectedPath = presenter.CurrentSearchPath })
            {
                if (dialogo.ShowDialog(this) != DialogResult.OK)
                    return;
                Intenta(() =>
                {
                    presenter.CambiaCarpetaRaiz(dialogo.SelectedPath);
                    CargaArbol(null);
                });
            }
        }

        private void InitializeComponent()
        {
            componentes = new Container();
            barManager1 = new BarManager(componentes);
            bar2 = new Bar();
            barDockControlTop = new BarDockControl();
            barDockControlBottom = new BarDockControl();
            barDockControlLeft = new BarDockControl();
            barDockControlRight = new BarDockControl();
            popReporter = new PopupMenu(componentes);
            edNombre = new RepositoryItemTextEdit();
            tlExplorer = new TreeList();
            colName = new TreeListColumn();
            colReportType = new TreeListColumn();
            imTree = new ImageList(componentes);
            ((ISupportInitialize)barManager1).BeginInit();
            ((ISupportInitialize)tlExplorer).BeginInit();

            bbiImprimir = Boton("Imprimir", (s, e) => Ejecuta(AccionReporte.Imprimir));
            bbiPreview = Boton("Vista previa", (s, e) => Ejecuta(AccionReporte.VistaPrevia));
            bbiExportarExcel = Boton("Exportar a Excel", (s, e) => Ejecuta(AccionReporte.ExportarExcel));
            bbiExportarPdf = Boton("Exportar a PDF", (s, e) => Ejecuta(AccionReporte.ExportarPdf));
            bbiViewParameters = Boton("Parámetros", (s, e) => Ejecuta(AccionReporte.Parametros));
            bbiDesign = Boton("Diseñar", (s, e) => { if (CanExecuteReports) Intenta(() => presenter.Disena(RutaSeleccionada)); });
            bbiNewFolder = Boton("Nueva carpeta", bbiNewFolder_ItemClick);
            // The end-user designer that would make a new layout is not here: the command is not offered.
            bbiNuevoReporte = Boton("Nuevo reporte", null);
            bbiNuevoReporte.Visibility = BarItemVisibility.Never;
            bbiRename = Boton("Cambiar nombre", (s, e) => IniciaRenombrar());
            bbiDelete = Boton("Eliminar", bbiDelete_ItemClick);
            bbiCopy = Boton("Copiar", (s, e) => { presenter.Copia(RutasSeleccionadas.Where(r => r != presenter.CurrentSearchPath)); RevisaEnabledButtons(); });
            bbiCut = Boton("Cortar", (s, e) => { presenter.Corta(RutasSeleccionadas.Where(r => r != presenter.CurrentSearchPath)); RevisaEnabledButtons(); });
            bbiPaste = Boton("Pegar", (s, e) => Intenta(() =>
            {
                var pegados = presenter.Pega(CarpetaSeleccionada);
                CargaArbol(pegados.FirstOrDefault());
            }));
            bbiSeleccionarCarpeta = Boton("Seleccionar carpeta raíz", bbiSeleccionarCarpeta_ItemClick);

            var botones = new[] { bbiImprimir, bbiPreview, bbiExportarExcel, bbiExportarPdf, bbiViewParameters, bbiDesign,
                bbiNewFolder, bbiNuevoReporte, bbiRename, bbiDelete, bbiCopy, bbiCut, bbiPaste, bbiSeleccionarCarpeta };
            barManager1.Items.AddRange(botones);
            barManager1.DockControls.AddRange(new[] { barDockControlTop, barDockControlBottom, barDockControlLeft, barDockControlRight });
            barManager1.Form = this;
            barManager1.Bars.Add(bar2);
            bar2.BarName = "Explorador";
            bar2.DockStyle = BarDockStyle.Top;
            foreach (var boton in botones)
            {
                bar2.AddItem(boton).BeginGroup = boton == bbiNewFolder || boton == bbiCopy || boton == bbiSeleccionarCarpeta;
                popReporter.AddItem(boton).BeginGroup = boton == bbiNewFolder || boton == bbiCopy || boton == bbiSeleccionarCarpeta;
            }
            popReporter.Manager = barManager1;
            barManager1.SetPopupContextMenu(tlExplorer, popReporter);

            barDockControlTop.Dock = DockStyle.Top;
            barDockControlBottom.Dock = DockStyle.Bottom;
            barDockControlLeft.Dock = DockStyle.Left;
            barDockControlRight.Dock = DockStyle.Right;

            colName.Caption = "Nombre";
            colName.FieldName = "Nombre";
            colName.Visible = true;
            colName.VisibleIndex = 0;
            colName.Width = 240;
            colName.ColumnEdit = edNombre;
            colReportType.Caption = "Tipo";
            colReportType.FieldName = "Tipo";
            colReportType.Visible = true;
            colReportType.VisibleIndex = 1;
            colReportType.Width = 90;
            tlExplorer.Columns.AddRange(new[] { colName, colReportType });
            tlExplorer.RepositoryItems.Add(edNombre);
            tlExplorer.Dock = DockStyle.Fill;
            tlExplorer.SelectImageList = imTree;
            tlExplorer.FocusedNodeChanged += (s, e) => RevisaEnabledButtons();
            tlExplorer.CellValueChanged += tlExplorer_CellValueChanged;
            tlExplorer.HiddenEditor += (s, e) => tlExplorer.OptionsBehavior.Editable = false;
            tlExplorer.DoubleClick += (s, e) => Ejecuta(AccionReporte.VistaPrevia);

            imTree.ColorDepth = ColorDepth.Depth32Bit;
            imTree.ImageSize = new System.Drawing.Size(16, 16);

            Controls.Add(tlExplorer);
            Controls.Add(barDockControlLeft);
            Controls.Add(barDockControlRight);
            Controls.Add(barDockControlBottom);
            Controls.Add(barDockControlTop);
            Size = new System.Drawing.Size(371, 651);
            ((ISupportInitialize)tlExplorer).EndInit();
            ((ISupportInitialize)barManager1).EndInit();
        }

        private BarButtonItem Boton(string caption, ItemClickEventHandler alHacerClic)
        {
            var boton = new BarButtonItem { Caption = caption, Name = caption };
            if (alHacerClic != null)
                boton.ItemClick += alHacerClic;
            return boton;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && componentes != null)
                componentes.Dispose();
            base.Dispose(disposing);
        }
    }
}
