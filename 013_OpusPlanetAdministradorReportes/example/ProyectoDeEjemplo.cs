using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using Castle.MicroKernel.Registration;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Jalrerex.Container;
using JalreRex.Windows.Application;
using JalreRex.Windows.ProjectContext;
using JalreRex.Windows.ProjectSession;
using JalreRex.Windows.UserInterfaceModel;
using NHibernate;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Presupuesto.Sobrecostos;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.Matrices;
using Opus.BusinessDomain.Services;
using Opus.Commons.Services;
using Opus.Commons.Settings;
using Opus.DBSchemaExport;

namespace Opus.Planet.AdministradorReportes.Example
{
    /// <summary>
    /// The host's part: a small project (a database made by 012 with a budget, its resources and schedule, and an
    /// item of equipment), opened in the application as the selected project window.
    /// </summary>
    public static class ProyectoDeEjemplo
    {
        private class Configuracion : IConfiguracionFabricaRecursos
        {
            public IEnumerable<NaturalezaDeRecurso> Naturalezas { get; set; }
            public ConfiguracionManoObra ConfiguracionDeManoDeObra { get; } = new ConfiguracionManoObra();
            public ConfiguracionEquipo ConfiguracionDeEquipo { get; } = new ConfiguracionEquipo();
        }

        /// <summary>Where the project's database is (on the server of the saved settings); made and filled when it is not there (or when asked to).</summary>
        public static ProjectSessionInfo Prepara(string proyecto, bool rehacer)
        {
            if (!IocContainer.Instance.GetContainer().Kernel.HasComponent(typeof(ISimpleExpressionEvaluator)))
                IocContainer.Instance.GetContainer().Register(Component.For<ISimpleExpressionEvaluator>().ImplementedBy<EvaluadorDeExpresionesSimples>());
            var p = new SettingsModulo1().DbServerDefaultParams;
            var infoConexion = new InfoConexion(p.Path, p.UserId, p.Password, p.IntegratedSecurity);
            var info = new ProjectSessionInfo
            {
                ProjectSessionId = "013:" + proyecto, ShortName = proyecto, Path = infoConexion.Server, UserId = infoConexion.Usuario,
                Password = infoConexion.Password, IntegratedSecurity = infoConexion.IntegratedSecurity,
                DataBaseName = DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(infoConexion, proyecto)
            };
            var servidor = DatabaseServicesFactory.BuildSqlServerManagerFromInfoConexion(infoConexion);
            bool existe = servidor.ExistsDatabase(info.DataBaseName);
            if (existe && !rehacer && TieneProyecto(info))
                return info;
            var helper = new OpusDBHelper(infoConexion);
            helper.CrearBaseDeDatos(proyecto);
            var configuracion = helper.GenerarEsquemaBD(proyecto);
            using (var sesiones = configuracion.BuildSessionFactory())
                Llena(sesiones);
            return info;
        }

        /// <summary>Opens the project in the application: its context, in a project window that is selected.</summary>
        public static IProjectContext Abre(ProjectSessionInfo info)
        {
            ControlConexionRepository.ObtenerRepositorio<NHRecursoRepository>(info);
            var sesiones = ControlConexionRepository.ObtenerFabricaDeSesiones(info.ProjectSessionId);
            int raiz;
            using (var sesion = sesiones.OpenSession())
                raiz = sesion.CreateCriteria<ProyectoPropuesta>().SetMaxResults(1).UniqueResult<ProyectoPropuesta>().Oid;
            var contexto = new ProjectContext(raiz, info, sesiones);
            var contenedor = IocContainer.Instance.GetContainer();
            if (!contenedor.Kernel.HasComponent(typeof(ApplicationModel)))
                contenedor.Register(Component.For<ApplicationModel>().Instance(new ApplicationModel()));
            var ventanas = contenedor.Resolve<ApplicationModel>().ProjectWindows;
            ventanas.Selected = new ProjectWindow(info.ShortName, contexto);
            return contexto;
        }

