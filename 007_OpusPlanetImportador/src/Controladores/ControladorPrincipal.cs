/*
 * Imports a project folder into a newly created database. ImportarObra first registers a data
 * session provider under a session id and creates a ContextoDeImportacion with that id. It then
 * reads and validates the source tables, loads every DBF file into the context, and creates the
 * database. After that it builds the project, resources, budget rows and, optionally, the calendar
 * through tracked operations that forward log requests to OnRealizandoOperacion. The
 * contextoDeImportacion field is shared state that the steps fill in one after another (Proyecto,
 * Familias, ListaRecursos, ListaEcuaciones), so later steps depend on earlier ones and the call
 * order in ImportarObra matters. A finally block releases the provider on every exit.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using Jalrerex.Commons.Services;
using JalreRex.Commons.Services.ProcessInformation;
using JalreRex.Dao;
using JalreRex.Windows.ProjectSession;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using NHibernate;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Serializacion;
using Opus.BusinessServices;
using Opus.BusinessServices.Behaviors;
using Opus.Planet.Importador.DominioOpusPlanet.ArchivosDBF;
using Opus.Planet.Importador.DominioOpusPlanet.ArchivosTXT;
using Opus.Planet.Importador.DominioOpusPlanet.Eventos;
using Opus.Planet.Importador.DominioOpusPlanet.Excel;
using Opus.Planet.Importador.DominioOpusPlanet.Factores;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Servicios;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;

namespace Opus.Planet.Importador.Controladores
{
    public class ControladorPrincipal
    {
        /// <summary>
        /// Created anew by each ImportarObra call. Every private import step reads or fills it, so
        /// none of those steps can run before the context is built.
        /// </summary>
        private ContextoDeImportacion contextoDeImportacion;
        /// <summary>
        /// Taken from the read options only after a DBF read completes without cancellation.
        /// </summary>
        private string nombreArchivoOdb;
        private ProcessInformationService processInfoService;

        /// <summary>
        /// InfoConexion is the server-level connection. The database helpers use it directly, and
        /// RegistrarSessionProviderDestino copies it with BaseDeDatos replaced by the work name.
        /// </summary>
        public ControladorPrincipal(InfoConexion infoConexion, ProcessInformationService informationService)
        {
            InfoConexion = infoConexion;
            processInfoService = informationService;
        }

        /// <summary>
        /// Tracked operations raise PeticionDeLogueo, and the handlers attached in this class pass
        /// those arguments on through this event.
        /// </summary>
        public event EventHandler<OperacionArgs> OnRealizandoOperacion;

        internal InfoConexion InfoConexion { get; private set; }

        public string ObtenerDirectorio(string directorioDeObra)
        {
            // The localized default directory name is passed as the second argument to
            // GetValidName; the result is returned unchanged.
            var ubicacionDestinoOdb = Jalrerex.Commons.Services.Utility.IO.FileAndDirectory.GetValidName(directorioDeObra, Language.Importador.EnUSBD_DIR_OBRA_DEFAULT);
            return ubicacionDestinoOdb;
        }

        public bool EsDirectorioValido(string directorioDeObra)
        {
            // A directory counts as valid only when IsPolyOrEqual does not match it against the
            // configured installation directory.
            return (!ComparerExtension.IsPolyOrEqual(directorioDeObra, AppConfigStore.GetString(ConstantesImportador.DIRECTORIO_INSTALACION)));
        }

        public void EliminarBaseDeDatos(string nombreDeObra)
        {
            // Each call builds and connects its own Server on NOMBRE_SERVIDOR. Dropping is done
            // only when the database exists, so a missing database is not treated as an error.
            var servidor = new JalreRex.Windows.ProjectSession.Server(ConstantesImportador.NOMBRE_SERVIDOR);
            servidor.SrvConnect(InfoConexion);
            if (servidor.ExistsDatabase(nombreDeObra))
                servidor.DropDatabase(nombreDeObra);
        }

        public bool ExisteBaseDeDatos(string nombreDeObra)
        {
            // Uses the same connection setup as EliminarBaseDeDatos but only queries existence.
            var servidor = new JalreRex.Windows.ProjectSession.Server(ConstantesImportador.NOMBRE_SERVIDOR);
            servidor.SrvConnect(InfoConexion);
            return servidor.ExistsDatabase(nombreDeObra);
        }

        /// <summary>
        /// Returns Guid.Empty when the source tables cannot be read or the read is cancelled.
        /// Otherwise it returns the Guid built from the foreign budget id bytes that ArchivoOleTxt
        /// extracts for the work name.
        /// </summary>
        public Guid ImportarObra(ParametrosDeImportacion parametrosImportacion)
        {
            var idSesionDestino = new Guid().ToString();
            this.processInfoService.AttachInformer(false);
            try
            {
                // These values go into the process-wide settings object rather than being passed
                // down, so any code that reads Settings.Default afterwards sees them.
                Opus.Planet.Importador.Properties.Settings.Default.ANCHO_TABLAS = parametrosImportacion.AnchoTablas;
                Opus.Planet.Importador.Properties.Settings.Default.FILAS_TABLAS = parametrosImportacion.RenglonesDeCalendario;
                // The normalized directory overwrites the caller's parameter, so every later step
                // and the caller use the adjusted path.
                parametrosImportacion.UbicacionArchivosDbf = this.ObtenerDirectorio(parametrosImportacion.UbicacionArchivosDbf);
                this.RegistrarSessionProviderDestino(idSesionDestino, parametrosImportacion.NombreObra);
                // The context must use the same id string as the provider registered just above,
                // because both are looked up by that id.
                contextoDeImportacion = new ContextoDeImportacion(idSesionDestino);
                // This returns null on cancellation or failed validation, and then no later step
                // runs.
                var obra = this.CrearTablasDeImportacion(parametrosImportacion.UbicacionArchivosDbf);
                if (obra == null)
                    return Guid.Empty;
                // Reading happens before the database is created, so a failure while reading
                // leaves no new database behind.
                this.ObtenerInformacionArchivosDbf(parametrosImportacion.UbicacionArchivosDbf);
                this.CrearBaseDeDatos(parametrosImportacion.NombreObra);
                // This session receives the budget rows and calendars. It is flushed explicitly
                // only on the branch that skips recalculation.
                var sesionImportacion = GlobalArq.SessionFactory.OpenSession();

                // With CrearSoloMetas set, the project, resources, rows and calendar are not
                // generated in this call, and only the cost factors, numerators, OLE extraction
                // and recalculation run.
                if (!parametrosImportacion.CrearSoloMetas)
                {
                    this.CrearProyectoPropuesta(sesionImportacion, parametrosImportacion.NombreObra);
                    this.GenerarRecursos(sesionImportacion, parametrosImportacion);
                    // The Guid returned for the budget is stored as text in the Id of the row
                    // assignment map.
                    contextoDeImportacion.MapaDeAsignacionRenglonPresupuesto.Id = this.GenerarRenglonesDePresupuesto(sesionImportacion, parametrosImportacion.AsignarFechasARenglones).ToString();
                    if (parametrosImportacion.AsignarFechasARenglones)
                        this.GenerarCalendario(sesionImportacion);
                }

                // Each factor defaults to 1 when the context holds no value; otherwise it is
                // rounded to CIFRAS_DECIMALES places. For example, with two places a wage factor
                // of 1.23456 becomes 1.23.
                double factorMOMin = contextoDeImportacion.SueldoMin == null ? 1 : Math.Round(contextoDeImportacion.SueldoMin.Value, ConstantesImportador.CIFRAS_DECIMALES);
                double factorMOEsp = contextoDeImportacion.SueldoEsp == null ? 1 : Math.Round(contextoDeImportacion.SueldoEsp.Value, ConstantesImportador.CIFRAS_DECIMALES); ;
                double factorMOMax = contextoDeImportacion.SueldoMax == null ? 1 : Math.Round(contextoDeImportacion.SueldoMax.Value, ConstantesImportador.CIFRAS_DECIMALES); ;
                double factorMOAyu = contextoDeImportacion.SueldoAyu == null ? 1 : Math.Round(contextoDeImportacion.SueldoAyu.Value, ConstantesImportador.CIFRAS_DECIMALES); ;
                double factorEQ = contextoDeImportacion.FactorEquipo == null ? 1 : Math.Round(contextoDeImportacion.FactorEquipo.Value, ConstantesImportador.CIFRAS_DECIMALES); ;
                // The arguments are positional, in the order min, esp, max, ayu, then equipment,
                // and must keep that order to match the constructor.
                FactoresCosto fc = new FactoresCosto(factorMOMin,
                        factorMOEsp,
                        factorMOMax,
                        factorMOAyu,
                        factorEQ);
                GuiProBusinessServicios.FactoresCostoDirecto.ActualizarFactoresCosto(fc);

                // Consecutive concept numbers are pushed to the resource configurator only for
                // imports that carry PZ numerators.
                if (parametrosImportacion.TieneNumeradoresPz)
                    ConfiguradorDeRecursos.ActualizarNumeradores(contextoDeImportacion.ConsecutivosConceptos);

                var ole = new ArchivoOleTxt(ConstantesImportador.ARCHIVO_OLE_REC);
                byte[] idPresupuestoForaneo;

                // Fills idPresupuestoForaneo, which becomes the return value. The Guid(byte[])
                // constructor throws unless the array holds exactly 16 bytes.
                ole.Extraer(parametrosImportacion.NombreObra, out idPresupuestoForaneo);
                // The OLE files are extracted into the parent of the DBF directory, not into the
                // DBF directory itself.
                this.ExtraerArchivosOle(Jalrerex.Commons.Services.Utility.IO.FileAndDirectory.GetParentDirectory(parametrosImportacion.UbicacionArchivosDbf));

                // A full recalculation runs when only goals are created or when the
                // RecalcularaRenglones setting is true; otherwise only the pending changes of the
                // import session are flushed.
                if (parametrosImportacion.CrearSoloMetas || AppConfigStore.GetBoolean("RecalcularaRenglones"))
                    this.EfectuarRecalculo();
                else
                    sesionImportacion.Flush();
                return new Guid(idPresupuestoForaneo);
            }
            finally
            {
                // Runs on normal return, on the early Guid.Empty return and on exceptions, so the
                // named provider never outlives the import call.
                this.LiberarSessionProviderDestino(idSesionDestino);
            }
        }

        /// <summary>
        /// Resolves the provider registered under the session id and points it at a copy of the
        /// server connection whose BaseDeDatos is the work name. It then sets the bindings and
        /// rebuilds the session factory from the resulting connection string.
        /// </summary>
        private IDataSessionProvider RegistrarSessionProviderDestino(string idSessionDestino, string nombreObra)
        {
            var sessionProvider = GlobalArq.Container.Resolve<IDataSessionProvider>(idSessionDestino);
            var infoConnection = new InfoConexion(InfoConexion) { BaseDeDatos = nombreObra };
            sessionProvider.ConnectionSettings = new ConectionSettings(infoConnection);
            sessionProvider.SetBindings();
            sessionProvider.ResetSessionFactory(sessionProvider.ConnectionSettings.GetConnectionString());
            return sessionProvider;
        }

        /// <summary>
        /// Undoes the registration in reverse order: it disposes the session factory, removes the
        /// bindings, then releases the provider from the container. It must receive the same id
        /// used at registration.
        /// </summary>
        private void LiberarSessionProviderDestino(string idSessionDestino)
        {
            var sessionProvider = GlobalArq.Container.Resolve<IDataSessionProvider>(idSessionDestino);
            sessionProvider.DisposeSessionFactory();
            sessionProvider.UnRegisterBindings();
            GlobalArq.Container.Release(sessionProvider);
        }

        /// <summary>
        /// Anyone can set it, but only this class can read it. It is set to true when a tracked
        /// step reports cancellation.
        /// </summary>
        public bool CanceladoPorUsuario { private get; set; }

        public void ExtraerArchivosOle(string directorioAlmacenamiento)
        {
            // Extraction is rooted at the given directory and uses the fixed argument passed to
            // Extraer.
            var upAso = new Arq.Ole.Convert.OleConverterUP(directorioAlmacenamiento);
            upAso.Extraer("Voluntades.");
        }

        private void CrearBaseDeDatos(string nombreDeLaObra)
        {
            var factoriaCreacionBaseDeDatos = new FactoriaDeBaseDeDatos();
            // The database is created on the server described by InfoConexion under the work name.
            factoriaCreacionBaseDeDatos.Crear(InfoConexion, nombreDeLaObra);
        }

        private void ObtenerInformacionArchivosDbf(string ubicacionArchivosDbf)
        {
            // The configured flag is copied into a static field before the reads, so it applies to
            // these reads and to anything else that reads Importador.IMPORTAR_TODOS_LOS_ARCHIVOS
            // later.
            bool incluirTodos = AppConfigStore.GetBoolean(ConstantesImportador.IMPORTAR_TODOS_LOS_CODIGOS);
            Importador.IMPORTAR_TODOS_LOS_ARCHIVOS = incluirTodos;
            // Each DBF table is read with its own list of expected columns and stored in the
            // matching slot of the context.
            contextoDeImportacion.ArchivosDbf.Ecuacion = CommonDbf.ObtenerInformacion<EcuacionDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_ECUACIONES_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Factores = CommonDbf.ObtenerInformacion<FactorDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_FACTOR_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.LogotipoEmpresa = CommonDbf.ObtenerInformacion<LogotipoEmpresaDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_LOGOTIPO_EMPRESA_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Precio = CommonDbf.ObtenerInformacion<PrecioDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_PRECIO_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Programa = CommonDbf.ObtenerInformacion<ProgramaDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_PROGRAMA_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Proyecto = CommonDbf.ObtenerInformacion<ProyectoDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_PROYECTO_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Psector = CommonDbf.ObtenerInformacion<PsectorDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_PSECTOR_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Sector = CommonDbf.ObtenerInformacion<SectorDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_SECTOR_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Tiempo = CommonDbf.ObtenerInformacion<TiempoDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_TIEMPO_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Subsector = CommonDbf.ObtenerInformacion<SubsectorDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_SUBSECTOR_ESPERADAS);
            contextoDeImportacion.ArchivosDbf.Obra = CommonDbf.ObtenerInformacion<ObraDbf>(ubicacionArchivosDbf, ConstantesImportador.COLUMNAS_OBRA_ESPERADAS);
        }

        private void CrearProyectoPropuesta(ISession sesion, string nombreDeObra)
        {
            var factoriaDeProyecto = new FactoriaDeProyectoPlaneacion();
            // Only the first row of the Programa table is used, so that table must contain at
            // least one row.
            var datosRenglonDeObra = contextoDeImportacion.ArchivosDbf.Programa.ElementoEn(0);
            // The exchange rate comes from the context's tracking pointers, which the later
            // tracked steps also use.
            var instanciaProyectoDeImportacion = factoriaDeProyecto.CrearProyecto(nombreDeObra, datosRenglonDeObra, contextoDeImportacion.TrackingPunteros.TasaCambioDolar);
            contextoDeImportacion.Proyecto = instanciaProyectoDeImportacion;
        }

        /// <summary>
        /// Builds resources in two tracked passes. The first pass creates Recurso objects from the
        /// price information; the second registers them in the catalog once the families exist.
        /// Each pass stops and sets CanceladoPorUsuario when cancelled, leaving ListaRecursos
        /// unset.
        /// </summary>
        private void GenerarRecursos(ISession sesion, ParametrosDeImportacion parametrosImportacion)
        {
            // The currencies and the casing and rod circumference locations are parsed by name
            // from the application settings, so a setting that is not a member name fails here.
            var configuracionRecurso = new BusinessDomain.Propuesta.ConfiguracionRecurso
            {
                MonedaBase = Enum<EnumMonedaValidas>.Parse(Opus.Planet.Importador.Properties.Settings.Default.MONEDA_BASE_RECURSOS),
                MonedaOriginal = Enum<EnumMonedaValidas>.Parse(Opus.Planet.Importador.Properties.Settings.Default.MONEDA_ORIGINAL_RECURSOS),
                RecursoValidService = new BusinessServices.DAO.RecursoValidations(),
                RecursoValidDao = new BusinessServices.DAO.RecursoDAO(),
                CircunferenciaCascoActual = Enum<ECircunferenciaCasco>.Parse(Opus.Planet.Importador.Properties.Settings.Default.UBICACION_ACTUAL_CIRCUNFERENCIA_CASCO),
                CircunferenciaVaraActual = Enum<ECircunferenciaVara>.Parse(Opus.Planet.Importador.Properties.Settings.Default.UBICACION_ACTUAL_CIRCUNFERENCIA_VARA),
                HorasCategoriaMaestro = 8
            };
            var controladorRecursos = new ControladorRecursos();
            var trackingDescripcionOperacion = new TrackingDescripcionOperacion<int>(contextoDeImportacion.TrackingPunteros.TasaCambioDolar, this.processInfoService, false);
            trackingDescripcionOperacion.PeticionDeLogueo += (s, arg) => this.OnRealizandoOperacion(s, arg);
            // resultado holds the created resources, and both the catalog pass and the final save
            // use it.
            var resultado = trackingDescripcionOperacion.TrackearDescripciones(informacionPrecios => controladorRecursos.CrearRecursos(configuracionRecurso, informacionPrecios, parametrosImportacion), ConstantesImportador.COLUMNA_NOMBRE_INFORMACION_PRECIOS, 120, 200);
            if (trackingDescripcionOperacion.Cancelado)
            {
                this.CanceladoPorUsuario = true;
                return;
            }
            trackingDescripcionOperacion.PeticionDeLogueo -= (s, arg) => this.OnRealizandoOperacion(s, arg);
            // The families are built after the first pass and handed to the validation service
            // before the catalog pass runs.
            contextoDeImportacion.Familias = controladorRecursos.CrearFamilias();
            configuracionRecurso.RecursoValidService.Familias = contextoDeImportacion.Familias;
            trackingDescripcionOperacion = new TrackingDescripcionOperacion<int>(contextoDeImportacion.TrackingPunteros.TasaCambioDolar, this.processInfoService, false);
            trackingDescripcionOperacion.PeticionDeLogueo += (s, arg) => this.OnRealizandoOperacion(s, arg);
            trackingDescripcionOperacion.TrackearDescripciones(informacionPrecios => controladorRecursos.AgregarRecursosAlCatalogo(resultado), ConstantesImportador.COLUMNA_NOMBRE_INFORMACION_PRECIOS, 250, 200);
            if (trackingDescripcionOperacion.Cancelado)
            {
                this.CanceladoPorUsuario = true;
                return;
            }
            trackingDescripcionOperacion.PeticionDeLogueo -= (s, arg) => this.OnRealizandoOperacion(s, arg);

            // The context keeps its own copy of the list, which GenerarRenglonesDePresupuesto
            // reads as its resource list. Copying requires resultado to be non-null.
            contextoDeImportacion.ListaRecursos = new List<Recurso>(resultado);
            controladorRecursos.GuardarRecursos(resultado);
        }

        /// <summary>
        /// Generates the budget rows with ListaEcuaciones and ListaRecursos from the context, so
        /// GenerarRecursos must run first. It saves every root node into the given session and
        /// returns the budget Guid derived from the Psector table.
        /// </summary>
        private Guid GenerarRenglonesDePresupuesto(ISession sesion, bool asignarFechasARenglones)
        {
            var configuradorDeRenglones = new ConfiguradorDeRenglones
            {
                OrdenAControlador = contextoDeImportacion.MapaDeAsignacionRenglonPresupuesto,
                DepartamentoPozo = new BusinessServices.DAO.DepartamentoDAO().BuscarPorNombre(Enum<EDepartamentoProyectista>.ToString(EDepartamentoProyectista.POZO)),
                ListaEcuaciones = contextoDeImportacion.ListaEcuaciones,
                ListaRecursos = contextoDeImportacion.ListaRecursos,
                TasaCambioDolar = contextoDeImportacion.TrackingPunteros.TasaCambioDolar
            };
            var controladorRenglones = new ControladorRenglones();
            var archivosDbf = contextoDeImportacion.ArchivosDbf;
            var trackingDescripcionOperacion = new TrackingDescripcionOperacion<int>(contextoDeImportacion.TrackingPunteros.TasaCambioDolar, this.processInfoService, false);
            trackingDescripcionOperacion.PeticionDeLogueo += (s, arg) => this.OnRealizandoOperacion(s, arg);
            // Rows are generated from the DESCRIPC column, using the Proyecto DBF table as the
            // project data.
            trackingDescripcionOperacion.TrackearDescripciones(descripcionPresupuesto => controladorRenglones.GenerarRenglonesProyectoPropuesta(configuradorDeRenglones, descripcionPresupuesto, contextoDeImportacion.ArchivosDbf.Proyecto), "DESCRIPC", 120, 200);
            trackingDescripcionOperacion.PeticionDeLogueo -= (s, arg) => this.OnRealizandoOperacion(s, arg);
            // The equations gathered while generating rows replace the context's list.
            contextoDeImportacion.ListaEcuaciones = controladorRenglones.ListaEcuaciones;
            var configuradorCalendarioDePresupuesto = AppConfigStore.PlanetConfigurations.ConfiguradorCalendarioDePresupuesto;
            // Concatenating with "" turns the configured option into text. Enum.Parse accepts that
            // text either as a member name or as a numeric value.
            configuradorCalendarioDePresupuesto.IniciarPor = (ETipoDeInicioCalendario)Enum.Parse(typeof (ETipoDeInicioCalendario), ""+AppConfigStore.ConfiguracionImportacionPlanet.OpcionCalendarioComenzarPor);
            var asignadorDeFechasRenglones = new AsignadorFechasARenglones(configuradorCalendarioDePresupuesto);
            // Each root node is saved into the session. When dates are requested, dates are also
            // assigned to it starting from the project's initial date.
            foreach (var nodo in controladorRenglones.RaizPresupuesto)
            {
                sesion.Save(nodo);
                if (asignarFechasARenglones)
                    asignadorDeFechasRenglones.Asignar(nodo, Guid.Empty, contextoDeImportacion.Proyecto.FechaInicial);
            }
            // Both numerator generators are deleted through the same session after all root nodes
            // have been saved.
            NumeradoresDAO.BorrarGenerador(sesion, "CATALOGO/RENGLONES");
            NumeradoresDAO.BorrarGenerador(sesion, "CATALOGO/GUID_REC");
            return controladorRenglones.ObtenerGuidDePresupuesto(configuradorDeRenglones, archivosDbf.Psector);
        }

        /// <summary>
        /// Runs two tracked passes. The first generates the calendar from the Proyecto table, the
        /// tracking pointers and the project's first agenda; the second saves the calendars into
        /// the import session. Only the first pass is created with true as the third constructor
        /// argument.
        /// </summary>
        private void GenerarCalendario(ISession sesion)
        {
            var controladorCalendario = new ControladorCalendario();
            // The agenda is reached through the project built in CrearProyectoPropuesta, so that
            // step must already have run.
            var agendaServices = this.contextoDeImportacion.Proyecto.ProyectoPlaneacion.CalendarioDePresupuesto.Recurso.AgendaPrimera;
            var trackingDescripcionOperacion = new TrackingDescripcionOperacion<int>(contextoDeImportacion.TrackingPunteros.TasaCambioDolar, this.processInfoService, true);
            trackingDescripcionOperacion.PeticionDeLogueo += (s, arg) => this.OnRealizandoOperacion(s, arg);
            trackingDescripcionOperacion.TrackearDescripciones(descripcionDelDia => controladorCalendario.GenerarCalendario(this.contextoDeImportacion.ArchivosDbf.Proyecto, this.contextoDeImportacion.TrackingPunteros, agendaServices, this.contextoDeImportacion.Proyecto), "NOMBRE", 500, 200);
            trackingDescripcionOperacion.PeticionDeLogueo -= (s, arg) => this.OnRealizandoOperacion(s, arg);
            var guardadorDeCalendarios = new GuardadorDeCalendarios();
            trackingDescripcionOperacion = new TrackingDescripcionOperacion<int>(contextoDeImportacion.TrackingPunteros.TasaCambioDolar, this.processInfoService, false);
            trackingDescripcionOperacion.PeticionDeLogueo += (s, arg) => this.OnRealizandoOperacion(s, arg);
            trackingDescripcionOperacion.TrackearDescripciones(descripcionDelDia => guardadorDeCalendarios.GuardarCalendarios(sesion), "NOMBRE", 120, 200);
            trackingDescripcionOperacion.PeticionDeLogueo -= (s, arg) => this.OnRealizandoOperacion(s, arg);
        }

        /// <summary>
        /// First tries to read the DBF files in the directory directly. If the expected files are
        /// missing but the OLE REC file exists under the project subfolder, it validates for XCAD,
        /// converts, and then reads the converted DBF files with the other read option. It returns
        /// null on cancellation, and also on any failed validation after showing the error.
        /// </summary>
        private DataSet CrearTablasDeImportacion(string directorioDeObra)
        {
            this.processInfoService.Report.Status.AppendStatusReport("Espere un momento por favor. El proceso está obteniendo la información para crear las tablas de importación.", true);
            var constructorTablasDeImportacion = new ConstructorTablasDevExpress();
            var guidNull = new Guid();
            var nombreArchivoDbf = "OBRA.DBF";
            var validadorOpcionDbf = new ValidadorOpcionesParaLecturaDbf(directorioDeObra, Enum<EFragmentosDeRuta>.ToString(EFragmentosDeRuta.PROYECTOS_SUBDIRECTORIO), Enum<EFragmentosDeRuta>.ToString(EFragmentosDeRuta.BD_ARCHIVOS_DBF) + nombreArchivoDbf, guidNull.ToString());
            // Numerators and PZ consecutives are read before the read itself and handed to the
            // table builder, which also reports progress through processInfoService.
            validadorOpcionDbf.ObtenerNumeradores(ConstantesImportador.COLUMNA_NO_EXISTE);
            var numeradoresPz = new Dictionary<string, string>();
            numeradoresPz = validadorOpcionDbf.ObtenerConsecutivos("PZ");
            constructorTablasDeImportacion.ConfigurarInformeDeAvance(this.processInfoService);
            constructorTablasDeImportacion.NumeradoresPz = numeradoresPz;
            var validadorRutaArchivos = new ValidadorRutaArchivos(ConstantesImportador.VALIDADOR_RUTA_DIRECTORIO_NO_VALIDO, ConstantesImportador.VALIDADOR_RUTA_INEXISTENCIA_DE_ARCHIVO, ConstantesImportador.VALIDADOR_RUTA_DIRECTORIO_NO_VALIDO_PARA_ESCRITURA, ConstantesImportador.VALIDADOR_RUTA_INEXISTENCIA_DEL_DIRECTORIO);
            var resultado = validadorRutaArchivos.ValidarDirectorioParaLectura(directorioDeObra);
            if (resultado.Exitoso)
            {
                resultado = validadorRutaArchivos.ValidarExistenciaDeArchivos(directorioDeObra);
                if (resultado.Exitoso)
                {
                    // true selects the direct read; the converted-data branch below passes false.
                    var opcionesParaLectura = new MyOptionsForDBFRead(directorioDeObra, true);
                    var resultadoLeeTablasDbf = constructorTablasDeImportacion.TrackearCreacion(opciones => ReadDbfFiles.LeeTablasDbf(opciones), opcionesParaLectura);
                    if (constructorTablasDeImportacion.CanceladoPorUsuario)
                    {
                        this.CanceladoPorUsuario = true;
                        return null;
                    }
                    this.nombreArchivoOdb = opcionesParaLectura.NombreArchivoOdb;
                    return resultadoLeeTablasDbf;
                }
                else
                {
                    var conxCad = new ConexionConXCAD20();
                    // The path is built by plain string concatenation, so the directory and route
                    // fragments must carry their own separators.
                    if (File.Exists(directorioDeObra + Enum<EFragmentosDeRuta>.ToString(EFragmentosDeRuta.PROYECTOS_SUBDIRECTORIO) + Enum<EFragmentosDeRuta>.ToString(EFragmentosDeRuta.BD_ARCHIVOS_OLE) + Jalrerex.Commons.Services.Utility.IO.FileAndDirectory.GetName(ConstantesImportador.ARCHIVO_OLE_REC)))
                    {
                        resultado = validadorRutaArchivos.ValidarDirectorioParaLecturaXCAD(directorioDeObra);
                        if (resultado.Exitoso)
                        {
                            resultado = validadorRutaArchivos.ValidarExistenciaDeArchivos(directorioDeObra);
                            if (resultado.Exitoso)
                            {
                                // The conversion runs first and can be cancelled on its own; the
                                // DBF read only happens after it finishes.
                                constructorTablasDeImportacion.TrackearCreacion(conxCad.Converter, directorioDeObra);
                                if (constructorTablasDeImportacion.CanceladoPorUsuario)
                                {
                                    this.CanceladoPorUsuario = true;
                                    return null;
                                }
                                var opcionesParaLectura = new MyOptionsForDBFRead(directorioDeObra, false);
                                var resultadoLeeTablasDbf = constructorTablasDeImportacion.TrackearCreacion(opciones => ReadDbfFiles.LeeTablasDbf(opciones), opcionesParaLectura);
                                if (constructorTablasDeImportacion.CanceladoPorUsuario)
                                {
                                    this.CanceladoPorUsuario = true;
                                    return null;
                                }
                                this.nombreArchivoOdb = opcionesParaLectura.NombreArchivoOdb;
                                return resultadoLeeTablasDbf;
                            }
                        }
                    }
                }
            }
            // Reached when any validation fails. resultado then holds whichever check failed last,
            // and the error reporter shows it.
            var informadorDeError = new InformadorDeError(ConstantesImportador.ERROR_AL_EXTRAER_DATOS_DE_DBF);
            informadorDeError.MostrarResultados(resultado);
            return null;
        }

        private void CrearProjectSession(ParametrosDeImportacion parametrosDeImportacion)
        {
            var conexionInfo = this.InfoConexion;
            var proyectoRecienImportado = ProjectSessionBrowser.EnumerateProjects(conexionInfo).FirstOrDefault(s => (s.DataBaseName == this.contextoDeImportacion.Proyecto.Nombre));
            if (proyectoRecienImportado != null)
            {
                var user = this.InfoConexion.Usuario;
                var session = new JalreRex.Windows.ProjectSession.Session(proyectoRecienImportado, user);
                var tag = new SessionTag(session.Uuid.ToString());
                tag["SolicitudRecalculo"] = "Esta obra fue importada sin recalculo. Por favor, recalcule su obra";
                session.Tag = tag;
                session.SaveTag();
            }
        }

        /// <summary>
        /// Opens a separate planning session and shows a progress form. It wires an event handler
        /// to both the form and the recalculation thread slot, then computes the critical path for
        /// the imported project's plan id, so contextoDeImportacion.Proyecto must be set.
        /// </summary>
        private void EfectuarRecalculo()
        {
            var sesionDePlaneacion = GlobalArq.SessionFactory.OpenSession();
            var formulario = new frmAvanceProcesoPlaneacion();
            formulario.Show();
            var manejadorDeEventos = new ManejadorEventosPlaneacion(sesionDePlaneacion);
            manejadorDeEventos.AdquirirVentanasDeMonitoreoPuntoObtencionTiempo(formulario);
            var servicioPlaneacion = AppConfigStore.PlanetServices.ServicioPlaneacion;
            // General monitoring is switched off and project monitoring on before the calculation
            // starts.
            servicioPlaneacion.Behavior.HabilitaMonitoreo = false;
            servicioPlaneacion.Behavior.HabilitaMonitoreoProyecto = true;
            // The subscription and the thread hand-off both happen before CalcularRutaCritica is
            // called.
            manejadorDeEventos.Suscribir();
            ((HiloPlanetBehavior)(AppConfigStore.ContenedorConHilosPlanetBehaviour[Arq.Ole.Asistencia.ServicioSincronizacion.EHilosDeEjecucionHomogeneos.CALCULO_Y_ASIGNACION_DE_FECHAS_RECALC.ToStringInt()])).ObtenedorDeHilos = manejadorDeEventos;
            servicioPlaneacion.CalcularRutaCritica(this.contextoDeImportacion.Proyecto.ProyectoPlaneacion.IdProyectoPlan);
        }
    }
}
