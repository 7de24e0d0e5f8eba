// Does the host's part for the business domain (010) and its services (009): registers the expression evaluator,
// opens the project database made by 012 (Opus.DBSchemaExport <project>) on the server of the saved settings, and
// runs each job.
using System;
using System.Collections.Generic;
using System.Linq;
using Castle.MicroKernel.Registration;
using JalreRex.Commons.Data.Programacion;
using Jalrerex.Commons.BusinessServices.ProgramaDeObra.Domain;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Jalrerex.Container;
using JalreRex.Dao;
using JalreRex.Windows.ProjectDataRepository;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessComponents.Services.ExplosionDeInsumos;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Escalatorias;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.Matrices;
using Opus.BusinessDomain.Services;
using Opus.BusinessDomain.Services.ProgramaDeObra;
using Opus.Commons.Services;
using Opus.Commons.Settings;

class Configuracion : IConfiguracionFabricaRecursos
{
    public IEnumerable<NaturalezaDeRecurso> Naturalezas { get; set; }
    public ConfiguracionManoObra ConfiguracionDeManoDeObra { get; } = new ConfiguracionManoObra { CategoriaFasar = "Peón" };
    public ConfiguracionEquipo ConfiguracionDeEquipo { get; } = new ConfiguracionEquipo { TasaDeInteresAnual = 0.12m, PrimaSeguroAnual = 0.03m };
}

