/*
 * Abstract base holding the print settings that card-style reports share. These cover tax
 * printing, the amount in words, yield columns, breakdown flags for each resource type, overcharge
 * display flags and nullable presentation choices. Subclasses such as the explosion options fill
 * them in from a dialog. All of them are plain auto-properties, so unset flags are false and unset
 * presentations are null.
 */
using JalreRex.Commons.Services.Reporting;
using JalreRex.Commons.Services.Reporting.IU;
using Opus.Planet.AdministradorReportes.Reportes;

namespace Opus.Planet.AdministradorReportes.Opciones
{
	public abstract class OpcionesReporteTipoFicha
	{
		#region Propiedades
		public bool ImprimirImpuesto { get; set; }
		public TipoImpuesto ImpuestoTipo { get; set; }
		public bool ImporteConLetra { get; set; }
		public bool ImprimirRendimientosManoDeObra { get; set; }
		public bool ImprimirRendimientosDeEquipo { get; set; }
		public bool ImprimirColumnasEspeciales { get; set; }
		public bool DesglosarMateriales { get; set; }
		public bool DesglosarManoDeObra { get; set; }
		public bool DesglosarHerramienta { get; set; }
		public bool DesglosarEquipo { get; set; }
		public bool DesglosarAuxiliares { get; set; }
		public bool DesglosarMatrices { get; set; }
		public bool DesglosarFletes { get; set; }
		public bool DesglosarTrabajos { get; set; }
		/// <summary>
		/// True when at least one of the eight breakdown flags is set, so a report can test a
		/// single value. For example, setting only DesglosarFletes gives true, and leaving all
		/// eight false gives false.
		/// </summary>
		public bool Desglosar
		{
		    get 
			{
                if (DesglosarMateriales ||
                    DesglosarManoDeObra ||
                    DesglosarHerramienta ||
                    DesglosarEquipo ||
                    DesglosarAuxiliares ||
                    DesglosarMatrices ||
                    DesglosarFletes ||
                    DesglosarTrabajos)
		            return true;
		        return false;
		    }
		}
        public bool MostrarNombreSobrecostos { get; set; }
        public bool MostrarDescripcionSobrecostos { get; set; }
        public bool MostrarFormulaSobrecostos { get; set; }
        public bool MostrarEvaluacionFormulaSobrecostos { get; set; }
        public bool MostrarPorcentajesSobrecostos { get; set; }
        /// <summary>
        /// These are nullable, so an unset presentation can be told apart from any chosen integer
        /// value.
        /// </summary>
        public int? PresentationTodos { get; set; }
        public int? PresentationMO { get; set; }
        public int? PresentationEQ { get; set; }
        public bool ImprimirConCantidadExtra { get; set; }
		#endregion
	}
}
