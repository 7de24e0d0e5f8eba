using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessComponents.Services.ExplosionDeInsumos;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.DBSchemaExport;
using Xunit;

namespace Opus.BusinessComponents.Tests
{
    /// <summary>
    /// A project database made by 012 on the local PostgreSQL (.ci/postgres, login opus) with one concept row: the
    /// concept takes 0.1 m3 of concrete (an auxiliary: 0.35 ton of cement and half a day of labour yielding 2 m3), a
    /// day of labour yielding 4 units, and tools at 3 % of its labour.
    /// </summary>
    public class Proyecto : IDisposable
    {
        private const string BaseDeDatos = "opus_t009";
        private static readonly InfoConexion Servidor = new InfoConexion("localhost", "opus", "opus", false);
        private readonly string carpeta = Path.Combine(Path.GetTempPath(), "opus009-" + Guid.NewGuid().ToString("N"));

        private class Configuracion : IConfiguracionFabricaRecursos
        {
            public IEnumerable<NaturalezaDeRecurso> Naturalezas { get; } =
                Enum.GetValues(typeof(TipoDeRecurso)).Cast<TipoDeRecurso>().Select(t => new NaturalezaDeRecurso(t) { Alias = t.ToString() }).ToList();
            public ConfiguracionManoObra ConfiguracionDeManoDeObra { get; } = new ConfiguracionManoObra();
            public ConfiguracionEquipo ConfiguracionDeEquipo { get; } = new ConfiguracionEquipo();
        }

        public Proyecto()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", carpeta);
            new SqlServerManagerServer(Servidor).DropDatabase(BaseDeDatos);
            var helper = new OpusDBHelper(Servidor);
            helper.CrearBaseDeDatos(BaseDeDatos);

            var pesos = new Moneda { Indice = 1, Nombre = "Pesos", TipoDeCambio = 1m };
            var recalculo = new RecalculoInfo(new CalculosDecimalesInfo(), pesos, pesos, pesos);
            var configuracion = new Configuracion();
            var fabrica = new RecursoFactory();
            var cemento = fabrica.CrearRecurso(TipoDeRecurso.Material, configuracion);
            cemento.Clave = "CEM-01";
            cemento.EstablecerCostoBaseMonedaNacional(2800m, recalculo);
            var peon = fabrica.CrearRecurso(TipoDeRecurso.ManoDeObra, configuracion);
            peon.Clave = "MO-01";
            peon.EstablecerCostoBaseMonedaNacional(500m, recalculo);
            var herramienta = fabrica.CrearRecurso(TipoDeRecurso.Herramienta, configuracion);
            herramienta.Clave = "HE-01";
            herramienta.Unidad = new UnidadMedida("(%)mo");
            var concreto = fabrica.CrearRecurso(TipoDeRecurso.Auxiliar, configuracion);
            concreto.Clave = "AUX-01";
            concreto.Composicion = ComposicionDeRecurso.Compuesto;
            concreto.Matriz.Componentes.Add(new BusinessDomain.Recursos.Matrices.RecursoComponente(concreto.Matriz, cemento, 0.35m) { Indice = 1 });
            concreto.Matriz.Componentes.Add(new BusinessDomain.Recursos.Matrices.RecursoComponente(concreto.Matriz, peon, 0.5m) { Indice = 2 });
            concreto.Matriz.EstablecerRendimiento(2m, recalculo);
            concreto.RecalculaCostos(recalculo);
            Concepto = (RecursoConcepto)fabrica.CrearRecurso(TipoDeRecurso.Concepto, configuracion);
            Concepto.Clave = "LOS-01";
            Concepto.Matriz.Componentes.Add(new BusinessDomain.Recursos.Matrices.RecursoComponente(Concepto.Matriz, concreto, 0.1m) { Indice = 1 });
            Concepto.Matriz.Componentes.Add(new BusinessDomain.Recursos.Matrices.RecursoComponente(Concepto.Matriz, peon, 1m) { Indice = 2 });
            Concepto.Matriz.Componentes.Add(new BusinessDomain.Recursos.Matrices.RecursoComponente(Concepto.Matriz, herramienta, 0.03m) { Indice = 3 });
            Concepto.EstablecerRendimiento(4m, recalculo);

