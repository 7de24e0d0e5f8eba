using System.Collections.Generic;
using System.Linq;
using DevExpress.XtraPrinting;
using DevExpress.XtraReports.UI;
using JalreRex.Presentation;
using NHibernate;
using Opus.BusinessDomain.Datos;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.AdministradorReportes.Datos;

namespace Opus.Planet.AdministradorReportes.Reportes
{
    /// <summary>The data of the hourly cost analysis: the project, its equipment priced by hourly cost and their other consumptions.</summary>
    public class DatosReporteAnalisisCostosHorarios : DatosReporteModulo1
    {
        public IList<CostoHorario> Equipo { get; set; } = new List<CostoHorario>();

        /// <summary>The consumptions of the equipment besides fuel, lubricant, tyres, special parts and other energy.</summary>
        public IList<Recurso> OtrosConsumos { get; set; } = new List<Recurso>();
    }

    /// <summary>
    /// Base of the hourly cost analysis of the project's equipment (DataMember "Equipo"): for each piece of equipment
    /// its fixed charges, consumptions, operation and other costs, and its hourly cost — each table (DetalleCargosFijos,
    /// DetalleConsumos, OtrosConsumos, Operacion, OtrosCostos, PieDeDetalle) with the amount and its standby and idle
    /// portions, and its national and foreign portions.
    /// </summary>
    public class ReporteAnalisisCostosHorarios : ReporteModulo1Base
    {
        private const float Ancho = 650;
        private static readonly string[] Columnas = { "Concepto", "Total", "PorcentajeEnEspera", "TotalPorcentajeEnEspera", "PorcentajeInactivo", "TotalPorcentajeInactivo", "PorcionMN", "PorcionME" };
        private static readonly float[] Anchos = { 200, 80, 60, 70, 60, 70, 55, 55 };

        protected RecalculoInfo recInfo;
        protected XRTable xrTableValoresDinamicos;
        protected XRTableCell cellTitUnidad;
        protected XRTableCell cellTitFecha;
        protected XRTableRow rowAlmacenamiento;
        protected XRTableRow rowOtrosCargos;
        protected XRTableRow xrTableRowCombustible;
        protected XRTableRow xrTableRowLubricanteCapacidad;
        protected XRTableRow xrTableRowLlantas;
        protected XRTableRow xrTableRowPiezasEspeciales;
        protected XRTableRow xrTableRowOtrasFuentes;
        protected XRTableRow xrTableRowTotalDeConsumos;
        protected XRTableRow xrTableRowSumaSR;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoTitNinguno;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoNinguno;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoTitNeumatico;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoNeumatico;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoTitElectrico;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoElectrico;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoTitGasolina;
        protected XRTableCell xrTableCellCoeficienteAlmacenamientoGasolina;