        private static bool TieneProyecto(ProjectSessionInfo info)
        {
            try
            {
                using (var conexion = new Npgsql.NpgsqlConnection(SQLServerConnectionStringFactory.CreateForDataBase(info, false)))
                {
                    conexion.Open();
                    using (var comando = new Npgsql.NpgsqlCommand("SELECT count(*) FROM RenglonDePresupuesto", conexion))
                        return Convert.ToInt64(comando.ExecuteScalar()) > 0;
                }
            }
            catch (Npgsql.PostgresException)
            {
                return false;
            }
        }

        /// <summary>
        /// The project: a budget of two chapters with two concepts each, priced from their matrices (direct cost plus
        /// 15 % indirect costs and 10 % profit), scheduled from January to March 2025; an item of equipment priced
        /// by its hourly cost.
        /// </summary>
        private static void Llena(ISessionFactory sesiones)
        {
            var pesos = new Moneda { Indice = 1, Nombre = "Pesos", Abreviacion = "M.N.", Simbolo = "$", TipoDeCambio = 1m };
            var dolares = new Moneda { Indice = 2, Nombre = "Dólares", Abreviacion = "USD", Simbolo = "US$", TipoDeCambio = 17.5m };
            var decimales = new CalculosDecimalesInfo { Costos = 2, CantidadesEnPresupuesto = 3, CantidadesEnMatrices = 6, Porcentajes = 2 };
            var recalculo = new RecalculoInfo(decimales, pesos, pesos, dolares);
            var configuracion = new Configuracion
            {
                Naturalezas = Enum.GetValues(typeof(TipoDeRecurso)).Cast<TipoDeRecurso>().Where(t => t != TipoDeRecurso.Ninguno)
                    .Select(t => new NaturalezaDeRecurso(t) { Alias = t.ToString() }).ToList()
            };
            var fabrica = new RecursoFactory();
            Func<TipoDeRecurso, string, string, string, decimal, Recurso> recurso = (tipo, clave, descripcion, unidad, costo) =>
            {
                var r = fabrica.CrearRecurso(tipo, configuracion);
                r.Clave = clave;
                r.Descripcion = descripcion;
                r.Unidad = new UnidadMedida(unidad);
                r.EstablecerCostoBaseMonedaNacional(costo, recalculo);
                return r;
            };
            var cemento = recurso(TipoDeRecurso.Material, "CEM-01", "Cemento gris", "ton", 2800m);
            var arena = recurso(TipoDeRecurso.Material, "ARE-01", "Arena", "m3", 350m);
            var grava = recurso(TipoDeRecurso.Material, "GRA-01", "Grava", "m3", 400m);
            var block = recurso(TipoDeRecurso.Material, "BLO-01", "Block de concreto 15x20x40", "pza", 12m);
            var varilla = recurso(TipoDeRecurso.Material, "ACE-01", "Varilla corrugada", "ton", 18000m);
            var peon = recurso(TipoDeRecurso.ManoDeObra, "MO-01", "Peón", "jor", 450m);
            var oficial = recurso(TipoDeRecurso.ManoDeObra, "MO-02", "Oficial albañil", "jor", 700m);
            var revolvedora = (CostoHorario)recurso(TipoDeRecurso.EquipoCostoHorario, "EQ-01", "Revolvedora de 1 saco", "hr", 133m);
            revolvedora.VidaEconomica = 8000m;
            revolvedora.TiempoTrabajadoPorAnio = 1600m;
            revolvedora.CoeficienteDeAlmacenamiento = 0.05m;
            revolvedora.Almacenamiento = 1.2m;
            revolvedora.OtrosCargosFijos = 2m;
            revolvedora.TotalDeCargoFijo = 45.5m;
            revolvedora.TotalDeCargoFijoEnEspera = 22.75m;
            revolvedora.TotalDeCargoFijoInactivo = 9.1m;
            revolvedora.ConsumoDeCombustible = 1.2m;
            revolvedora.ConsumoDeLubricante = 0.05m;
            revolvedora.TotalDeOperacion = 87.5m;
            revolvedora.CostoEnEspera = 66.5m;
            revolvedora.CostoInactivo = 26.6m;
            revolvedora.HorasPorTurno = 8m;
            revolvedora.CostoUnitario = revolvedora.CostoUnitarioMn = 133m;
            var concreto = (RecursoAuxiliar)recurso(TipoDeRecurso.Auxiliar, "AUX-01", "Concreto f'c=200 kg/cm2", "m3", 0m);
            concreto.Composicion = ComposicionDeRecurso.Compuesto;
            Componentes(concreto, recalculo, (cemento, 0.35m), (arena, 0.5m), (grava, 0.7m), (peon, 0.5m), (revolvedora, 1m));
            var excavacion = Concepto(fabrica, configuracion, recalculo, "EXC-01", "Excavación a mano en terreno tipo II", "m3", (peon, 0.25m), (oficial, 0.025m));
            var plantilla = Concepto(fabrica, configuracion, recalculo, "PLA-01", "Plantilla de concreto de 5 cm", "m2", (concreto, 0.05m), (peon, 0.1m), (oficial, 0.05m));
            var muro = Concepto(fabrica, configuracion, recalculo, "MUR-01", "Muro de block de 15 cm", "m2", (block, 12.5m), (cemento, 0.01m), (arena, 0.03m), (oficial, 0.12m), (peon, 0.12m));
            var losa = Concepto(fabrica, configuracion, recalculo, "LOS-01", "Losa de concreto de 10 cm", "m2", (concreto, 0.1m), (varilla, 0.008m), (oficial, 0.1m), (peon, 0.2m));

            using (var sesion = sesiones.OpenSession())
            using (var transaccion = sesion.BeginTransaction())
            {
                sesion.Save(pesos);
                sesion.Save(dolares);
                foreach (var naturaleza in configuracion.Naturalezas)
                    sesion.Save(naturaleza);
                foreach (var r in new Recurso[] { cemento, arena, grava, block, varilla, peon, oficial, revolvedora, concreto, excavacion, plantilla, muro, losa })
                    sesion.Save(r);
                var hoja = new HojaDePresupuesto { CantidadesEnAgrupadores = true };
                sesion.Save(hoja);
                sesion.Save("Cliente", new Hashtable { { "Nombre", "Gobierno del Estado de Nuevo León" } });
                var proyecto = new ProyectoPropuesta
                {
                    Nombre = "Edificio de oficinas", Autor = "Constructora del Norte", Descripcion = "Oficinas administrativas",
                    Calle = "Av. Constitución 100", Ciudad = "Monterrey, N.L.", ConcursoNumero = "LPN-013-2025",
                    ConcursoFechaDeConcurso = new DateTime(2024, 12, 2), FechaCreacion = new DateTime(2024, 11, 18),
                    FechaFinProyecto = new DateTime(2025, 3, 31), CalculosDecimales = decimales, CalculosNombreImpuesto = "IVA",
                    CalculosPorcentajeImpuesto = 16m, IndirectoOficina = "Indirectos", Utilidad = "Utilidad", HojaDePresupuesto = hoja,
                    ConfiguracionDeMoneda = new ConfiguracionMoneda { MonedaBase = pesos, Moneda1 = pesos, Moneda2 = dolares }
                };
                sesion.Save(proyecto);
                sesion.Save(new Sobrecosto { HojaDePresupuestoId = hoja.Oid, Indice = 1, Nombre = "Indirectos", Descripcion = "Indirectos de oficina y de campo", ValorMo = 15m, ValorMn = 15m });
                sesion.Save(new Sobrecosto { HojaDePresupuestoId = hoja.Oid, Indice = 2, Nombre = "Utilidad", Descripcion = "Utilidad", ValorMo = 10m, ValorMn = 10m });

                var raiz = Renglon(sesion, hoja, null, 1, TipoDeRenglonPresupuesto.Partida, "PRES", "PRESUPUESTO", 0);
                var cimentacion = Renglon(sesion, hoja, raiz, 1, TipoDeRenglonPresupuesto.Agrupador, "A01", "PRELIMINARES Y CIMENTACIÓN", 1);
                var estructura = Renglon(sesion, hoja, raiz, 2, TipoDeRenglonPresupuesto.Agrupador, "A02", "ESTRUCTURA Y MUROS", 1);
                Renglon(sesion, hoja, cimentacion, 1, excavacion, 120m, new DateTime(2025, 1, 6), new DateTime(2025, 1, 31));
                Renglon(sesion, hoja, cimentacion, 2, plantilla, 80m, new DateTime(2025, 2, 3), new DateTime(2025, 2, 14));
                Renglon(sesion, hoja, estructura, 1, muro, 250m, new DateTime(2025, 2, 10), new DateTime(2025, 3, 21));
                Renglon(sesion, hoja, estructura, 2, losa, 180m, new DateTime(2025, 3, 3), new DateTime(2025, 3, 28));
                transaccion.Commit();
            }
        }

