/*
 * Lets the user pick a project and a destination folder, copies template database files named
 * after the project into that folder, runs the exporter against the project's SQL Server database,
 * and then adds the folder to the CUCB catalog table in the install directory read from the
 * registry. The constructor and the project picker both build the default folder from that install
 * path, plus "Obras" and the project's short name. The Export button checks both fields, makes
 * sure the folder exists, and then calls CrearObra before ExportarObra, so the templates are in
 * place before the exporter runs. The project list is loaded once, on first use, and both the
 * constructor and the picker read it.
 */
using App.Windows;
using BudgetExport;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Commons.Services;
using JalreRex.Windows.Commons;
using JalreRex.Windows.ProjectSession;
using Microsoft.Win32;
using Ookii.Dialogs.WinForms;
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using VfpDataAccess;

namespace OpusExport
{
    public partial class OpusExportForm : DevExpress.XtraEditors.XtraForm
    {
        /// <summary>
        /// Work name passed as the first argument to InitializeReport; it is set only through
        /// SetWorkName.
        /// </summary>
        private string _obra;
        /// <summary>
        /// Holds the install path from GetOpusPath, and its parent folder is the base of the
        /// default destination. For example, "C:\Apps\Opus" gives "C:\Apps\Obras\Demo" for the
        /// project Demo.
        /// </summary>
        private string _sourcePath;
        /// <summary>
        /// Text replaced in each template file name by the upper-cased database name, so
        /// "CONVP.dbf" becomes "DEMOP.dbf" for the name "demo".
        /// </summary>
        private string _convFolder = "CONV";
        /// <summary>
        /// Created once in the constructor and reused by every export from this form.
        /// </summary>
        private BudgetExporter _exporter;
        /// <summary>
        /// Set from the constructor's id or from the picker; stays null when neither supplies a
        /// project.
        /// </summary>
        private ProjectSessionInfo _projectSessionInfo;
        private PathProviderService _pathProvider;
        /// <summary>
        /// Cache behind the Projects property; null until the first read.
        /// </summary>
        private List<ProjectSessionInfo> _projects;
        /// <summary>
        /// Its text editor is hidden, so the user cannot type here and Text comes only from the
        /// selected project's ShortName.
        /// </summary>
        protected ButtonEdit ObraNameBox;

        public string GetWorkName()
        {
            return _obra;
        }

        public void SetWorkName(string value)
        {
            _obra = value;
        }

        public string GetSourcePath()
        {
            return _sourcePath;
        }

        public void SetSourcePath(string value)
        {
            _sourcePath = value;
        }

        /// <summary>
        /// An empty or unmatched projectId leaves no project selected and the name box empty.
        /// </summary>
        public OpusExportForm(string projectId)
        {
            InitializeComponent();

            // Gives the common application path that locates the template folder, and is handed to
            // the project list service.
            _pathProvider = new PathProviderService(@"Jalrerex\2022\Propuestas"
                                                  , "Plantillas"
                                                  , "Formatos"
                                                  , "Usuario"
                                                  , "Sistema"
                                                  , "Reportes"
                                                  , "Encabezados");
            _exporter = new BudgetExporter();
            if (!string.IsNullOrEmpty(projectId))
            {
                // Reading Projects here loads and caches the list for the picker as well.
                _projectSessionInfo = Projects.FirstOrDefault(psi => psi.ProjectSessionId == projectId);
                if (_projectSessionInfo != null)
                {
                    ObraNameBox.Text = _projectSessionInfo.ShortName;
                }
            }

            SetSourcePath(GetOpusPath());
            var directorio = GetSourcePath();
            // When neither registry key exists the path is empty and the folder box stays blank,
            // so Export refuses to run until a folder is picked.
            if (!string.IsNullOrEmpty(GetSourcePath()))
            {
                directorio = Path.GetDirectoryName(GetSourcePath()) + @"\Obras\" + ObraNameBox.Text;
            }
            txtDirectorio.Text = directorio;
        }

