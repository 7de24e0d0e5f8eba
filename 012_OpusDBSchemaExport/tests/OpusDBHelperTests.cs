using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using Npgsql;
using Opus.BusinessDomain.Recursos;
using Opus.BusinessDomain.Recursos.Matrices;
using Xunit;

namespace Opus.DBSchemaExport.Tests
{
    /// <summary>
    /// The program makes a project's database and schema on the local PostgreSQL (made by .ci/postgres, login opus),
    /// and the given SQL of the exporter reads what the mappings write.
    /// </summary>
    public class OpusDBHelperTests : IDisposable
    {
        private const string Proyecto = "opus_t012";
        private static readonly InfoConexion Servidor = new InfoConexion("localhost", "opus", "opus", false);
        private readonly string carpeta = Path.Combine(Path.GetTempPath(), "opus012-" + Guid.NewGuid().ToString("N"));
        private readonly string xdgAnterior = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME");

        public OpusDBHelperTests()
        {
            // No saved settings: the program takes the default server (localhost, login opus).
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", carpeta);
            new SqlServerManagerServer(Servidor).DropDatabase(Proyecto);
        }

        public void Dispose()
        {
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", xdgAnterior);
            new SqlServerManagerServer(Servidor).DropDatabase(Proyecto);
        }

        private static DataTable Consulta(string sql)
        {
            using (var connection = new NpgsqlConnection(SQLServerConnectionStringFactory.Create(Servidor, Proyecto)))
            using (var adapter = new NpgsqlDataAdapter(sql, connection))
            {
                var table = new DataTable();
                adapter.Fill(table);
                return table;
            }
        }

        private static List<string> Tablas()
        {
            return Consulta("SELECT table_name FROM information_schema.tables WHERE table_schema = 'public'")
                .Rows.Cast<DataRow>().Select(r => (string)r[0]).ToList();
        }

        [Fact]
        public void ProgramMakesTheProjectDatabaseWithItsTables()
        {
            typeof(OpusDBHelper).Assembly.EntryPoint.Invoke(null, new object[] { new[] { Proyecto } });

            Assert.True(new SqlServerManagerServer(Servidor).ExistsDatabase(Proyecto));
            var tablas = Tablas();
            foreach (var tabla in new[] { "recurso", "manodeobra", "costohorario", "matrizderecursos", "recursocomponente",
                "renglondepresupuesto", "proyectopropuesta", "monedapropuesta", "hilo" })
                Assert.Contains(tabla, tablas);
        }

        [Fact]
        public void GivenSqlReadsTheResourcesTheMappingsWrite()
        {
            var helper = new OpusDBHelper(Servidor);
            helper.CrearBaseDeDatos(Proyecto);
            var config = helper.GenerarEsquemaBD(Proyecto);

            var cemento = new RecursoMaterial { Clave = "CEM-01", Descripcion = "Cemento", Unidad = new UnidadMedida("ton") };
            var equipo = new CostoHorario { Clave = "EQ-01", Descripcion = "Revolvedora", VidaEconomica = 1600 };
            var componente = new RecursoComponente(equipo.Matriz, cemento, 2.5m) { Indice = 1 };
            equipo.Matriz.Componentes.Add(componente);
            using (var factory = config.BuildSessionFactory())
            using (var session = factory.OpenSession())
            using (var tx = session.BeginTransaction())
            {
                session.Save(cemento);
                session.Save(equipo);
                tx.Commit();
            }

            // The exporter's queries, as 005 sends them.
            var componentes = Consulta("SELECT * FROM RecursoComponente WHERE MatrizDeRecursosId IN (SELECT DISTINCT RecursoId FROM Recurso WHERE TipoRecurso = 5)");
            var fila = Assert.Single(componentes.Rows.Cast<DataRow>());
            Assert.Equal(equipo.Oid, Convert.ToInt32(fila["MatrizDeRecursosId"]));
            Assert.Equal(cemento.Oid, Convert.ToInt32(fila["RecursoId"]));
            Assert.Equal(2.5m, Convert.ToDecimal(fila["Cantidad"]));
            var costoHorario = Consulta("SELECT * FROM CostoHorario WHERE RecursoId = " + equipo.Oid).Rows[0];
            Assert.Equal(1600m, Convert.ToDecimal(costoHorario["VidaEconomica"]));
            var recursos = Consulta("SELECT * FROM Recurso LEFT OUTER JOIN ManoDeObra ON Recurso.RecursoId = ManoDeObra.RecursoId");
            var material = recursos.Rows.Cast<DataRow>().Single(r => (string)r["Clave"] == "CEM-01");
            Assert.Equal("ton", material["UnidadMedida"]);
            Assert.Equal((int)TipoDeRecurso.Material, Convert.ToInt32(material["TipoRecurso"]));
        }

        [Fact]
        public void SchemaFromGivenMappingsOnlyAndDropKeepsTheDatabase()
        {
            var helper = new OpusDBHelper(Servidor);
            helper.CrearBaseDeDatos(Proyecto);
            helper.GenerarEsquemaBD(new[] { "Proyecto.hbm.xml" }, Proyecto);
            var tablas = Tablas();
            Assert.Contains("proyectopropuesta", tablas);
            Assert.DoesNotContain("recurso", tablas);

            helper.GenerarEsquemaBD(Proyecto);
            helper.TirarEsquemaBD(Proyecto);
            Assert.True(new SqlServerManagerServer(Servidor).ExistsDatabase(Proyecto));
            Assert.DoesNotContain("recurso", Tablas());
        }
    }
}
