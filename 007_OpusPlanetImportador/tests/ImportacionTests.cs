using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using Jalrerex.Commons.Services.ProcessInformation;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Windows.ProjectSession;
using Npgsql;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.DBSchemaExport;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Servicios;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;
using Opus.Planet.Importador.LectorBinario.Servicios;
using Xunit;
using static Opus.Planet.Importador.Tests.ArchivosDbf;

namespace Opus.Planet.Importador.Tests
{
    /// <summary>
    /// The import jobs: resources from the source's rows, their saving in the project database, the budget rows
    /// of the work programme.
    /// </summary>
    public class ImportacionTests : IDisposable
    {
        private readonly string carpeta = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "opus007-" + Guid.NewGuid().ToString("N"))).FullName;
        private readonly ContextoDeImportacion contexto = new ContextoDeImportacion(Guid.NewGuid().ToString());
        private readonly Configuracion configuracion = new Configuracion();

        public ImportacionTests()
        {
            contexto.ProyectoPropuesta.CalculosDecimales.Costos = 4;
            contexto.ProyectoPropuesta.CalculosDecimales.CantidadesEnPresupuesto = 3;
            contexto.ProyectoPropuesta.ConfiguracionMonedas.MonedaBase = new Moneda { Nombre = "Pesos", TipoDeCambio = 1m };
        }

        public void Dispose()
        {
            Directory.Delete(carpeta, true);
        }

        private class Configuracion : IConfiguracionFabricaRecursos
        {
            public IEnumerable<NaturalezaDeRecurso> Naturalezas { get; } =
                Enum.GetValues(typeof(TipoDeRecurso)).Cast<TipoDeRecurso>().Select(t => new NaturalezaDeRecurso(t)).ToList();
            public ConfiguracionManoObra ConfiguracionDeManoDeObra { get; } = new ConfiguracionManoObra();
            public ConfiguracionEquipo ConfiguracionDeEquipo { get; } = new ConfiguracionEquipo();
        }

        /// <summary>The resource table of a project folder, read by the DBF reader.</summary>
        private DataTable LeerInsumos()
        {
            var ruta = Path.Combine(carpeta, "INSUMOS.DBF");
            Escribir(ruta, true,
                new[] { Campo("CLAVE102", 'C', 30), Campo("NOMBRECOM", 'C', 40), Campo("TIPOUNID", 'C', 8), Campo("CVENIVPAD", 'C', 10),
                        Campo("PRECIOUNI", 'N', 14, 4) },
                Registro(false, "01CEMENTO-GRIS-PORTLAND-EXTRA", "Cemento gris", "ton", "01", 2850.5m),
                Registro(false, "00PEON", "Peón", "jor", null, 480m),
                Registro(false, "08ACARREO", "Acarreo en camión", "m3-km", null, null));
            return new LectorArchivosDbf().LeerArchivo("INSUMOS", ruta);
        }

        /// <summary>Each row as the resource of the type its key's prefix gives, configured from the row.</summary>
        private List<Recurso> ConfigurarInsumos(ParametrosDeImportacion parametros)
        {
            var configurador = new ConfiguradorDeRecursos();
            var lectorDeTipos = new LectorTipoDeRecursos();
            var recursos = new List<Recurso>();
            foreach (DataRow fila in LeerInsumos().Rows)
            {
                var recurso = new RecursoFactory().CrearRecurso(lectorDeTipos.ObtenerTipo(((string)fila["CLAVE102"]).Substring(0, 2)), configuracion);
                configurador.Configurar(recurso, fila, parametros);
                recursos.Add(recurso);
            }
            return recursos;
        }

        [Fact]
        public void ConfiguraLosRecursosDesdeLasFilasDeLaTabla()
        {
            var recursos = ConfigurarInsumos(new ParametrosDeImportacion("Obra", carpeta, false, true, false));

            Assert.Equal(new[] { TipoDeRecurso.Material, TipoDeRecurso.ManoDeObra, TipoDeRecurso.Flete }, recursos.Select(r => r.Tipo).ToArray());
            var cemento = recursos[0];
            // The key is cut to the 25 characters of a project's key.
            Assert.Equal("01CEMENTO-GRIS-PORTLAND-", cemento.Clave.Substring(0, 24));
            Assert.Equal(25, cemento.Clave.Length);
            Assert.Equal(cemento.Clave, cemento.ImportId);
            Assert.Equal(cemento.Clave, cemento.ClaveNoNormalizada);
            Assert.Equal("Cemento gris", cemento.Descripcion);
            Assert.Equal("ton", cemento.Unidad.Oid);
            Assert.Equal("01", cemento.ClaveDePadre);
            Assert.Equal(2850.5m, cemento.CostoUnitario);
            Assert.Equal(2850.5m, cemento.AtributosImportados.CostoEnLaSiguiente);
            Assert.Equal(1.0, cemento.Cantidad);
            Assert.Equal(0, cemento.ImpuestoIVA);
            Assert.True(cemento.AtributosImportados.CategoriaFSRAsignada);
            Assert.False(cemento.AtributosImportados.SalarioImportado);
            Assert.Equal(4, cemento.CalculosDecimales.Costos);
            Assert.Equal(3, cemento.CalculosDecimales.CantidadesEnPresupuesto);
            Assert.Equal(0m, recursos[2].CostoUnitario);
        }

        [Fact]
        public void ConPrincipalLigadoSinCantidadesLaManoDeObraTomaElSalarioDeSuCategoria()
        {
            contexto.IngresarSalarioAlRecurso = true;
            contexto.PrincipalLigado = new DataTable("PRINCIPAL");
            contexto.EmpresaActual.Id = 3;
            var manoDeObra = contexto.ProyectoPropuesta.ConfiguracionManoDeObra;
            manoDeObra.CategoriaFasar = "PEON";
            manoDeObra.Salarios[(3, "PEON")] = 512.75m;
            manoDeObra.Salarios[(1, "PEON")] = 999m;

            var recursos = ConfigurarInsumos(new ParametrosDeImportacion("Obra", carpeta, false, false, false));

            var peon = recursos[1];
            Assert.Equal(512.75m, peon.CostoUnitario);
            Assert.True(peon.AtributosImportados.SalarioImportado);

            // With linked quantities the source's price stands.
            contexto.RenglonesDeCantidadLigado = new DataTable("CANTIDADES");
            Assert.Equal(480m, ConfigurarInsumos(new ParametrosDeImportacion("Obra", carpeta, false, false, false))[1].CostoUnitario);
        }

        [Fact]
        public void ConfiguraElContratoDeLaFilaDelRecurso()
        {
            var tabla = new DataTable("CONTRATOS");
            foreach (var columna in new[] { "clave102", "nombrecom", "cvenivpad", "clavecontrato", "nombre" })
                tabla.Columns.Add(columna);
            tabla.Rows.Add("03ACERO", "Acero de refuerzo", null, "CT-07", "Suministro de acero");
            var configurador = new ConfiguradorDeRecursos();
            var acero = new RecursoFactory().CrearRecurso(TipoDeRecurso.Material, configuracion);
            configurador.Configurar(acero, tabla.Rows[0], new ParametrosDeImportacion("Obra", carpeta, false, true, false));
            var contrato = new RecursoFactory().CrearRecurso(TipoDeRecurso.Contrato, configuracion);

            configurador.ConfigurarContrato(contrato, " (contrato)", "Acero", acero, 1m);

            Assert.Equal("CT-07", contrato.Clave);
            Assert.Equal("03ACERO", contrato.ClaveDePadre);
            Assert.Equal("Suministro de acero (contrato)", contrato.Descripcion);
            Assert.Equal("LOTE", contrato.Unidad.Oid);
            Assert.Equal(1m, contrato.CostoUnitario);
            Assert.Equal(TipoDeRecurso.Contrato, contrato.Tipo);
            Assert.Equal("Pesos", contrato.Moneda.Nombre);
            Assert.False(contrato.ValidacionHabilitada);
            Assert.Equal("CT-07", contrato.AtributosImportados.ClaveImportada);
        }

        [Fact]
        public void GuardaLosRecursosEnLaBaseDeDatosDelProyecto()
        {
            const string baseDeDatos = "opus_t007";
            var servidor = new InfoConexion("localhost", "opus", "opus", false);
            var xdgAnterior = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", carpeta);
            try
            {
                new SqlServerManagerServer(servidor).DropDatabase(baseDeDatos);
                var helper = new OpusDBHelper(servidor);
                helper.CrearBaseDeDatos(baseDeDatos);
                // The project's natures of resources are in its database.
                using (var fabrica = helper.GenerarEsquemaBD(baseDeDatos).BuildSessionFactory())
                using (var sesion = fabrica.OpenSession())
                {
                    foreach (var naturaleza in configuracion.Naturalezas)
                        sesion.Save(naturaleza);
                    sesion.Flush();
                }
                contexto.Proyecto = new ProjectSessionInfo
                {
                    ProjectSessionId = contexto.IdSesion, DataBaseName = baseDeDatos, Path = "localhost", UserId = "opus", Password = "opus"
                };

                new PersistenciaDeRecursos().GuardarRecursos(ConfigurarInsumos(new ParametrosDeImportacion("Obra", carpeta, false, true, false)));

                var guardados = new DataTable();
                using (var conexion = new NpgsqlConnection(SQLServerConnectionStringFactory.Create(servidor, baseDeDatos)))
                using (var adaptador = new NpgsqlDataAdapter("SELECT Clave, Descripcion, CostoUnitario, UnidadMedida, TipoRecurso FROM Recurso ORDER BY Clave", conexion))
                    adaptador.Fill(guardados);
                Assert.Equal(new[] { "00PEON", "01CEMENTO-GRIS-PORTLAND-E", "08ACARREO" }, guardados.Rows.Cast<DataRow>().Select(r => (string)r[0]));
                Assert.Equal("Peón", guardados.Rows[0][1]);
                Assert.Equal(480m, guardados.Rows[0][2]);
                Assert.Equal("ton", guardados.Rows[1][3]);
                Assert.Equal((int)TipoDeRecurso.Flete, guardados.Rows[2][4]);
            }
            finally
            {
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", xdgAnterior);
                Npgsql.NpgsqlConnection.ClearAllPools();
                new SqlServerManagerServer(servidor).DropDatabase(baseDeDatos);
            }
        }
    }
}
