using System;
using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraReports.UI;

namespace JalreRex.Commons.Services.Reporting.Custom
{
    /// <summary>
    /// Base of the reports: the five standard bands (detail, report and page headers and footers) and the hooks the
    /// report services use to prepare a report before it is printed.
    /// </summary>
    public class ReportEcoBase : XtraReport
    {
        protected DetailBand Detalle;
        protected ReportHeaderBand EncabezadoDeReporte;
        protected PageHeaderBand EncabezadoDePagina;
        protected ReportFooterBand PieDeReporte;
        protected PageFooterBand PieDePagina;

        public ReportEcoBase()
        {
            Detalle = new DetailBand { Name = "Detalle", HeightF = 0 };
            EncabezadoDeReporte = new ReportHeaderBand { Name = "EncabezadoDeReporte", HeightF = 0 };
            EncabezadoDePagina = new PageHeaderBand { Name = "EncabezadoDePagina", HeightF = 0 };
            PieDeReporte = new ReportFooterBand { Name = "PieDeReporte", HeightF = 0 };
            PieDePagina = new PageFooterBand { Name = "PieDePagina", HeightF = 0 };
        }

        /// <summary>The service that puts the view the report was asked from (its columns and formats) into the report.</summary>
        public ServicioTraduccionBaseAReporte ServicioTraduccionBaseAReporte { get; set; }

        /// <summary>Prepares the report's data and layout before it is printed; false when it can't be printed.</summary>
        public virtual bool PreparaReporte()
        {
            return true;
        }

        /// <summary>
        /// Calls the action for each data binding of the control and of every control below it, in layout order. The
        /// bindings are collected first, so the action may add, remove or rebind controls.
        /// </summary>
        public void ProcesaTagsEspeciales(XRControl control, Action<XRControl, XRBinding> accion)
        {
            var enlaces = new List<KeyValuePair<XRControl, XRBinding>>();
            foreach (var c in new[] { control }.Concat(control.AllControls<XRControl>()))
                foreach (var binding in c.DataBindings.ToList())
                    enlaces.Add(new KeyValuePair<XRControl, XRBinding>(c, binding));
            foreach (var enlace in enlaces)
                accion(enlace.Key, enlace.Value);
        }
    }

    /// <summary>Puts a view of the application (what it shows and how) into a report.</summary>
    public class ServicioTraduccionBaseAReporte
    {
        public ServicioTraduccionBaseAReporte(ReportEcoBase reporte)
        {
            Reporte = reporte;
        }

        public ReportEcoBase Reporte { get; }
    }

    /// <summary>The custom functions the report expressions of the layouts may call (amounts in words).</summary>
    public class ReportCustomFunctions
    {
        public ReportCustomFunctions()
        {
        }
    }

    /// <summary>The custom functions of the system reports.</summary>
    public class ReportSystemCustomFunctions
    {
        public ReportSystemCustomFunctions()
        {
        }
    }

    /// <summary>Names a report designer extension, so that the designer and the layouts it saves find it.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public class KnownExtensionToReportCfgAttribute : Attribute
    {
        public KnownExtensionToReportCfgAttribute(string nombre)
        {
            Nombre = nombre;
        }

        public string Nombre { get; }
    }

    /// <summary>Calculated fields that show, in place of a field, the field it is equivalent to.</summary>
    public class ServicioCustomCalculatedFields
    {
        private readonly XtraReport reporte;

        public ServicioCustomCalculatedFields(XtraReport reporte)
        {
            this.reporte = reporte;
        }

        /// <summary>
        /// For each field of the map (a path below <paramref name="dataMember"/>) adds a calculated field with the
        /// value of its equivalent, and binds the controls that showed the field to it.
        /// </summary>
        public void GenerarCalculatedFields(Dictionary<string, string> equivalencias, string dataMember)
        {
            string prefijo = string.IsNullOrEmpty(dataMember) ? string.Empty : dataMember + ".";
            foreach (var equivalencia in equivalencias)
            {
                var campo = new CalculatedField
                {
                    Name = equivalencia.Key.Replace('.', '_'),
                    DataMember = dataMember,
                    Expression = "[" + equivalencia.Value + "]"
                };
                reporte.CalculatedFields.Add(campo);
                foreach (var control in reporte.AllControls<XRControl>())
                    foreach (var binding in control.DataBindings.Where(b => b.DataMember == prefijo + equivalencia.Key).ToList())
                    {
                        control.DataBindings.Remove(binding);
                        control.DataBindings.Add(new XRBinding(binding.PropertyName, binding.DataSource, prefijo + campo.Name, binding.FormatString));
                    }
            }
        }
    }
}