        public ReporteAnalisisCostosHorarios()
        {
            DataMember = "Equipo";
            Diseno.Encabezado(this, EncabezadoDeReporte, Ancho);
            var titulos = Diseno.Renglon(Diseno.Tabla(EncabezadoDePagina, "tbTitulos", Ancho), "tbRowTitulos", 18);
            var textos = new[] { "Concepto", "Importe", "% espera", "En espera", "% inactivo", "Inactivo", "MN", "ME" };
            for (int i = 0; i < Columnas.Length; i++)
                Diseno.Celda(titulos, Columnas[i], Anchos[i], textos[i], alineacion: i == 0 ? TextAlignment.TopLeft : TextAlignment.TopRight, font: Diseno.Negrita).Borders = BorderSide.Bottom;
            titulos.Table.AdjustSize();

            float arriba = 0;
            var equipo = Diseno.Tabla(Detalle, "tbEquipo", Ancho);
            var renglon = Diseno.Renglon(equipo, null, 18);
            Diseno.Celda(renglon, "cellClave", 100, member: "Equipo.Clave", font: Diseno.Negrita);
            Diseno.Celda(renglon, "cellDescripcion", 550, member: "Equipo.Descripcion", font: Diseno.Negrita);
            arriba = Termina(equipo, arriba);

            xrTableValoresDinamicos = Diseno.Tabla(Detalle, "xrTableValoresDinamicos", Ancho);
            renglon = Diseno.Renglon(xrTableValoresDinamicos);
            cellTitUnidad = Diseno.Celda(renglon, "cellTitUnidad", 100, "Unidad:");
            Diseno.Celda(renglon, "cellUnidad", 550, member: "Equipo.UnidadDeMedida");
            renglon = Diseno.Renglon(xrTableValoresDinamicos);
            cellTitFecha = Diseno.Celda(renglon, "cellTitFecha", 100, "Fecha:");
            Diseno.Celda(renglon, "cellFecha", 550, member: "Equipo.UltimaActualizacion", formato: "{0:d}");
            arriba = Termina(xrTableValoresDinamicos, arriba);

            var cargos = Tabla("DetalleCargosFijos");
            rowAlmacenamiento = Renglon(cargos, "Almacenamiento", "Equipo.Almacenamiento");
            var coeficientes = Diseno.Renglon(cargos, "rowCoeficientesAlmacenamiento");
            xrTableCellCoeficienteAlmacenamientoTitNinguno = Diseno.Celda(coeficientes, "xrTableCellCoeficienteAlmacenamientoTitNinguno", 110, "Ka sin motor:");
            xrTableCellCoeficienteAlmacenamientoNinguno = Coeficiente(coeficientes, "xrTableCellCoeficienteAlmacenamientoNinguno");
            xrTableCellCoeficienteAlmacenamientoTitNeumatico = Diseno.Celda(coeficientes, "xrTableCellCoeficienteAlmacenamientoTitNeumatico", 110, "Ka neumático:");
            xrTableCellCoeficienteAlmacenamientoNeumatico = Coeficiente(coeficientes, "xrTableCellCoeficienteAlmacenamientoNeumatico");
            xrTableCellCoeficienteAlmacenamientoTitElectrico = Diseno.Celda(coeficientes, "xrTableCellCoeficienteAlmacenamientoTitElectrico", 110, "Ka eléctrico:");
            xrTableCellCoeficienteAlmacenamientoElectrico = Coeficiente(coeficientes, "xrTableCellCoeficienteAlmacenamientoElectrico");
            xrTableCellCoeficienteAlmacenamientoTitGasolina = Diseno.Celda(coeficientes, "xrTableCellCoeficienteAlmacenamientoTitGasolina", 110, "Ka gasolina:");
            xrTableCellCoeficienteAlmacenamientoGasolina = Coeficiente(coeficientes, "xrTableCellCoeficienteAlmacenamientoGasolina");
            rowOtrosCargos = Renglon(cargos, "Otros cargos fijos", "Equipo.OtrosCargosFijos");
            Renglon(cargos, "Total de cargos fijos", "Equipo.TotalDeCargoFijo", "Equipo.TotalDeCargoFijoEnEspera", "Equipo.TotalDeCargoFijoInactivo").Font = Diseno.Negrita;
            arriba = Termina(cargos, arriba);

            var consumos = Tabla("DetalleConsumos");
            xrTableRowCombustible = Renglon(consumos, "Combustible (consumo por hora)", "Equipo.ConsumoDeCombustible");
            xrTableRowLubricanteCapacidad = Renglon(consumos, "Lubricante (consumo por hora)", "Equipo.ConsumoDeLubricante");
            xrTableRowLlantas = Renglon(consumos, "Llantas (consumo por hora)", "Equipo.ConsumoDeLLantas");
            xrTableRowPiezasEspeciales = Renglon(consumos, "Piezas especiales (vida económica)", "Equipo.VidaEconomicaDePiezasEspeciales");
            xrTableRowOtrasFuentes = Renglon(consumos, "Otras fuentes de energía (consumo por hora)", "Equipo.ConsumoDeOtrasFuentesDeEnergia");
            xrTableRowTotalDeConsumos = Renglon(consumos, "Sin otros consumos", null);
            arriba = Termina(consumos, arriba);

            var otrosConsumos = Tabla("OtrosConsumos");
            Renglon(otrosConsumos, "Otros consumos", null);
            arriba = Termina(otrosConsumos, arriba);

            var operacion = Tabla("Operacion");
            Renglon(operacion, "Operación", "Equipo.TotalDeOperacion").Font = Diseno.Negrita;
            arriba = Termina(operacion, arriba);

            var otrosCostos = Tabla("OtrosCostos");
            Renglon(otrosCostos, "Costo en espera", null, "Equipo.CostoEnEspera");
            Renglon(otrosCostos, "Costo inactivo", null, null, "Equipo.CostoInactivo");
            arriba = Termina(otrosCostos, arriba);

            var pie = Tabla("PieDeDetalle");
            var costo = Renglon(pie, "Costo horario", "Equipo.CostoUnitario", "Equipo.CostoEnEspera", "Equipo.CostoInactivo");
            costo.Font = Diseno.Negrita;
            costo.Cells.First(c => c.Name == "PorcionMN").DataBindings.Add(new XRBinding("Text", null, "Equipo.CostoUnitarioMn", "{0:n2}"));
            costo.Cells.First(c => c.Name == "PorcionME").DataBindings.Add(new XRBinding("Text", null, "Equipo.CostoUnitarioMe", "{0:n2}"));
            xrTableRowSumaSR = Renglon(pie, "Horas por turno", "Equipo.HorasPorTurno");
            Termina(pie, arriba);

            Detalle.BeforePrint += (s, e) =>
            {
                var equipoActual = GetCurrentRow() as CostoHorario;
                if (equipoActual != null)
                    ProcesaSubBandas(equipoActual);
            };
        }