        private static void Componentes(Recurso compuesto, RecalculoInfo recalculo, params (Recurso recurso, decimal cantidad)[] componentes)
        {
            int indice = 0;
            foreach (var c in componentes)
                compuesto.Matriz.Componentes.Add(new RecursoComponente(compuesto.Matriz, c.recurso, c.cantidad) { Indice = ++indice });
            compuesto.Matriz.CalculaTotales(recalculo, false);
            compuesto.CostoUnitario = compuesto.Matriz.Total;
            compuesto.CostoUnitarioMn = compuesto.Matriz.TotalMoneda1;
            compuesto.CostoUnitarioMe = compuesto.Matriz.TotalMoneda2;
        }

        private static RecursoConcepto Concepto(RecursoFactory fabrica, IConfiguracionFabricaRecursos configuracion, RecalculoInfo recalculo,
            string clave, string descripcion, string unidad, params (Recurso recurso, decimal cantidad)[] componentes)
        {
            var concepto = (RecursoConcepto)fabrica.CrearRecurso(TipoDeRecurso.Concepto, configuracion);
            concepto.Clave = clave;
            concepto.Descripcion = descripcion;
            concepto.Unidad = new UnidadMedida(unidad);
            Componentes(concepto, recalculo, componentes);
            return concepto;
        }

