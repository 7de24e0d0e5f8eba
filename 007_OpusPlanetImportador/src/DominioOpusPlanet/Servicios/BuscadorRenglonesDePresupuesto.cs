/*
 * Rebuilds the budget hierarchy of an imported project inside the programme-of-works service held
 * by the import context. BuscarRenglones takes the tabla 1 rows whose jerarquia is 0 and walks
 * each subtree depth first through ProcesarRenglonDePresupuesto. A row with a match in tabla 3
 * becomes a unit-price concept: it is inserted into the programme and then gets its activity dates
 * from tabla A. Any other row becomes an agrupador, which serves as parent for the rows below it.
 * Progress goes to a spinner and to an information block whose id is returned, while the tables,
 * the programme service, the row in process and the EnsambladorDePropiedades, whose current row
 * each step replaces, are shared through singletons.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Jalrerex.Common.Log;
using Jalrerex.Commons.Services.ProcessInformation;
using Opus.BusinessComponents.Services.ProgramaDeObra;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Recursos;
using Opus.Extensions;
using Opus.Gantt;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;

namespace Opus.Planet.Importador.DominioOpusPlanet.Servicios
{
    public class BuscadorRenglonesDePresupuesto
    {
        readonly ContextoDeImportacion contextoDeImportacion;
        readonly ServiciosDeImportacion serviciosDeImportacion;
        ProcessInformationService processInfoService;
        /// <summary>
        /// Id of the information block opened in BuscarRenglones; it is read back from the service
        /// once the search ends and returned to the caller.
        /// </summary>
        Guid IdBlockInformacion = new Guid();

        /// <summary>
        /// Snapshots of the context tables, refreshed at the start of each BuscarRenglones call:
        /// tabla 1 holds the hierarchy through identificador and jerarquia, tabla A the activity
        /// dates, and tabla 3 the concordance looked up by suministro2.
        /// </summary>
        List<DataRow> listaTabla1;
        List<DataRow> listaTablaA;
        List<DataRow> listaTabla3;

        string mensajeError;
        /// <summary>
        /// Created lazily by the first ObtenerFechas call and then reused for every concept of the
        /// search, so its date-import report covers the whole run; it stays null when no concept
        /// reached ObtenerFechas.
        /// </summary>
        OPUSGantt gantt;
        /// <summary>
        /// Becomes true once any activity period is accepted by the Gantt and sent to the
        /// programme.
        /// </summary>
        bool asignarFechas = false;

        /// <summary>
        /// Reloaded from the context each time a unit-price row is built, so it holds the resources
        /// converted up to that moment.
        /// </summary>
        IList<Recurso> recursosConvertidos;

        public BuscadorRenglonesDePresupuesto(ProcessInformationService informationService)
        {
            this.processInfoService = informationService;
            // Context and services are singletons, so this instance works on the same tables and
            // the same property assembler as the rest of the import.
            contextoDeImportacion = ContextoDeImportacion.ObtenerInstancia();

            //Obtenemos los servicios
            serviciosDeImportacion = ServiciosDeImportacion.ObtenerServicios();
        }

        /// <summary>
        /// Busca los renglones en DataTables y los convierte en objetos de Dominio Opus
        /// Devuelve un GUID del Bloque de información creada en Block
        /// </summary>
        /// <param name="asignarFechasARenglones"></param>
        /// <returns></returns>
        public Guid BuscarRenglones(bool asignarFechasARenglones)
        {
            // Actualiza datos de tabla 1 y A en contexto
            listaTabla1 = contextoDeImportacion.ListaTabla1;
            listaTablaA = contextoDeImportacion.ListaTablaA;
            listaTabla3 = contextoDeImportacion.ListaTabla3;

            //1. Obtener renglones de tabla 1 (jerarquía general)
            List<DataRow> renglonesEnJerarquiaGeneral = listaTabla1.FindAll(dr => dr["jerarquia"].ValueOrDefault<int>() == 0);

            //Obtenemos el IdProyecto y la IdEstructura desde el contexto
            contextoDeImportacion.ProgramaDeObraService.IdProyecto = contextoDeImportacion.IdProyectoEnBD;
            // Both settings are placed on the programme service before the loop, because the loop
            // inserts concepts into it.
            contextoDeImportacion.ProgramaDeObraService.Estructura.CapturaSecuencial =
                contextoDeImportacion.CapturaSecuencialDeConceptoDeProgramaDeObra;

            //Creamos el spinner
            MensajeDeEspera mensajeEspera = new MensajeDeEspera();
            mensajeEspera.Mensaje = "Buscando renglones de presupuesto...";                 
            this.processInfoService.Spin.SpinStart(mensajeEspera);

            // The block is opened before the loop, so every line logged while rows are processed
            // lands in it, including unscheduled activities and failed insertions.
            this.processInfoService.Information.CrearBloqueInformacion("Información importación de proyecto OPUS Planet");
            this.processInfoService.Information.AdicionarLineaInformacion("Inicio Busqueda de renglones...");
            
            //4. Procesa renglones: Actualiza los renglones obtenidos del programa de obra
            //con la información de la concordancia entre el id de la tabla1 y el identificador de la tablaG
            foreach (DataRow dr in renglonesEnJerarquiaGeneral)
            {
                // A null parent marks each row as top level; the recursion below visits the
                // children.
                this.ProcesarRenglonDePresupuesto(contextoDeImportacion.ProgramaDeObraService, null, dr);
            }
            this.processInfoService.Information.AdicionarLineaInformacion("Fin Búsqueda de renglones...");

            // The id is read after the closing line is added, and the spinner stops only after
            // that.
            this.IdBlockInformacion = this.processInfoService.Information.ObtenerIdBloqueRegistrado();
            this.processInfoService.Spin.SpinStop(1);
                   
            // Appends the Gantt's date-import report to the description of the programme service's
            // operation result.
            if (this.gantt != null)
            {
                contextoDeImportacion.ProgramaDeObraService.ResultadoOperacion.ResultadoInfo.Descripcion += this.gantt.InformacionDeImportacionDeFechas;
            }
            return this.IdBlockInformacion;
        }

        /// <summary>
        /// Registers up to two activities for a concept from its tabla A row. That row is found by
        /// comparing the trimmed identificador of each tabla A row with the tabla 3 identifier,
        /// which is used untrimmed. Each slot n (1 or 2) is used only when actividadn is not empty;
        /// its inicio_n and fin_n form a period that must be valid and accepted by the Gantt. Only
        /// then does OperarActividadEnRenglon receive the concept's clave, the activity name, both
        /// dates, volumen_n as a decimal, the tabla A clave and its unit. Rejected periods and
        /// missing rows are only logged.
        /// </summary>
        private void ObtenerFechas(ProgramaDeObraService programaDeObraService, RenglonDePresupuesto renglonDePresupuesto, string identificadorDeRenglonEnTabla3)
        {
            if(this.gantt == null)
            {
                // The Gantt takes the unit of measure of the first concept processed; later
                // concepts reuse it and only change UnidadDeMedidaG.
                this.gantt = new OPUSGantt(renglonDePresupuesto.UnidadDeMedida, OPUSGantt.TipoRenglon.Concepto);
            }

            if (String.IsNullOrEmpty(identificadorDeRenglonEnTabla3))
            {
                RegistraActividadNoProgramada(renglonDePresupuesto.Clave, "Vacía", "Vacía");
                return;
            }

            DataRow renglonDeTablaA = listaTablaA.Find(dr => dr["identificador"].ValueOrDefault<string>().Trim() == identificadorDeRenglonEnTabla3);
            
            if (renglonDeTablaA == null)
            {
                RegistraActividadNoProgramada(renglonDePresupuesto.Clave, "Concordancia no encontrada", "Concordancia no encontrada");
                return;
            }

            string claveRenglon = renglonDeTablaA["clave"].ValueOrDefault<string>();
            // An empty umed becomes two spaces for the Gantt, while the unit passed to the
            // programme below is the raw text, trimmed.
            this.gantt.UnidadDeMedidaG = renglonDeTablaA["umed"].IsNullOrEmpty() ? "  " : renglonDeTablaA["umed"].ToString();

            if (!renglonDeTablaA["actividad1"].IsNullOrEmpty())
            {
                PeriodoDeOperacion periodo = new PeriodoDeOperacion(renglonDeTablaA["inicio_1"].ToString().Trim(), renglonDeTablaA["fin_1"].ToString().Trim());
      
                // The && means AgregarActividadEnPeriodo runs only for a valid period, so invalid
                // dates never reach the Gantt.
                if(periodo.SonValidas() && this.gantt.AgregarActividadEnPeriodo(periodo))
                {
                    this.asignarFechas = true;
                    // Convert.ToDecimal throws on volume text that is not numeric, and nothing
                    // here catches it, so such a value ends the whole search.
                    programaDeObraService.OperarActividadEnRenglon(renglonDePresupuesto.Clave, renglonDeTablaA["actividad1"].ToString().Trim(), 
                        periodo.PrimeraFecha, periodo.SegundaFecha, Convert.ToDecimal(renglonDeTablaA["volumen_1"].ToString().Trim()), claveRenglon, renglonDeTablaA["umed"].ToString().Trim());
                }
                else
                {
                    // The log line carries the clave from tabla A rather than the concept's clave,
                    // and the dates as stored, untrimmed.
                    RegistraActividadNoProgramada(claveRenglon, renglonDeTablaA["inicio_1"].ToString(), renglonDeTablaA["fin_1"].ToString());
                }
            }

            // Same steps as the first slot, using the _2 columns; the two slots are checked
            // independently, so a concept can get zero, one or two activities.
            if (!renglonDeTablaA["actividad2"].IsNullOrEmpty())
            {
                PeriodoDeOperacion periodo = new PeriodoDeOperacion(renglonDeTablaA["inicio_2"].ToString().Trim(), renglonDeTablaA["fin_2"].ToString().Trim());
               
                if (periodo.SonValidas() && this.gantt.AgregarActividadEnPeriodo(periodo))
                {
                    this.asignarFechas = true;
                    programaDeObraService.OperarActividadEnRenglon(renglonDePresupuesto.Clave, renglonDeTablaA["actividad2"].ToString().Trim(),
                        periodo.PrimeraFecha, periodo.SegundaFecha, Convert.ToDecimal(renglonDeTablaA["volumen_2"].ToString().Trim()), claveRenglon, renglonDeTablaA["umed"].ToString().Trim());
                }
                else
                {
                    RegistraActividadNoProgramada(claveRenglon, renglonDeTablaA["inicio_2"].ToString(), renglonDeTablaA["fin_2"].ToString());
                }
            }

        }

        /// <summary>
        /// Each skipped activity becomes one line of the open information block, for instance
        /// "Clave: X Inicio: Vacía Fin: Vacía" for a concept without a tabla 3 identifier.
        /// </summary>
        private void RegistraActividadNoProgramada(string clave, string inicio, string fin)
        {
            this.processInfoService.Information.AdicionarLineaInformacion($"Clave: {clave} Inicio: {inicio} Fin: {fin}");
        }

        /// <summary>
        /// Handles one tabla 1 row and then its children, depth first; a row's jerarquia is its
        /// parent's identificador. Example: row 5 with jerarquia 0 becomes an agrupador. Its child
        /// 7 (jerarquia 5), whose suministro2 matches a tabla 3 identificador, becomes a concept
        /// under that agrupador. The children of 7 are then processed with the agrupador as parent,
        /// not the concept, because only agrupadores replace renglonPadre.
        /// </summary>
        private void ProcesarRenglonDePresupuesto(ProgramaDeObraService programaDeObraService, RenglonDePresupuesto renglonPadre, DataRow datosDelRenglon)
        {
            var identificadorRenglonPadre = datosDelRenglon["jerarquia"].ValueOrDefault<int>();
            var renglonId = datosDelRenglon["identificador"].ValueOrDefault<int>();

            /*2. Buscar donde está la concordancia en tabla 3
             * y obtener cuál es la clave utilizada en tablaG para almacenar los conceptos
             */
            string identificadorDeRenglonEnTabla3 = String.Empty;
            // Find returns at most one row, so this counter ends as 0 or 1 and is 1 exactly when a
            // concordance was found.
            int numeroDeRenglonesEncontradosEspecificos = 0;

            //3. Determinar si el renglon es un Agrupador
            if (identificadorRenglonPadre != 0)
            {
                // Top-level rows (jerarquia 0) skip the concordance lookup, so they always become
                // agrupadores.
                DataRow renglonConcordancia;
                // The row's suministro2 is its identificador in tabla 3.
                if ((renglonConcordancia = this.listaTabla3.Find(dr => dr["identificador"].ValueOrDefault<string>() == datosDelRenglon["suministro2"].ValueOrDefault<string>())) != null)
                {
                    // This equals the row's own suministro2 value, since the match was made on
                    // that value.
                    identificadorDeRenglonEnTabla3 = renglonConcordancia["identificador"].ValueOrDefault<string>();
                    numeroDeRenglonesEncontradosEspecificos++;
                }
            }

            // With no concordance the row is an agrupador, and the new agrupador replaces
            // renglonPadre for this row's children.
            if (String.IsNullOrEmpty(identificadorDeRenglonEnTabla3))
            {
                renglonPadre = this.CrearAgrupadorDePresupuesto(renglonPadre, renglonId);
            }

            // 4. Si el renglon es concepto de obra: asignar clave e insertarlo en el programa de obra
            if (!String.IsNullOrEmpty(identificadorDeRenglonEnTabla3) && numeroDeRenglonesEncontradosEspecificos == 1)
            {
                // Dates are obtained once the concept is in the programme, so its activities are
                // registered under its clave.
                var concepto = this.CrearConceptoDePresupuesto(programaDeObraService, renglonPadre, datosDelRenglon, identificadorRenglonPadre, renglonId);
                // A null concept gets no dates; a failed insertion still returns the concept, so
                // its dates are still requested.
                if (concepto != null)
                    this.ObtenerFechas(programaDeObraService, concepto, identificadorDeRenglonEnTabla3);
            }
            
            //5. Invocar rutina recursivamente (Obtener renglones hijos y procesarlos)            
            var jerarquiaGeneralHijos = listaTabla1.FindAll(dr => dr["jerarquia"].ValueOrDefault<int>() == renglonId).OrderBy(x => x.Field<int>("identificador"));
            // Children are the tabla 1 rows whose jerarquia equals this row's identificador,
            // visited in ascending identificador order; Field<int> throws if that column holds
            // null or a non-int value.
            foreach (DataRow rh in jerarquiaGeneralHijos)
            {
                this.ProcesarRenglonDePresupuesto(programaDeObraService, renglonPadre, rh);
            }
        }

        /// <summary>
        /// Links the new agrupador to the current parent's clave, when there is a parent, and
        /// returns it so the caller uses it as parent for the subtree.
        /// </summary>
        private RenglonDePresupuesto CrearAgrupadorDePresupuesto(RenglonDePresupuesto renglonPadre, int renglonId)
        {              
            //a) Buscar si la jerarquia de renglón es agrupador o rubro en tablaG
            var renglonAgrupador = this.CrearRenglonAgrupador(renglonId);
        
            if (renglonPadre != null)
                renglonAgrupador.ClaveDelPadre = renglonPadre.Clave;

            renglonPadre = renglonAgrupador;                

            return renglonPadre;
        }

        /// <summary>
        /// Builds, configures and inserts one unit-price row, and the order of the steps matters.
        /// RenglonEnProceso must be set before CrearRenglonPrecioUnitario, which filters tabla 2 by
        /// it. RenglonDeBasePCInicial must be set before ConfigurarRenglon, which looks the row up
        /// by it. ClaveDelPadre, the explosivo and the configured clave must all be in place before
        /// InsertarRenglonLigado.
        /// </summary>
        private RenglonDePresupuesto CrearConceptoDePresupuesto(ProgramaDeObraService programaDeObraService, RenglonDePresupuesto renglonPadre, DataRow datosDelRenglon, int identificadorRenglonPadre, int renglonId)
        {
            // a) Crear un renglon (1 solo renglon)
            this.contextoDeImportacion.RenglonEnProceso = renglonId;
            RenglonDePresupuesto renglonDePresupuesto = this.CrearRenglonPrecioUnitario();

            if (renglonDePresupuesto == null)
            {
                return null;
            }
            renglonDePresupuesto.AtributosImportados.RenglonDeBasePCInicial = renglonId;

            if (renglonPadre == null)
            {
                // Fallback parent key: the parent's numeric identificador as text, so jerarquia 12
                // gives "12".
                renglonDePresupuesto.ClaveDelPadre = identificadorRenglonPadre.ToString();
            }
            else
            {
                renglonDePresupuesto.ClaveDelPadre = renglonPadre.Clave;
            }

            //b) Asignar un explosivo al renglon
            /*Nota: primero asignamos el explosivo porque la inserción del programa de obra utiliza
            * el orden de llegada de las secuencias de prioridad de explosivos
            */
            this.contextoDeImportacion.ContextoDeProyecto.AsignarExplosivo(renglonDePresupuesto);

            ConfigurarRenglon(renglonDePresupuesto);

            // c) Insertar el renglon en el programa de obra
            ClaveResult resultado = programaDeObraService.InsertarRenglonLigado(renglonDePresupuesto.ClaveDelPadre, renglonDePresupuesto);
            // A failed insertion is only logged, and the concept is returned as if it had been
            // inserted.
            if (!resultado.IsValid)
            {
                this.processInfoService.Information.AdicionarLineaInformacion($"Error despues de insertar el renglon Clave {renglonDePresupuesto.Clave} con padre {renglonDePresupuesto.ClaveDelPadre}");
            }
            return renglonDePresupuesto;
        }

        /// <summary>
        /// Builds an agrupador whose clave, description and sequential-capture value are read
        /// through the shared assembler from the first tabla 3 row.
        /// </summary>
        private RenglonDePresupuesto CrearRenglonAgrupador(int identificadorDeRenglon)
        {
            RenglonDePresupuesto renglonDePresupuesto;

            renglonDePresupuesto = new Agrupador();

            //2. Insertar renglon como agrupador en programa de obra
            renglonDePresupuesto.Configurar(ServiciosDeImportacion.ObtenerServicios(), contextoDeImportacion.ParametrosDeImportacion);


            //Asigna clave y Precio Unitario a cada renglon
            var setEnsambladAgrupador = ServiciosDeImportacion.ObtenerServicios().EnsambladorPropiedades;
            // Find with an always-true predicate yields the first row, or null for an empty list;
            // setting it replaces the row that every other user of the shared assembler reads.
            setEnsambladAgrupador.FilaDeDatos = this.listaTabla3.Find(dr=> true);
            
            // "01" is used only if reading the column throws.
            renglonDePresupuesto.Clave = setEnsambladAgrupador.EstablecerValor("clave", "01");
            
            // Nivel is forced to 1 when numero of the first tabla 3 row is not decimal text or is
            // 0: "0" or "abc" give Nivel 1, while "2" leaves Nivel unchanged. Indexing [0] throws
            // on an empty tabla 3.
            bool resultado = Decimal.TryParse(listaTabla3[0]["numero"].ValueOrDefault<string>(), out var tipoAgrupador);
            if (!resultado || tipoAgrupador == 0)
            {
                var agrupador = renglonDePresupuesto as Agrupador;
                agrupador.Nivel = 1;
            }

            renglonDePresupuesto.Descripcion = setEnsambladAgrupador.EstablecerValor("descripcion", String.Empty);
            
            // The sequential-capture value repeats the clave column, with an empty default instead
            // of "01".
            renglonDePresupuesto.CapturaSecuencial.ValorDeLaCaptura = 
                setEnsambladAgrupador.EstablecerValor("clave", String.Empty);
            
            return renglonDePresupuesto;
        }

        /// <summary>
        /// Builds the unit-price row for the tabla 1 row in RenglonEnProceso. It adds one input
        /// line per qualifying tabla 2 row, resolving each through tabla 4 and tabla S to the
        /// converted resource whose ImportId equals the tabla S clave.
        /// </summary>
        private RenglonDePresupuesto CrearRenglonPrecioUnitario()
        {
            RenglonDePresupuesto renglonDePresupuesto = new PrecioUnitario();

            /*
             2. Asignar recursos ligados al precio unitario
            */
            this.recursosConvertidos = contextoDeImportacion.RecursosConvertidos;

            /*
            3. Asignar Renglones
            */
            var renglonesEnTabla2 = this.contextoDeImportacion.ListaTabla2
                .Where(dr => dr["jerarquia"].ValueOrDefault<int>() == this.contextoDeImportacion.RenglonEnProceso)
                .Where(dr => !String.IsNullOrEmpty(dr["suministro"].ValueOrDefault<string>()) && Convert.ToInt32(dr["suministro"]) >= 0)                                                           
                .OrderBy(dr => Convert.ToInt32(dr["suministro"]));
            
            // Only tabla 2 rows of the current row are used, and only when suministro is non-empty
            // and converts to a non-negative integer; they come in ascending numeric order. For
            // suministro values "3", "", "1" and "-2", this leaves "1" then "3". Suministro text
            // that is not numeric makes Convert.ToInt32 throw.
            foreach (DataRow renglonEnTabla2 in renglonesEnTabla2)
            {
                string claveRenglonEnTabla2 = renglonEnTabla2["concepto"].ValueOrDefault<string>();

                // The tabla 2 concepto is matched against identificador in tabla 4, and rows
                // without a tabla 4 match are skipped.
                DataRow filaEnTabla4 = contextoDeImportacion.ListaTabla4.Find(dr => dr["identificador"].ValueOrDefault<string>() == claveRenglonEnTabla2);

                if (filaEnTabla4 == null)
                {
                    continue;
                }

                /*
                 1. Encontrar la fila en la tabla S (Apuntador) para obtener la clave con que está ligado el recurso
                 a la tabla 4
                */
                var apuntadorTablaS = this.contextoDeImportacion.ListaTablaS.Find(rs =>
                rs["identificador"].ValueOrDefault<string>() == filaEnTabla4["identificador"].ValueOrDefault<string>());

                // Tabla S is matched on that same identificador value, so the row is also skipped
                // when tabla S lacks it.
                if (apuntadorTablaS == null)
                {
                    continue;
                }

                //2. Encontrar el recurso asignado en la propiedad "importId"
                string claveRecursoOpus = apuntadorTablaS["clave"].ValueOrDefault<string>();

                Recurso recurso = this.recursosConvertidos.ToList().Find(rc => rc.ImportId == claveRecursoOpus);

                //3. Obtener renglón de tabla 2
                decimal cantidad = renglonEnTabla2["cantidad"].ValueOrDefault<decimal>();

                // The tabla 2 cantidad becomes the quantity of the input line.
                renglonDePresupuesto.AgregarRenglonInsumo(recurso, cantidad);

            }
            return renglonDePresupuesto;
        }

        /// <summary>
        /// Fills a concept's description, its work quantity and, when it is mapped, its Opus clave
        /// from the tabla 1 row found by RenglonDeBasePCInicial; without that row the concept is
        /// left as built.
        /// </summary>
        private void ConfigurarRenglon(RenglonDePresupuesto renglonDePresupuesto)
        {

            var datosTabla = this.contextoDeImportacion.ListaTabla1
                .Find(dr => dr["identificador"].ValueOrDefault<int>() == renglonDePresupuesto.AtributosImportados.RenglonDeBasePCInicial);
            
            if(datosTabla == null)
            {
                return;
            }

            // Keyed by tabla 1 identificador; each value is a clave that MapeoClaves converts into
            // the clave used in the programme.
            IDictionary<int, string> listaRenglonesTabla4 = this.contextoDeImportacion.ListaRenglonesDeTabla2;

            renglonDePresupuesto.Configurar(ServiciosDeImportacion.ObtenerServicios(),this.contextoDeImportacion.ParametrosDeImportacion);

            var setEnsablador = contextoDeImportacion.ServiciosDeImportacion.EnsambladorPropiedades;
            
            // Pointing the assembler at the tabla 1 row makes the descripcion read below come from
            // this row.
            setEnsablador.FilaDeDatos = datosTabla;

            renglonDePresupuesto.Descripcion = setEnsablador.EstablecerValor("descripcion", String.Empty);

            renglonDePresupuesto.CapacidadDeObra = datosTabla["cantidad"].ValueOrDefault<decimal>();

            var key = renglonDePresupuesto.AtributosImportados.RenglonDeBasePCInicial;
            // A key absent from the dictionary leaves both Clave and ClaveDeConceptoDeObra
            // untouched.
            if (key >=0 && listaRenglonesTabla4.ContainsKey(key))
            {
                //Se convierte la clave P a OC
                var claveOPUS = contextoDeImportacion.MapeoClaves[listaRenglonesTabla4[key]];
                renglonDePresupuesto.Clave = claveOPUS;
                //Establecemos la clave para el agrupador de Hojas de obra
                contextoDeImportacion.ClaveDeConceptoDeObra = claveOPUS;
                var identificadorDeRenglonEnTabla3 = datosTabla["suministro2"].ValueOrDefault<string>();
                if (identificadorDeRenglonEnTabla3 != null)
                {
                    // ClaveDeConceptoDeObra was set to claveOPUS just above, so both arguments
                    // carry the same clave.
                    this.contextoDeImportacion.ProgramaDeObraService.AsignarClaveDeConceptoDeObraEnHojaDeObra(claveOPUS, this.contextoDeImportacion.ClaveDeConceptoDeObra);
                }
            }
        }       
    }
}
