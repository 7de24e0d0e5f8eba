using System.Drawing;
using JalreRex.Commons.Data.Programacion;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
    /// <summary>The options of the reports with a Gantt: the periods and their headers, and the bars.</summary>
    public class OpcionesReporteTipoGantt
    {
        public OpcionesReporteTipoGantt(Periodicidad periodicidad, FormatoEncabezados formatoEncabezados, Color colorBarra, float radioBarra)
        {
            Periodicidad = periodicidad;
            FormatoEncabezados = formatoEncabezados;
            FondoBarra = colorBarra;
            RadioBarra = radioBarra;
            AnchoPeriodo = 100;
        }

        /// <summary>The length of the periods the report's columns are.</summary>
        public Periodicidad Periodicidad { get; set; }

        public FormatoEncabezados FormatoEncabezados { get; set; }

        /// <summary>The colour the bars are filled with.</summary>
        public Color FondoBarra { get; set; }

        /// <summary>The rounding of the bars' corners.</summary>
        public float RadioBarra { get; set; }

        /// <summary>The width of a period's column, in hundredths of an inch.</summary>
        public int AnchoPeriodo { get; set; }

        /// <summary>Guide lines are printed between the periods.</summary>
        public bool ImprimirGuia { get; set; }
    }
}