        private static RenglonDePresupuesto Renglon(ISession sesion, HojaDePresupuesto hoja, RenglonDePresupuesto padre, int indice,
            TipoDeRenglonPresupuesto tipo, string clave, string descripcion, int nivel)
        {
            var renglon = new RenglonDePresupuesto
            {
                HojaDePresupuestoId = hoja.Oid, ParentOid = padre?.Oid ?? 0, Indice = indice, Tipo = tipo, ClaveDeRenglon = clave,
                Descripcion = descripcion, Nivel = nivel, Cantidad = 1m
            };
            sesion.Save(renglon);
            return renglon;
        }

        /// <summary>A concept row: its unit price is the concept's direct cost plus 25 %; its quantity is spread evenly over the working days.</summary>
        private static void Renglon(ISession sesion, HojaDePresupuesto hoja, RenglonDePresupuesto padre, int indice, RecursoConcepto concepto,
            decimal cantidad, DateTime inicio, DateTime fin)
        {
            var dias = Enumerable.Range(0, (fin - inicio).Days + 1).Select(d => inicio.AddDays(d))
                .Where(d => d.DayOfWeek != DayOfWeek.Saturday && d.DayOfWeek != DayOfWeek.Sunday).ToList();
            decimal porDia = Math.Round(cantidad / dias.Count, 3);
            var distribucion = dias.ToDictionary(d => d, d => porDia);
            distribucion[dias.Last()] += cantidad - porDia * dias.Count;
            decimal precio = Math.Round(concepto.CostoUnitario * 1.25m, 2);
            var renglon = new RenglonDePresupuesto
            {
                HojaDePresupuestoId = hoja.Oid, ParentOid = padre.Oid, Indice = indice, Tipo = TipoDeRenglonPresupuesto.Concepto,
                ClaveDeRenglon = concepto.Clave, Descripcion = concepto.Descripcion, Nivel = padre.Nivel + 1, Concepto = concepto,
                Cantidad = cantidad, PrecioUnitario = precio, PrecioUnitarioMonedaNacional = precio, FechaInicio = inicio, FechaFin = fin,
                TotalProgramado = Math.Round(precio * cantidad, 2), DistribucionDiaria = distribucion
            };
            sesion.Save(renglon);
        }
    }
}
