using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using DevExpress.XtraReports.UI;

namespace JalreRex.Commons.Services.Reporting.Custom
{
    /// <summary>
    /// What the report explorer does: the folders and report layouts under its root folder, their management (new
    /// folder, rename, delete, copy, cut, paste) and the running of a report through the module's reporting service.
    /// </summary>
    public abstract class ReportExplorerPresenter
    {
        private readonly List<string> portapapeles = new List<string>();
        private bool cortado;

        protected ReportExplorerPresenter(ReportExplorerView explorerForm, string pathExploracionInicial, string extReports)
        {
            View = explorerForm;
            ExtReports = extReports;
            CurrentSearchPath = string.IsNullOrEmpty(pathExploracionInicial) || !Directory.Exists(pathExploracionInicial)
                ? CarpetaPredeterminada : pathExploracionInicial;
        }

        /// <summary>The folder the explorer opens when it has none (or the one it has is gone): the reports shipped with the application.</summary>
        public static string CarpetaPredeterminada
        {
            get { return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Reportes"); }
        }

        public ReportExplorerView View { get; }

        /// <summary>The extension of the report layouts (".rm1x").</summary>
        public string ExtReports { get; }

        /// <summary>The root folder being explored.</summary>
        public string CurrentSearchPath { get; protected set; }

        /// <summary>True while there are copied or cut items to paste.</summary>
        public bool PuedePegar
        {
            get { return portapapeles.Count > 0; }
        }

        protected abstract ServicioReportesUsuario CreateReportingService();

        /// <summary>The parameters the report designer gets (the connection to the project); null when there are none.</summary>
        protected virtual Dictionary<string, object> GetCustomParamsToDesign()
        {
            return null;
        }

        /// <summary>Keeps the root folder for the next time the explorer opens.</summary>
        protected virtual void SalvaCarpetaRaiz()
        {
        }

        public void CambiaCarpetaRaiz(string carpeta)
        {
            CurrentSearchPath = carpeta;
            SalvaCarpetaRaiz();
        }

        public IEnumerable<string> Carpetas(string carpeta)
        {
            return Directory.GetDirectories(carpeta).OrderBy(c => c, StringComparer.CurrentCultureIgnoreCase);
        }

        public IEnumerable<string> Reportes(string carpeta)
        {
            return Directory.GetFiles(carpeta, "*" + ExtReports).OrderBy(c => c, StringComparer.CurrentCultureIgnoreCase);
        }

        public bool EsReporte(string ruta)
        {
            return ruta != null && File.Exists(ruta) && string.Equals(Path.GetExtension(ruta), ExtReports, StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>Runs the report (preview, print, export to <paramref name="destino"/>, or parameters then preview).</summary>
        public XtraReport EjecutaReporte(string archivo, AccionReporte accion, string destino = null)
        {
            return CreateReportingService().Ejecuta(archivo, accion, destino);
        }

        /// <summary>Opens the report in the designer with the designer's parameters.</summary>
        public XtraReport Disena(string archivo)
        {
            return CreateReportingService().Disena(archivo, GetCustomParamsToDesign());
        }

        /// <summary>Makes a folder "Nueva carpeta" (or "Nueva carpeta (n)") in the folder; its path.</summary>
        public string NuevaCarpeta(string carpetaPadre)
        {
            string ruta = NombreLibre(carpetaPadre, "Nueva carpeta", string.Empty);
            Directory.CreateDirectory(ruta);
            return ruta;
        }

        /// <summary>Renames a folder or report (a report keeps its extension); its new path.</summary>
        public string Renombra(string ruta, string nombre)
        {
            nombre = (nombre ?? string.Empty).Trim();
            if (nombre.Length == 0 || nombre.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
                throw new ArgumentException("El nombre \"" + nombre + "\" no es válido.");
            bool esCarpeta = Directory.Exists(ruta);
            if (!esCarpeta && !nombre.EndsWith(ExtReports, StringComparison.OrdinalIgnoreCase))
                nombre += ExtReports;
            string nueva = Path.Combine(Path.GetDirectoryName(ruta), nombre);
            if (string.Equals(nueva, ruta, StringComparison.Ordinal))
                return ruta;
            if (Directory.Exists(nueva) || File.Exists(nueva))
                throw new IOException("Ya existe " + nombre + ".");
            if (esCarpeta)
                Directory.Move(ruta, nueva);
            else
                File.Move(ruta, nueva);
            return nueva;
        }

        /// <summary>Deletes the folders (with what they hold) and reports.</summary>
        public void Elimina(IEnumerable<string> rutas)
        {
            foreach (string ruta in rutas.ToList())
            {
                if (Directory.Exists(ruta))
                    Directory.Delete(ruta, true);
                else if (File.Exists(ruta))
                    File.Delete(ruta);
                portapapeles.Remove(ruta);
            }
        }

        public void Copia(IEnumerable<string> rutas)
        {
            Guarda(rutas, false);
        }

        public void Corta(IEnumerable<string> rutas)
        {
            Guarda(rutas, true);
        }

        /// <summary>
        /// Copies (or, after a cut, moves) the items into the folder; an item that is already there by that name is
        /// copied as "Copia de …". The paths pasted.
        /// </summary>
        public IList<string> Pega(string carpetaDestino)
        {
            var pegados = new List<string>();
            foreach (string origen in portapapeles.ToList())
            {
                bool esCarpeta = Directory.Exists(origen);
                if (!esCarpeta && !File.Exists(origen))
                    continue;
                if (esCarpeta && (carpetaDestino + Path.DirectorySeparatorChar).StartsWith(origen + Path.DirectorySeparatorChar))
                    throw new IOException("No se puede pegar una carpeta dentro de sí misma.");
                string destino = Path.Combine(carpetaDestino, Path.GetFileName(origen));
                if (cortado && string.Equals(destino, origen))
                    continue;
                if (Directory.Exists(destino) || File.Exists(destino))
                    destino = NombreLibre(carpetaDestino, "Copia de " + Path.GetFileNameWithoutExtension(origen), esCarpeta ? string.Empty : Path.GetExtension(origen));
                if (cortado)
                {
                    if (esCarpeta) Directory.Move(origen, destino);
                    else File.Move(origen, destino);
                }
                else if (esCarpeta)
                    CopiaCarpeta(origen, destino);
                else
                    File.Copy(origen, destino);
                pegados.Add(destino);
            }
            if (cortado)
                portapapeles.Clear();
            return pegados;
        }

        private void Guarda(IEnumerable<string> rutas, bool cortar)
        {
            portapapeles.Clear();
            portapapeles.AddRange(rutas.Where(r => Directory.Exists(r) || File.Exists(r)));
            cortado = cortar;
        }

        private static void CopiaCarpeta(string origen, string destino)
        {
            Directory.CreateDirectory(destino);
            foreach (string archivo in Directory.GetFiles(origen))
                File.Copy(archivo, Path.Combine(destino, Path.GetFileName(archivo)));
            foreach (string carpeta in Directory.GetDirectories(origen))
                CopiaCarpeta(carpeta, Path.Combine(destino, Path.GetFileName(carpeta)));
        }

        private static string NombreLibre(string carpeta, string nombre, string extension)
        {
            string ruta = Path.Combine(carpeta, nombre + extension);
            for (int n = 2; Directory.Exists(ruta) || File.Exists(ruta); n++)
                ruta = Path.Combine(carpeta, nombre + " (" + n + ")" + extension);
            return ruta;
        }
    }
}