static class Program
{
    static void Main(string[] args)
    {
        string proyecto = args.Length > 0 ? args[0] : "EjemploOpus";
        IocContainer.Instance.GetContainer().Register(
            Component.For<ISimpleExpressionEvaluator>().ImplementedBy<EvaluadorDeExpresionesSimples>());

        var p = new SettingsModulo1().DbServerDefaultParams;
        var info = new InfoConexion(p.Path, p.UserId, p.Password, p.IntegratedSecurity);
        var repositorio = new DataRepositoryInfo
        {
            Path = info.Server, UserId = info.Usuario, Password = info.Password, IntegratedSecurity = info.IntegratedSecurity,
            DataBaseName = DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(info, proyecto)
        };
        var dataBaseConfig = new DataBaseConfig();
        dataBaseConfig.MappingAssemblies.Add("Opus.BusinessDomain");
        var config = dataBaseConfig.CreateConfiguration();
        config.SetProperty("connection.connection_string", SQLServerConnectionStringFactory.CreateForDataBase(repositorio, false));

        var pesos = new Moneda { Indice = 1, Nombre = "Pesos", Abreviacion = "MN", TipoDeCambio = 1m };
        var dolares = new Moneda { Indice = 2, Nombre = "Dólares", Abreviacion = "USD", TipoDeCambio = 17.5m };
        var recalculo = new RecalculoInfo(new CalculosDecimalesInfo(), pesos, pesos, dolares);
        var configuracion = new Configuracion
        {
            Naturalezas = Enum.GetValues(typeof(TipoDeRecurso)).Cast<TipoDeRecurso>().Select(t => new NaturalezaDeRecurso(t) { Alias = t.ToString() }).ToList()
        };
        var fabrica = new RecursoFactory();

        // Resources with the project's defaults, their costs recalculated (a formula, two currencies, a matrix).
        var cemento = fabrica.CrearRecurso(TipoDeRecurso.Material, configuracion);
        cemento.Clave = "CEM-01"; cemento.Descripcion = "Cemento gris"; cemento.Unidad = new UnidadMedida("ton");
        cemento.EstablecerCostoBaseMonedaNacional(2800m, recalculo);
        var acero = fabrica.CrearRecurso(TipoDeRecurso.Material, configuracion);
        acero.Clave = "ACE-01"; acero.Descripcion = "Varilla"; acero.Unidad = new UnidadMedida("kg");
        acero.Indice1 = 1.08m; acero.FormulaDeCostoUnitarioMn = "CostoMonedaNacional * Indice1";
        acero.EstablecerCostoBaseMonedaNacional(18m, recalculo);
        acero.EstablecerCostoBaseMonedaExtranjera(0.2m, recalculo);
        var peon = fabrica.CrearRecurso(TipoDeRecurso.ManoDeObra, configuracion);
        peon.Clave = "MO-01"; peon.Descripcion = "Peón"; peon.Unidad = UnidadMedidaFactory.CrearJornada();
        peon.EstablecerCostoBaseMonedaNacional(650m, recalculo);
        var herramienta = fabrica.CrearRecurso(TipoDeRecurso.Herramienta, configuracion);
        herramienta.Clave = "HM-01"; herramienta.Descripcion = "Herramienta menor";
        var revolvedora = (CostoHorario)fabrica.CrearRecurso(TipoDeRecurso.EquipoCostoHorario, configuracion);
        revolvedora.Clave = "EQ-01"; revolvedora.Descripcion = "Revolvedora 1 saco";
        var concepto = (RecursoConcepto)fabrica.CrearRecurso(TipoDeRecurso.Concepto, configuracion);
        concepto.Clave = "CIM-01"; concepto.Descripcion = "Cimiento de concreto"; concepto.Unidad = new UnidadMedida("m3");
        int indice = 0;
        foreach (var (recurso, cantidad) in new[] { (cemento, 0.35m), (acero, 40m), (peon, 1m), (herramienta, 0.03m) })
            concepto.Matriz.Componentes.Add(new RecursoComponente(concepto.Matriz, recurso, cantidad) { Indice = ++indice });
        concepto.EstablecerRendimiento(2.5m, recalculo);

        using (var factory = config.BuildSessionFactory())
        {
            using (var session = factory.OpenSession())
            using (var tx = session.BeginTransaction())
            {
                foreach (var naturaleza in configuracion.Naturalezas) session.Save(naturaleza);
                foreach (var recurso in new[] { cemento, acero, peon, herramienta, revolvedora, concepto }) session.Save(recurso);
                // A budget of one row: 8 m3 of the concept.
                var hoja = new HojaDePresupuesto();
                session.Save(hoja);
                session.Save(new ProyectoPropuesta { Nombre = proyecto, CalculosDecimales = recalculo.DecimalesInfo, HojaDePresupuesto = hoja });
                session.Save(new RenglonDePresupuesto
                {
                    HojaDePresupuestoId = hoja.Oid, Tipo = TipoDeRenglonPresupuesto.Concepto, ClaveDeRenglon = concepto.Clave,
                    Descripcion = concepto.Descripcion, Concepto = concepto, Cantidad = 8m
                });
                tx.Commit();
            }
            using (var session = factory.OpenSession())
            {
                Console.WriteLine("Recursos de {0}:", repositorio.DataBaseName);
                foreach (var recurso in session.QueryOver<Recurso>().OrderBy(r => r.Oid).Asc.List())
                    Console.WriteLine("  {0,-7} {1,-22} {2,-8} {3,-5} {4,12:N2}", recurso.Clave, recurso.Descripcion, recurso.Tipo, recurso.Unidad, recurso.CostoUnitario);
                var leido = session.Get<RecursoConcepto>(concepto.Oid);
                Console.WriteLine("Matriz de {0} (rendimiento {1:0.##}): material {2:N2}, mano de obra {3:N2}, herramienta {4:N2}",
                    leido.Clave, leido.Matriz.Rendimiento, concepto.Matriz.TotalDeMaterial, concepto.Matriz.TotalDeManoDeObra, concepto.Matriz.TotalDeHerramienta);
                foreach (var componente in leido.Matriz.Componentes)
                    Console.WriteLine("  {0,-7} {1,10:0.####}", componente.Recurso.Clave, componente.Cantidad);
            }
        }

        // The services of 009 on the same database: the explosion of the budget's concept into its inputs (labour per
        // unit of the matrix's yield), and whether a key is free.
        var sesion = new ProjectSessionInfo
        {
            ProjectSessionId = "010:" + proyecto, DataBaseName = repositorio.DataBaseName, Path = repositorio.Path,
            UserId = repositorio.UserId, Password = repositorio.Password, IntegratedSecurity = repositorio.IntegratedSecurity
        };
        var recursos = ControlConexionRepository.ObtenerRepositorio<NHRecursoRepository>(sesion);
        var explosion = new ServicioExplosionPorConcepto(sesion.ProjectSessionId, new ParametrosDeExplosionArgs(NivelDeExplosion.RecursosBasicos))
            .ExplotarConceptosParaAcumuladores(new List<int>(), false).Values.Single();
        Console.WriteLine("Explosión de {0} por m3: {1}", concepto.Clave,
            string.Join(", ", explosion.DetallesExplosionables.Select(d => string.Format("{0} {1:0.####}", d.Recurso.Clave, d.CantidadOriginal))));
#pragma warning disable 612
        var claveUnica = new RecursoClaveUnicaSpecification();
        Console.WriteLine("Clave 'cem-01' libre: {0}; 'CEM-02' libre: {1}", claveUnica.EsSatisfechoPor("cem-01", recursos), claveUnica.EsSatisfechoPor("CEM-02", recursos));
#pragma warning restore 612

        Console.WriteLine("Revolvedora: vida económica {0} h, {1} h/año, mantenimiento {2}", revolvedora.VidaEconomica, revolvedora.TiempoTrabajadoPorAnio, revolvedora.FactorDeMantenimiento);
        Console.WriteLine("Unidades: {0} predefinidas; 'M3' es {1}; '(%)mo' es {2}", UnidadMedidaFactory.CrearUnidadesPredefinidas().Count,
            UnidadMedidaFactory.BuscaTipoUnidadMedida("M3"), UnidadMedidaFactory.BuscaTipoUnidadMedida("(%)mo"));
        var generador = new NumerosGeneradores { Alto = "0.6", Largo = "12.5", Ancho = "0.8", Piezas = 2 };
        Console.WriteLine("Generador 0.6 x 12.5 x 0.8 x 2 = {0}", generador.EvaluaGeneradorPredeterminado());
        generador.ExpresionCantidadGeneradores = "#Alto * #Largo * #Ancho * Piezas - 0.5";
        Console.WriteLine("Generador '{0}' = {1}", generador.ExpresionCantidadGeneradores, generador.EvaluaGeneradorPredeterminado());
        Console.WriteLine("Cantidad '(1400-1200)/2' = {0}", new GeneradorCantidad { CantidadExpresion = "(1400-1200)/2" }.EvaluaExpresion());

        var intervalo = new Rango<DateTime>(new DateTime(2025, 1, 6), new DateTime(2025, 3, 28));
        var csv = new GeneradorDeDistribucionesEnCsv(new CalculosDecimalesInfo(), intervalo);
        var distribucion = new Dictionary<DateTime, decimal> { { new DateTime(2025, 2, 1), 30m }, { new DateTime(2025, 3, 1), 45.5m } };
        Console.WriteLine("Periodos: {0}", csv.GeneraCadenaPeriodosProgramados(Periodicidad.Mensual));
        Console.WriteLine("Cantidades: {0}", csv.GenerarCadenaCsv(distribucion, Periodicidad.Mensual, TipoValor.Cantidades));
        Console.WriteLine("Personal (importes): {0}", csv.GenerarCadenasPersonalCsv(distribucion, 49075m, 650m, 75.5m, 3m, Periodicidad.Mensual, TipoValor.Importes));
        Console.WriteLine("Siguiente quincena de 2025-03-20: {0:yyyy-MM-dd}", ServicioFechas.GetNextDate(new DateTime(2025, 3, 20), TipoDeEscalaDistribucion.Quincenal));

        var familia = new Familia("Acero");
        familia.AgregarSubfamilia("Varilla");
        familia.AgregarSubfamilia("Perfiles");
        Console.WriteLine("Familia {0}: {1}", familia, string.Join(", ", familia.Subfamilias));
        var escalatoria = new EscalatoriaRecurso(new Escalatoria(), cemento)
        {
            Cantidad = 12.5m, CostoDeContrato = 2800m, CostoDeAjuste = 3010m, FactorDeIncremento = 1.075m, Total = 100000m
        };
        Console.WriteLine("Escalatoria de {0}: contrato {1:N2}, ajuste {2:N2}, participación {3}, factor de ajuste {4}",
            cemento.Clave, escalatoria.ImporteDeContrato, escalatoria.ImporteDeAjuste, escalatoria.FactorDeParticipacion, escalatoria.FactorDeAjuste);
    }
}
