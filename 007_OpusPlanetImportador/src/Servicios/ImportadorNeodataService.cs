/*
 * Shows a progress window and then runs ImportadorNeodata for the work folder named in the
 * application resources, passing the connection given at construction. The work name is the name
 * of that path's parent folder. The window service is kept between calls and is rebuilt once it
 * has been closed and disposed.
 */
namespace Opus.Planet.Importador.Servicios
{
    using JalreRex.Commons.Services.ProcessInformation;
    using Jalrerex.Commons.Services.Utility.DataBaseManagement;
    using Opus.Planet.Importador.Properties;
    using System;
    using System.Windows.Forms;

    public class ImportadorNeodataService
    {
        private ProcessInformationService processInfoService;
        private string obraOpus;
        private string rutaObraOPUS;
        private InfoConexion infoConexion;

        public ImportadorNeodataService(InfoConexion infoConexion)
        {
            this.InitializeRuta();
            this.infoConexion = infoConexion;
        }

        private void InitializeRuta()
        {
            // Directory.GetParent gives the folder above the last path segment, so a path ending
            // in \OBRA1\datos yields OBRA1. A root path gives null, and the Name lookup then
            // throws.
            this.rutaObraOPUS = Resources.RutaObraLocal;
            var parent = System.IO.Directory.GetParent(this.rutaObraOPUS);
            this.obraOpus = parent.Name.ToString();
        }

        public void Importar()
        {
            try
            {
                this.MuestraInforme();
            }
            catch(Exception)
            {
                // One more try at the window; a second failure goes to the caller.
                this.MuestraInforme();
            }

            var importador = new ImportadorNeodata(this.obraOpus, this.rutaObraOPUS, this.infoConexion);
            importador.Start();
        }

            /// <summary>
            /// Muestra el formulario para el informe de las acciones efectuadas por el proceso.
            /// </summary>
        private void MuestraInforme()
        {
            if (this.processInfoService == null || this.processInfoService.IsDisposed)
            {
                this.processInfoService = new ProcessInformationService(true, true, null, false);
                // Closing the window disposes it, which the IsDisposed check above then sees, so
                // the next call builds a new one.
                this.processInfoService.FormClosed += (sender, e) => ((Form)this.processInfoService).Dispose();                
            }

            this.processInfoService.Show(null);
            this.processInfoService.Top = 0;
            // Places the window 325 pixels left of the right edge of the primary screen's working
            // area. A working area 1920 wide and a window 400 wide give a Left of 1195.
            this.processInfoService.Left = (Screen.PrimaryScreen.WorkingArea.Width - this.processInfoService.Width) - 325;
            this.processInfoService.BringToFront();
            // Processes pending window messages so the form can paint before Importar goes on to
            // the import.
            Application.DoEvents();
        }
    }
}