        private void simpleButtonCancelar_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Both boxes must be non-empty. Any exception from the steps below skips Close, and the
        /// finally block still restores the cursor.
        /// </summary>
        private void btnabrirCmp_Click(object sender, EventArgs e)
        {
            WaitCursor waitCursor = null;

            if (string.IsNullOrEmpty(ObraNameBox.Text))
            {
                XtraMessageBox.Show("Falta ingresar el nombre de la obra en OPUS 2010", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            if (string.IsNullOrEmpty(txtDirectorio.Text))
            {
                XtraMessageBox.Show("Falta ingresar la ruta de la obra en OPUS 2010", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                return;
            }
            waitCursor = new WaitCursor();
            try
            {
                if (Directory.Exists(txtDirectorio.Text) == false)
                {
                    Directory.CreateDirectory(txtDirectorio.Text);
                }

                // Must come before ExportarObra so that the renamed template files already exist
                // in the folder.
                CrearObra();
                ExportarObra();
                Close();
            }
            finally
            {
                if (waitCursor != null)
                    waitCursor.Dispose();
            }
        }

        private void CrearObra()
        {
            // The same sanitizing is done again in ExportarObra, so the copied file names and the
            // exporter's file name match.
            var nameFile = SanitizeString(ObraNameBox.Text.Trim());
            ConfirmarCrearObra(nameFile);
        }

        private void ConfirmarCrearObra(string nameFile)
        {
            // Only the "P.dbf" file is checked, as a marker for the whole set copied by
            // CopiarPlantillas (which names it with the upper-cased name). Answering No skips the
            // copy but does not stop the export that follows in btnabrirCmp_Click.
            if (File.Exists(txtDirectorio.Text.Trim() + @"\" + nameFile.ToUpper() + "P.dbf"))
            {
                if (XtraMessageBox.Show("La base de datos ya existe en el directorio, ¿Desea reemplazarla?",
                                        Application.ProductName, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No)
                {
                    return;
                }
            }

            // Existing files with the same names are overwritten.
            CopiarPlantillas(nameFile, txtDirectorio.Text.Trim());
        }

        private void btnDirectorio_ButtonClick(object sender, ButtonPressedEventArgs e)
        {
            var folderDialog = new VistaFolderBrowserDialog();
            // The dialog opens at the current folder. The chosen path replaces the box text but
            // leaves the project name unchanged.
            folderDialog.SelectedPath = txtDirectorio.Text;
            folderDialog.ShowNewFolderButton = true;
            if (folderDialog.ShowDialog() == DialogResult.OK)
            {
                txtDirectorio.Text = folderDialog.SelectedPath;
            }
        }

        /// <summary>
        /// Builds the connection string, then calls InitializeReport, Export and Run in that order,
        /// and afterwards registers the work in the catalog when the catalog file exists. The form
        /// cursor goes back to default only after Run returns.
        /// </summary>
        private void ExportarObra()
        {
            WaitCursor waitCursor = null;
            Cursor = Cursors.WaitCursor;
            waitCursor = new WaitCursor();
            try
            {
                string obra = GetWorkName();
                string nameFile = SanitizeString(ObraNameBox.Text.Trim());
                string directorio = txtDirectorio.Text;
                // This assumes a project was chosen. If _projectSessionInfo is still null,
                // because no id was given and nothing was picked, the connection string has no
                // project to build from.
                string connectionString = SQLServerConnectionStringFactory.CreateForDataBase(_projectSessionInfo, false);

                _exporter.InitializeReport(obra, nameFile, directorio, new LabelControl(), connectionString);
                _exporter.Export();
                _exporter.Run();
                Cursor = Cursors.Default;

                // The registry is read again here, so the install path is checked as it is at
                // export time.
                var opusPath = GetOpusPath();
                if (string.IsNullOrEmpty(opusPath))
                {
                    XtraMessageBox.Show("OPUS2010 no se encuentra instalado. Para abrir la obra debe buscarla manualmente.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
                }
                else if (File.Exists(opusPath + @"\CUCB.DBF"))
                {
                    // Registration needs CUCB.DBF in the install folder. Without it the export is
                    // still reported as sent.
                    RegistrarObra(nameFile, opusPath, directorio);
                }

                // Shown whether or not registration ran.
                XtraMessageBox.Show("Se envió la información a OPUS 2010", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk);
            }
            finally
            {
                if (waitCursor != null)
                    waitCursor.Dispose();
            }
        }

        /// <summary>
        /// Checks the first key, then the second, and the first one found supplies its "Ruta"
        /// value. If neither key exists the result is empty.
        /// </summary>
        public string GetOpusPath()
        {
            string rutaOpus;
            if ((Registry.LocalMachine.OpenSubKey(@"Software\JalreRex\OPUSCMS") != null))
            {
                rutaOpus = Registry.LocalMachine.OpenSubKey(@"Software\JalreRex\OPUSCMS").GetValue("Ruta").ToString();
            }
            else if ((Registry.LocalMachine.OpenSubKey(@"Software\JalreRex\OPUSAEC10") != null))
            {
                rutaOpus = Registry.LocalMachine.OpenSubKey(@"Software\JalreRex\OPUSAEC10").GetValue("Ruta").ToString();
            }
            else
            {
                rutaOpus = string.Empty;
            }

            return rutaOpus;
        }

        /// <summary>
        /// Copies each file at the top level of the CONV template folder, renaming it and
        /// overwriting any existing copy.
        /// </summary>
        private void CopiarPlantillas(string dbName, string directorio)
        {
            Directory.CreateDirectory(directorio);
            var archivos = new DirectoryInfo(_pathProvider.CommonApplicationPath + @"\Importadores\OPUS2010\CONV").GetFiles();
            int i = 0;
            while (i < archivos.Length)
            {
                var file = archivos[i];
                // Replace changes every occurrence of "CONV" in the name and is case-sensitive.
                var fileDestiny = Path.Combine(directorio, file.Name.Replace(_convFolder, dbName.ToUpper().Trim()));
                file.CopyTo(fileDestiny, true);
                i++;
            }
        }

        /// <summary>
        /// Reads the catalog through LoadProjectTable, which opens and closes its own connection,
        /// then opens a second connection to write. Exceptions are rethrown unchanged to the
        /// caller.
        /// </summary>
        private void RegistrarObra(string nombre, string directorioOpus, string directorioObra)
        {
            try
            {
                var existeObra = false;
                foreach (DataRow row in LoadProjectTable().Rows)
                {
                    // Rows are compared against the work folder, so this flag is true when the
                    // catalog already holds an entry for it. It only decides whether the DELETE
                    // runs before the INSERT.
                    if (row["DIRECTORIO"].ToString().ToUpper().Trim() == directorioObra.ToUpper().Trim())
                    {
                        existeObra = true;
                        break;
                    }
                }

                var db = new VfpRepository();
                db.Connect(directorioOpus);
                if (existeObra)
                {
                    // The delete matches both folder and name, while the check above matched the
                    // folder only, so a row for this folder under another name is kept and a new
                    // row is added beside it.
                    var deleteSql = string.Format("DELETE FROM CUCB WHERE DIRECTORIO = '{0}' AND NOMBRE = '{1}'", directorioObra.Trim().ToUpper(), nombre.ToUpper());
                    db.ExecuteCommand(deleteSql);
                }
                // Name and folder are stored upper-cased. CLIENTE and AUTOR are empty strings and
                // every numeric column is 0.
                var insertSql = string.Format("INSERT INTO CUCB (NOMBRE, CLIENTE, AUTOR, DIRECTORIO, RECALCULAR, INDIRECTOS, FINANCIA, UTILIDAD, OTROS) VALUES ('{0}', '','','{1}',0,0,0,0,0)", nombre.ToUpper(), directorioObra.ToUpper());
                db.ExecuteCommand(insertSql);
                db.Disconnect();
            }
            catch (System.Exception)
            {
                throw;
            }
        }

        /// <summary>
        /// Returns an empty table with no columns when there is no install path. Otherwise it loads
        /// NOMBRE and DIRECTORIO sorted by name and trims the spaces around each value.
        /// </summary>
        public DataTable LoadProjectTable()
        {
            DataTable dt = new DataTable();

            var query = "SELECT NOMBRE,DIRECTORIO FROM CUCB ORDER BY NOMBRE";

            var db = new VfpRepository();
            var directory = GetOpusPath();
            if (string.IsNullOrEmpty(directory))
            {
                return dt;
            }

            db.Connect(directory);
            dt = db.LoadTable(query, "CUCB");
            db.Disconnect();

            foreach (DataRow row in dt.Rows)
            {
                // Lower-case names still find the NOMBRE and DIRECTORIO columns, because DataRow
                // name lookup ignores case.
                row["nombre"] = row["nombre"].ToString().Trim();
                row["directorio"] = row["directorio"].ToString().Trim();
            }

            return dt;
        }

        /// <summary>
        /// Cancelling changes nothing. OK replaces the project, the name and the folder text,
        /// discarding any folder picked earlier with the browse button.
        /// </summary>
        private void ObraNameBox_ButtonClick(object sender, ButtonPressedEventArgs e)
        {
            string directorio;
            var opcionesProyectos = new ProjectSelectionDialog();
            opcionesProyectos.SetDataSource(Projects);

            if (opcionesProyectos.ShowDialog() != DialogResult.OK)
            {
                return;
            }

            _projectSessionInfo = opcionesProyectos.SelectedProject;
            ObraNameBox.Text = _projectSessionInfo.ShortName;

            directorio = GetSourcePath();
            if (!string.IsNullOrEmpty(GetSourcePath()))
            {
                directorio = Path.GetDirectoryName(GetSourcePath()) + @"\Obras\" + ObraNameBox.Text;
            }

            txtDirectorio.Text = directorio;
        }

        /// <summary>
        /// Replaces every character that is not an ASCII letter, digit or underscore with "_",
        /// keeping the length. For example, "Obra 1-B" becomes "Obra_1_B" and "ñ" becomes "_".
        /// Because Replace acts on all occurrences, a repeated character is handled on its first
        /// hit.
        /// </summary>
        private string SanitizeString(string fileDestiny)
        {
            Regex ppRegex = new Regex("[^a-zA-Z0-9_]");

            var charArray = fileDestiny.ToCharArray();

            for (var i = 0; i < charArray.Length; i++)
            {
                if (ppRegex.IsMatch(charArray[i].ToString()))
                {
                    fileDestiny = fileDestiny.Replace(charArray[i].ToString(), "_");
                }
            }
            return fileDestiny;
        }

        /// <summary>
        /// Loaded on first access from ProjectSessionList.xml, leaving out projects whose type is
        /// "AjusteDeCostos". It is then cached, so later changes to the list are not seen while the
        /// form is open.
        /// </summary>
        private List<ProjectSessionInfo> Projects
        {
            get
            {
                if (_projects == null)
                {
                    var serv = new ProjectSessionService(_pathProvider, "ProjectSessionList.xml");
                    _projects = serv.GetProjectSessionList(DataRepositoryModule.MultiProject).Where(psi => psi.ProjectTypeId != "AjusteDeCostos").ToList();
                }
                return _projects;
            }
        }
    }
}
