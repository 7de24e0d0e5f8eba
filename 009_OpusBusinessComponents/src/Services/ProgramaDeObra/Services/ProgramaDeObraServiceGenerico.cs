using System;
using System.Collections.Generic;
using System.Linq;
using Opus.BusinessDomain.Presupuesto;

namespace Opus.BusinessComponents.Services.ProgramaDeObra.Services
{
    /// <summary>
    /// The work programme of a project: its budget rows, each hanging from its parent by key, the activities
    /// scheduled on the rows, and the concept of work each row is grouped under in the work sheet.
    /// </summary>
    public class ProgramaDeObraService<TRenglon, TVinculo, TComponente> where TRenglon : RenglonDePresupuesto
    {
        private readonly List<TRenglon> renglones = new List<TRenglon>();
        private readonly List<ActividadDePrograma> actividades = new List<ActividadDePrograma>();
        private readonly Dictionary<string, string> hojaDeObra = new Dictionary<string, string>();

        /// <summary>The project the programme belongs to.</summary>
        public int IdProyecto { get; set; }

        public EstructuraDePrograma Estructura { get; } = new EstructuraDePrograma();

        public ResultadoOperacion ResultadoOperacion { get; } = new ResultadoOperacion();

        /// <summary>The rows, in the order they were inserted.</summary>
        public IList<TRenglon> Renglones
        {
            get { return renglones.AsReadOnly(); }
        }

        /// <summary>The activities, in the order they were first scheduled.</summary>
        public IList<ActividadDePrograma> Actividades
        {
            get { return actividades.AsReadOnly(); }
        }

        /// <summary>The key of the concept of work each row (by key) is grouped under in the work sheet.</summary>
        public IDictionary<string, string> HojaDeObra
        {
            get { return hojaDeObra; }
        }

        private TRenglon BuscarRenglon(string clave)
        {
            return renglones.FirstOrDefault(r => r.Clave == clave);
        }

        /// <summary>
        /// Inserts the row under the row whose key is <paramref name="clavePadre"/>. A row without a key, or with
        /// the key of a row already in the programme, is not taken.
        /// </summary>
        public ClaveResult InsertarRenglonLigado(string clavePadre, TRenglon renglon)
        {
            if (string.IsNullOrEmpty(renglon.Clave))
            {
                return new ClaveResult(false);
            }

            if (BuscarRenglon(renglon.Clave) != null)
            {
                return new ClaveResult(false);
            }

            renglon.ClaveDelPadre = clavePadre;
            renglones.Add(renglon);
            return new ClaveResult(true);
        }

        /// <summary>
        /// Schedules the activity <paramref name="actividad"/> of the row <paramref name="clave"/> (or reschedules
        /// it, when the row has it already). A row of the programme that takes its dates from its activities spans
        /// them all.
        /// </summary>
        public void OperarActividadEnRenglon(string clave, string actividad, DateTime inicio, DateTime fin, decimal volumen,
            string claveRenglon, string unidadDeMedida)
        {
            var actividadDePrograma = actividades.FirstOrDefault(a => a.Clave == clave && a.Actividad == actividad);
            if (actividadDePrograma == null)
            {
                actividadDePrograma = new ActividadDePrograma { Clave = clave, Actividad = actividad };
                actividades.Add(actividadDePrograma);
            }
            actividadDePrograma.Inicio = inicio;
            actividadDePrograma.Fin = fin;
            actividadDePrograma.Volumen = volumen;
            actividadDePrograma.ClaveRenglon = claveRenglon;
            actividadDePrograma.UnidadDeMedida = unidadDeMedida;

            var renglon = BuscarRenglon(clave);
            if (renglon != null && renglon.AsignarFechas)
            {
                var delRenglon = actividades.Where(a => a.Clave == clave).ToList();
                renglon.FechaInicio = delRenglon.Min(a => a.Inicio);
                renglon.FechaFin = delRenglon.Max(a => a.Fin);
            }
        }

        /// <summary>
        /// Groups the row <paramref name="clave"/> under the concept of work <paramref name="claveDeConceptoDeObra"/>
        /// in the work sheet.
        /// </summary>
        public void AsignarClaveDeConceptoDeObraEnHojaDeObra(string clave, string claveDeConceptoDeObra)
        {
            hojaDeObra[clave] = claveDeConceptoDeObra;
        }
    }

    /// <summary>How the programme's rows are captured.</summary>
    public class EstructuraDePrograma
    {
        /// <summary>The concepts are captured in sequence.</summary>
        public bool CapturaSecuencial { get; set; }
    }

    /// <summary>The outcome of the programme's operations.</summary>
    public class ResultadoOperacion
    {
        public ResultadoInfo ResultadoInfo { get; } = new ResultadoInfo();
    }

    public class ResultadoInfo
    {
        /// <summary>What the operations report to the user.</summary>
        public string Descripcion { get; set; } = string.Empty;
    }

    /// <summary>An activity scheduled on a row of the programme.</summary>
    public class ActividadDePrograma
    {
        /// <summary>The key of the row.</summary>
        public string Clave { get; set; }

        public string Actividad { get; set; }

        public DateTime Inicio { get; set; }

        public DateTime Fin { get; set; }

        public decimal Volumen { get; set; }

        /// <summary>The key the source gave the activity's row.</summary>
        public string ClaveRenglon { get; set; }

        public string UnidadDeMedida { get; set; }
    }
}