            using (var sesiones = helper.GenerarEsquemaBD(BaseDeDatos).BuildSessionFactory())
            using (var sesion = sesiones.OpenSession())
            using (var transaccion = sesion.BeginTransaction())
            {
                foreach (var naturaleza in configuracion.Naturalezas)
                    sesion.Save(naturaleza);
                foreach (var recurso in new[] { cemento, peon, herramienta, concreto, Concepto })
                    sesion.Save(recurso);
                var hoja = new HojaDePresupuesto();
                sesion.Save(hoja);
                sesion.Save(new ProyectoPropuesta { Nombre = "Losa", CalculosDecimales = recalculo.DecimalesInfo, HojaDePresupuesto = hoja });
                Renglon = new RenglonDePresupuesto
                {
                    HojaDePresupuestoId = hoja.Oid, Tipo = TipoDeRenglonPresupuesto.Concepto, ClaveDeRenglon = "LOS-01", Concepto = Concepto, Cantidad = 10m
                };
                sesion.Save(Renglon);
                transaccion.Commit();
            }
            Info = new ProjectSessionInfo { ProjectSessionId = "009:" + BaseDeDatos, DataBaseName = BaseDeDatos, Path = "localhost", UserId = "opus", Password = "opus" };
            Recursos = ControlConexionRepository.ObtenerRepositorio<NHRecursoRepository>(Info);
        }

        public RecursoConcepto Concepto { get; }
        public RenglonDePresupuesto Renglon { get; }
        public ProjectSessionInfo Info { get; }
        public NHRecursoRepository Recursos { get; }

        public void Dispose()
        {
            Npgsql.NpgsqlConnection.ClearAllPools();
            new SqlServerManagerServer(Servidor).DropDatabase(BaseDeDatos);
            if (Directory.Exists(carpeta))
                Directory.Delete(carpeta, true);
        }
    }

    public class ServiciosTests : IClassFixture<Proyecto>
    {
        private readonly Proyecto proyecto;

        public ServiciosTests(Proyecto proyecto)
        {
            this.proyecto = proyecto;
        }

        private Dictionary<int, BusinessDomain.ExplosionDeInsumos.DTOS.ConceptoParaExplosion> Explota(NivelDeExplosion nivel)
        {
            return new ServicioExplosionPorConcepto(proyecto.Info.ProjectSessionId, new ParametrosDeExplosionArgs(nivel))
                .ExplotarConceptosParaAcumuladores(new List<int>(), false);
        }

        [Fact]
        public void ExplosionOfAConceptGivesItsInputsPerUnitAndTheirCostsAddUpToItsUnitCost()
        {
            var primerNivel = Explota(NivelDeExplosion.PrimerNivel);
            var basicos = Explota(NivelDeExplosion.RecursosBasicos);

            // Labour per unit of the yield of the matrix that holds it: 1 / 4 in the concept, 0.1 x 0.5 / 2 in the concrete.
            Assert.Equal(new[] { ("AUX-01", 0.1m), ("MO-01", 0.25m), ("HE-01", 0.03m) },
                primerNivel[proyecto.Renglon.Oid].DetallesExplosionables.Select(d => (d.Recurso.Clave, d.CantidadOriginal)));
            Assert.Equal(new[] { ("CEM-01", 0.035m), ("MO-01", 0.025m), ("MO-01", 0.25m), ("HE-01", 0.03m) },
                basicos[proyecto.Renglon.Oid].DetallesExplosionables.Select(d => (d.Recurso.Clave, d.CantidadOriginal)));

            var renglon = new NHHojaDePresupuestoRepository(proyecto.Info.ProjectSessionId).ObtenerRenglones().Single(r => r.Oid == proyecto.Renglon.Oid);
            new ServicioDeCalculoAcumuladores(proyecto.Info.ProjectSessionId).CalculaAcumuladoresDeRenglon(primerNivel, basicos, renglon, false);
            // The tools cost 3 % of the concept's own labour per unit (125).
            Assert.Equal(239.25m, proyecto.Concepto.CostoUnitario);
            Assert.Equal(110.5m, renglon.CostoAuxiliares);
            Assert.Equal(125m, renglon.CostoManoDeObra);
            Assert.Equal(3.75m, renglon.CostoHerramienta);
            Assert.Equal(proyecto.Concepto.CostoUnitario, renglon.CostoAuxiliares + renglon.CostoManoDeObra + renglon.CostoHerramienta);
            Assert.Equal(98m, renglon.CostoMaterialExplotado);
            Assert.Equal(137.5m, renglon.CostoManoDeObraExplotado);
            Assert.Equal(3.75m, renglon.CostoHerramientaExplotado);
            Assert.Equal(1375m, renglon.TotalManoDeObraExplotado);
            Assert.Equal(0.275m, renglon.CantidadUnitManoDeObraJor);
        }

#pragma warning disable 612
        [Fact]
        public void AKeyIsUniqueWhenNoResourceOfTheProjectHasIt()
        {
            var regla = new RecursoClaveUnicaSpecification();
            Assert.False(regla.EsSatisfechoPor("cem-01", proyecto.Recursos));
            Assert.True(regla.EsSatisfechoPor(new RecursoMaterial { Clave = "CEM-02" }, proyecto.Recursos));
        }
#pragma warning restore 612
    }
}
