using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.XtraReports.Extensions;
using DevExpress.XtraReports.UI;
using DevExpress.XtraReports.UserDesigner;
using JalreRex.Commons.Services.Reporting.Custom;
using JalreRex.Commons.Services.Reporting.IU;

namespace JalreRex.Commons.Services.Reporting
{
    /// <summary>What is done with a report run from the explorer.</summary>
    public enum AccionReporte
    {
        VistaPrevia,
        Imprimir,
        ExportarExcel,
        ExportarPdf,
        Parametros
    }

    /// <summary>
    /// Runs the user's report layouts. A layout file holds the report's class, its title and the values of its
    /// parameters:
    /// <code>&lt;Reporte Clase="Namespace.Class, Assembly" Titulo="…"&gt;&lt;Parametro Nombre="…" Valor="…" [Tipo="…"]/&gt;&lt;/Reporte&gt;</code>
    /// The module that runs them sets the report up on the project (PreparaReporte).
    /// </summary>
    public abstract class ServicioReportesUsuario
    {
        /// <summary>The report a layout file describes, with its title and parameter values.</summary>
        public XtraReport CargaReporte(string archivo)
        {
            var raiz = XElement.Load(archivo);
            string clase = (string)raiz.Attribute("Clase");
            var tipo = Type.GetType(clase, false) ?? AppDomain.CurrentDomain.GetAssemblies()
                .Select(a => a.GetType(clase.Split(',')[0].Trim(), false)).FirstOrDefault(t => t != null);
            if (tipo == null || !typeof(XtraReport).IsAssignableFrom(tipo))
                throw new InvalidDataException("El reporte " + Path.GetFileName(archivo) + " es de una clase que no existe: " + clase);
            var reporte = (XtraReport)Activator.CreateInstance(tipo);
            reporte.DisplayName = (string)raiz.Attribute("Titulo") ?? Path.GetFileNameWithoutExtension(archivo);
            foreach (var elemento in raiz.Elements("Parametro"))
            {
                var parametro = reporte.Parameters[(string)elemento.Attribute("Nombre")];
                if (parametro != null)
                    parametro.Value = Convierte((string)elemento.Attribute("Valor"), (string)elemento.Attribute("Tipo"), parametro, reporte);
            }
            return reporte;
        }

        /// <summary>
        /// Loads the layout, sets it up on the project and does the action: shows the preview, prints (asking for
        /// the printer), exports to <paramref name="destino"/> (Excel or PDF), or first asks for the parameters and
        /// then shows the preview. Null when the user cancelled.
        /// </summary>
        public XtraReport Ejecuta(string archivo, AccionReporte accion, string destino = null)
        {
            var reporte = CargaReporte(archivo);
            if (accion == AccionReporte.Parametros && !PideParametros(reporte))
                return null;
            if (!PreparaReporte(reporte))
                return null;
            switch (accion)
            {
                case AccionReporte.Imprimir:
                    Imprime(reporte);
                    break;
                case AccionReporte.ExportarExcel:
                    reporte.ExportToXlsx(destino);
                    break;
                case AccionReporte.ExportarPdf:
                    reporte.ExportToPdf(destino);
                    break;
                default:
                    reporte.ShowPreview();
                    break;
            }
            return reporte;
        }

        /// <summary>
        /// Opens the layout for design with the given parameters (the connection the designer's data sources use):
        /// the report gets them and is opened in the report designer.
        /// </summary>
        public XtraReport Disena(string archivo, Dictionary<string, object> parametros)
        {
            var reporte = CargaReporte(archivo);
            foreach (var parametro in parametros ?? new Dictionary<string, object>())
            {
                var existente = reporte.Parameters[parametro.Key];
                if (existente == null)
                    reporte.Parameters.Add(existente = new DevExpress.XtraReports.Parameters.Parameter { Name = parametro.Key });
                existente.Value = parametro.Value;
                existente.Type = parametro.Value?.GetType() ?? typeof(string);
            }
            if (!PreparaReporte(reporte))
                return null;
            var disenador = new XRDesignFormEx();
            disenador.OpenReport(reporte);
            disenador.Show();
            return reporte;
        }


        /// <summary>Sets the report up on the project the module works on; false to cancel.</summary>
        protected abstract bool PreparaReporte(XtraReport reporte);

        /// <summary>Asks for the values of the report's visible parameters; false when the user cancels.</summary>
        protected virtual bool PideParametros(XtraReport reporte)
        {
            using (var dialogo = new OpcionesImpresionDialog("Parámetros de " + reporte.DisplayName))
            {
                foreach (var parametro in reporte.Parameters.Where(p => p.Visible))
                    dialogo.AgregaOpcion(parametro.Name, string.IsNullOrEmpty(parametro.Description) ? parametro.Name : parametro.Description,
                        parametro.Value ?? "");
                if (dialogo.ShowDialog() != DialogResult.OK)
                    return false;
                foreach (var parametro in reporte.Parameters.Where(p => p.Visible))
                    parametro.Value = ((OpcionImpresion)dialogo.ObtenerRowPorId(parametro.Name)).Valor;
                return true;
            }
        }

        /// <summary>Prints the report on the printer the user picks.</summary>
        protected virtual void Imprime(XtraReport reporte)
        {
            reporte.PrintDialog();
        }

        /// <summary>A parameter's value as the layout writes it: its own type's text, or what a designer extension reads.</summary>
        private static object Convierte(string valor, string nombreTipo, DevExpress.XtraReports.Parameters.Parameter parametro, XtraReport reporte)
        {
            if (!string.IsNullOrEmpty(nombreTipo))
            {
                foreach (var extension in Extensiones())
                {
                    var leido = extension.Deserialize(valor, nombreTipo, reporte);
                    if (leido != null)
                        return leido;
                }
            }
            var tipo = parametro.Value?.GetType() ?? parametro.Type ?? typeof(string);
            if (tipo.IsEnum)
                return Enum.Parse(tipo, valor);
            return TypeDescriptor.GetConverter(tipo).ConvertFromInvariantString(valor);
        }

        private static readonly Dictionary<string, ReportDesignExtension> extensiones = new Dictionary<string, ReportDesignExtension>();

        /// <summary>The report designer extensions of the loaded assemblies (classes marked KnownExtensionToReportCfg), by name.</summary>
        private static IEnumerable<ReportDesignExtension> Extensiones()
        {
            foreach (var assembly in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type[] tipos;
                try { tipos = assembly.GetTypes(); }
                catch (System.Reflection.ReflectionTypeLoadException e) { tipos = e.Types.Where(t => t != null).ToArray(); }
                foreach (var tipo in tipos)
                {
                    var atributo = (KnownExtensionToReportCfgAttribute)Attribute.GetCustomAttribute(tipo, typeof(KnownExtensionToReportCfgAttribute));
                    if (atributo == null || !typeof(ReportDesignExtension).IsAssignableFrom(tipo) || tipo.IsAbstract)
                        continue;
                    ReportDesignExtension extension;
                    lock (extensiones)
                        if (!extensiones.TryGetValue(atributo.Nombre, out extension))
                            extensiones[atributo.Nombre] = extension = (ReportDesignExtension)Activator.CreateInstance(tipo);
                    yield return extension;
                }
            }
        }
    }
}
