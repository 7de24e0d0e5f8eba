using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using Jalrerex.Commons.Services.ProcessInformation;
using Opus.BusinessDomain.Presupuesto;
using Opus.BusinessDomain.Recursos;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Servicios;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;
using Xunit;

// The import's context is one per process (the one created last), so the tests run one after the other.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Opus.Planet.Importador.Tests
{
    /// <summary>
    /// The budget rows of the work programme, from the source's tables 1, 2, 3, 4, A and S (their column names are
    /// longer than a DBF field's, so the tables are made here as the source gives them).
    /// </summary>
    public class RenglonesDePresupuestoTests
    {
        private static List<DataRow> Tabla(string nombre, string columnas, params object[][] filas)
        {
            var tabla = new DataTable(nombre);
            foreach (var columna in columnas.Split(','))
            {
                var partes = columna.Split(':');
                tabla.Columns.Add(partes[0], partes.Length == 1 ? typeof(string) : partes[1] == "int" ? typeof(int) : typeof(decimal));
            }
            foreach (var fila in filas)
                tabla.Rows.Add(fila);
            tabla.AcceptChanges();
            return tabla.Rows.Cast<DataRow>().ToList();
        }

        [Fact]
        public void ConstruyeLosRenglonesConSusInsumosYActividades()
        {
            var cemento = new RecursoMaterial { Clave = "CEM", ImportId = "01CEM" };
            var peon = new RecursoManoDeObra { Clave = "PEON", ImportId = "00PEON" };
            var contexto = new ContextoDeImportacion(Guid.NewGuid().ToString())
            {
                ParametrosDeImportacion = new ParametrosDeImportacion("Obra", "obra", true, false, false),
                RecursosConvertidos = new List<Recurso> { cemento, peon },
                IdProyectoEnBD = 7,
                ListaTabla1 = Tabla("TABLA1", "identificador:int,jerarquia:int,descripcion,cantidad:dec,suministro2",
                    new object[] { 1, 0, "Cimentación", 0m, "" },
                    new object[] { 2, 1, "Zapata corrida", 12.5m, "31" },
                    new object[] { 3, 1, "Dala de desplante", 30m, "32" }),
                ListaTabla2 = Tabla("TABLA2", "jerarquia:int,suministro,concepto,cantidad:dec",
                    new object[] { 2, "2", "402", 1.5m },
                    new object[] { 2, "1", "401", 0.35m },
                    new object[] { 3, "1", "401", 0.2m },
                    new object[] { 3, "-1", "402", 5m }),
                ListaTabla3 = Tabla("TABLA3", "identificador,clave,numero,descripcion",
                    new object[] { "30", "CIM", "0", "CIMENTACION" },
                    new object[] { "31", "CIM-01", "1", "Zapata corrida" },
                    new object[] { "32", "CIM-02", "1", "Dala de desplante" }),
                ListaTabla4 = Tabla("TABLA4", "identificador,clave", new object[] { "401", "CEM" }, new object[] { "402", "PEON" }),
                ListaTablaS = Tabla("TABLAS", "identificador,clave", new object[] { "401", "01CEM" }, new object[] { "402", "00PEON" }),
                ListaTablaA = Tabla("TABLAA", "identificador,clave,umed,actividad1,inicio_1,fin_1,volumen_1:dec,actividad2,inicio_2,fin_2,volumen_2:dec",
                    new object[] { "31", "P-31", "m3", "Excavación", "20240301", "20240310", 12.5m, "Colado", "20240311", "20240315", 12.5m },
                    new object[] { "32", "P-32", "m", "Armado", "20240320", "20240318", 30m, "", "", "", 0m }),
                ListaRenglonesDeTabla2 = new Dictionary<int, string> { { 2, "P-31" }, { 3, "P-32" } },
                MapeoClaves = new Dictionary<string, string> { { "P-31", "C-001" }, { "P-32", "C-002" } }
            };

            using (var informacion = new ProcessInformationService())
            {
                var idBloque = new BuscadorRenglonesDePresupuesto(informacion).BuscarRenglones(true);

                var programa = contexto.ProgramaDeObraService;
                Assert.Equal(7, programa.IdProyecto);
                Assert.Equal(new[] { "C-001", "C-002" }, programa.Renglones.Select(r => r.Clave).ToArray());
                Assert.All(programa.Renglones, r => Assert.IsType<PrecioUnitario>(r));
                Assert.All(programa.Renglones, r => Assert.Equal("CIM", r.ClaveDelPadre));
                var zapata = programa.Renglones[0];
                Assert.Equal("Zapata corrida", zapata.Descripcion);
                Assert.Equal(12.5m, zapata.CapacidadDeObra);
                // Inputs in the order of their supply number, through tables 4 and S to the converted resources.
                Assert.Equal(new Recurso[] { cemento, peon }, zapata.Insumos.Select(i => i.Recurso).ToArray());
                Assert.Equal(new[] { 0.35m, 1.5m }, zapata.Insumos.Select(i => i.Cantidad).ToArray());
                Assert.Equal(new Recurso[] { cemento }, programa.Renglones[1].Insumos.Select(i => i.Recurso).ToArray());
                Assert.Equal("C-002", programa.HojaDeObra["C-002"]);
                Assert.Equal(programa.Renglones.Cast<RenglonDePresupuesto>(), contexto.ContextoDeProyecto.Explosivos);

                // Both activities of the first concept are on its row, which spans them; the second's period ends before it starts.
                Assert.Equal(new[] { "C-001/Excavación", "C-001/Colado" }, programa.Actividades.Select(a => a.Clave + "/" + a.Actividad).ToArray());
                Assert.Equal(new DateTime(2024, 3, 1), zapata.FechaInicio);
                Assert.Equal(new DateTime(2024, 3, 15), zapata.FechaFin);
                Assert.Contains("Actividades con fechas: 2, del 01/03/2024 al 15/03/2024.", programa.ResultadoOperacion.ResultadoInfo.Descripcion);
                var lineas = informacion.Information.ObtenerLineas(idBloque);
                Assert.Equal("Inicio Busqueda de renglones...", lineas.First());
                Assert.Contains("Clave: P-32 Inicio: 20240320 Fin: 20240318", lineas);
                Assert.Equal("Fin Búsqueda de renglones...", lineas.Last());
                Assert.Equal(0, informacion.Spin.EnCurso);
            }
        }
    }
}