        /// <summary>The currencies the amounts are shown in.</summary>
        public FormatoDatos Formato { get; set; }

        /// <summary>The standby and idle portions are printed.</summary>
        public bool IncluirPorcentajeEnEspera { get; set; } = true;
        public bool IncluirPorcentajeInactivo { get; set; } = true;

        /// <summary>The rows of the consumptions with their key and description are printed.</summary>
        public bool MostrarClaveDescripcionConsumos { get; set; } = true;

        /// <summary>The view the report was asked from (its unit and date columns name the report's captions).</summary>
        public ControlPresentation Presentacion { get; set; } = new ControlPresentation();

        public DatosReporteAnalisisCostosHorarios DatosReporteAnalisisCostosHorarios
        {
            get { return (DatosReporteAnalisisCostosHorarios)DatosReporte; }
        }

        protected override DatosReporteModulo1 CreaDatosReporte()
        {
            return new DatosReporteAnalisisCostosHorarios();
        }

        /// <summary>Shows or hides the rows that apply to the equipment being printed.</summary>
        protected virtual void ProcesaSubBandas(CostoHorario ch)
        {
        }

        /// <summary>Reads the project's equipment priced by hourly cost, by key.</summary>
        public override bool PreparaReporte()
        {
            base.PreparaReporte();
            using (ISession sesion = ProjectContext.WorkSpaceDataSession.OpenSession())
                DatosReporteAnalisisCostosHorarios.Equipo = sesion.CreateCriteria<CostoHorario>().List<CostoHorario>().OrderBy(c => c.Clave).ToList();
            return true;
        }

        private XRTable Tabla(string nombre)
        {
            return Diseno.Tabla(Detalle, nombre, Ancho);
        }

        /// <summary>A row: the concept, the amount, its standby and idle portions, and (blank) its currency portions.</summary>
        private static XRTableRow Renglon(XRTable tabla, string concepto, string total, string enEspera = null, string inactivo = null)
        {
            var renglon = Diseno.Renglon(tabla);
            var miembros = new[] { null, total, null, enEspera, null, inactivo, null, null };
            for (int i = 0; i < Columnas.Length; i++)
                Diseno.Celda(renglon, Columnas[i], Anchos[i], i == 0 ? concepto : null, miembros[i], miembros[i] == null ? null : "{0:n2}",
                    i == 0 ? TextAlignment.TopLeft : TextAlignment.TopRight);
            return renglon;
        }

        private static XRTableCell Coeficiente(XRTableRow renglon, string nombre)
        {
            return Diseno.Celda(renglon, nombre, 52.5f, member: "Equipo.CoeficienteDeAlmacenamiento", formato: "{0:n4}", alineacion: TextAlignment.TopRight);
        }

        private static float Termina(XRTable tabla, float arriba)
        {
            tabla.TopF = arriba;
            tabla.AdjustSize();
            return arriba + tabla.HeightF + 4;
        }
    }
}
