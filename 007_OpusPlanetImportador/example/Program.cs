// Does the host's part for the importer (007): reads the DBF/FPT tables of a project folder, imports the resources
// of its resource table into a project database made by 012 (Opus.DBSchemaExport <project>), on the server of the
// saved settings, and builds the budget rows of a work programme from the source's hierarchy tables.
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using Jalrerex.Commons.Services.ProcessInformation;
using Jalrerex.Commons.Services.Utility.DataBaseManagement;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessComponents.Repositories;
using Opus.BusinessDomain.Propuesta;
using Opus.BusinessDomain.Recursos;
using Opus.Commons.Services;
using Opus.Commons.Settings;
using Opus.Planet.Importador.DominioOpusPlanet.Fabricas;
using Opus.Planet.Importador.DominioOpusPlanet.Servicios;
using Opus.Planet.Importador.DominioOpusPlanet.Tipos;
using Opus.Planet.Importador.LectorBinario.Servicios;

class Configuracion : IConfiguracionFabricaRecursos
{
    public IEnumerable<NaturalezaDeRecurso> Naturalezas { get; set; }
    public ConfiguracionManoObra ConfiguracionDeManoDeObra { get; } = new ConfiguracionManoObra();
    public ConfiguracionEquipo ConfiguracionDeEquipo { get; } = new ConfiguracionEquipo();
}

static class Program
{
    static void Main(string[] args)
    {
        string proyecto = args.Length > 0 ? args[0] : "EjemploImportacion";
        string carpeta = args.Length > 1 ? args[1] : Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Obra");

        // The tables of the folder, and the memo blocks PRUPA refers to.
        var tablas = new Dictionary<string, DataTable>();
        foreach (var archivo in new BuscadorArchivosDbf().Buscar(carpeta, "*").OrderBy(a => a.Name))
        {
            var tabla = new LectorArchivosDbf().LeerArchivo(Path.GetFileNameWithoutExtension(archivo.Name).ToUpperInvariant(), archivo.FullName);
            tablas[tabla.TableName] = tabla;
            Console.WriteLine("{0}: {1} registros", archivo.Name, tabla.Rows.Count);
            Console.WriteLine("  " + string.Join(" | ", tabla.Columns.Cast<DataColumn>().Select(c => c.ColumnName)));
            foreach (DataRow fila in tabla.Rows)
                Console.WriteLine("  " + string.Join(" | ", fila.ItemArray.Select(v => v is DateTime ? ((DateTime)v).ToString("yyyy-MM-dd") : Convert.ToString(v))));
        }
        var bloques = tablas["PRUPA"].Rows.Cast<DataRow>().Select(r => Convert.ToInt32(r["OBS_2"])).Where(b => b > 0).ToList();
        foreach (var bloque in new LectorCamposMemoDbf().ObtenerCamposMemo(Path.Combine(carpeta, "PRUPA.FPT"), bloques).Values)
            Console.WriteLine("PRUPA.FPT bloque {0}: {1}", bloque.IndiceDePosicion, bloque.ObtenerContenidoEnTexto());

        // The resources, into the project's database.
        var p = new SettingsModulo1().DbServerDefaultParams;
        var info = new InfoConexion(p.Path, p.UserId, p.Password, p.IntegratedSecurity);
        var contexto = new ContextoDeImportacion(Guid.NewGuid().ToString())
        {
            ParametrosDeImportacion = new ParametrosDeImportacion(proyecto, carpeta, true, false, false),
            Proyecto = new ProjectSessionInfo
            {
                ProjectSessionId = Guid.NewGuid().ToString(), ShortName = proyecto, Path = info.Server, UserId = info.Usuario,
                Password = info.Password, IntegratedSecurity = info.IntegratedSecurity,
                DataBaseName = DatabaseServicesFactory.BuildDatabaseNameFromInfoConexion(info, proyecto)
            }
        };
        ControlConexionRepository.ObtenerRepositorio<NHRecursoRepository>(contexto.Proyecto);
        var configuracion = new Configuracion();
        using (var sesion = ControlConexionRepository.ObtenerFabricaDeSesiones(contexto.Proyecto.ProjectSessionId).OpenSession())
        using (var transaccion = sesion.BeginTransaction())
        {
            configuracion.Naturalezas = sesion.QueryOver<NaturalezaDeRecurso>().List();
            if (!configuracion.Naturalezas.Any())
            {
                configuracion.Naturalezas = Enum.GetValues(typeof(TipoDeRecurso)).Cast<TipoDeRecurso>().Select(t => new NaturalezaDeRecurso(t) { Alias = t.ToString() }).ToList();
                foreach (var naturaleza in configuracion.Naturalezas)
                    sesion.Save(naturaleza);
            }
            transaccion.Commit();
        }
        var configurador = new ConfiguradorDeRecursos();
        foreach (DataRow fila in tablas["INSUMOS"].Rows)
        {
            var tipo = new LectorTipoDeRecursos().ObtenerTipo(((string)fila["CLAVE102"]).Substring(0, 2));
            var recurso = new RecursoFactory().CrearRecurso(tipo, configuracion);
            configurador.Configurar(recurso, fila, contexto.ParametrosDeImportacion);
            contexto.RecursosConvertidos.Add(recurso);
        }
        new PersistenciaDeRecursos().GuardarRecursos(contexto.RecursosConvertidos);
        using (var sesion = ControlConexionRepository.ObtenerFabricaDeSesiones(contexto.Proyecto.ProjectSessionId).OpenSession())
        {
            Console.WriteLine("Recursos en {0}:", contexto.Proyecto.DataBaseName);
            foreach (var recurso in sesion.QueryOver<Recurso>().OrderBy(r => r.Oid).Asc.List())
                Console.WriteLine("  {0,-10} {1,-20} {2,-10} {3,-6} {4,10:N2}", recurso.Clave, recurso.Descripcion, recurso.Tipo, recurso.Unidad, recurso.CostoUnitario);
        }

        // The budget rows. The source's hierarchy tables name their columns with more letters than a DBF field
        // holds (identificador, suministro2...): here they are as the source gives them.
        contexto.ListaTabla1 = Tabla("identificador:i,jerarquia:i,descripcion,cantidad:d,suministro2",
            new object[] { 1, 0, "Cimentación", 0m, "" }, new object[] { 2, 1, "Zapata corrida", 12.5m, "31" }, new object[] { 3, 1, "Dala de desplante", 30m, "32" });
        contexto.ListaTabla2 = Tabla("jerarquia:i,suministro,concepto,cantidad:d",
            new object[] { 2, "1", "401", 0.35m }, new object[] { 2, "2", "402", 1.2m }, new object[] { 3, "1", "403", 0.8m });
        contexto.ListaTabla3 = Tabla("identificador,clave,numero,descripcion",
            new object[] { "30", "CIM", "0", "CIMENTACION" }, new object[] { "31", "CIM-01", "1", "Zapata corrida" }, new object[] { "32", "CIM-02", "1", "Dala" });
        contexto.ListaTabla4 = Tabla("identificador,clave", new object[] { "401", "" }, new object[] { "402", "" }, new object[] { "403", "" });
        contexto.ListaTablaS = Tabla("identificador,clave", new object[] { "401", "01CEM" }, new object[] { "402", "00PEON" }, new object[] { "403", "00OFAL" });
        contexto.ListaTablaA = Tabla("identificador,clave,umed,actividad1,inicio_1,fin_1,volumen_1:d,actividad2,inicio_2,fin_2,volumen_2:d",
            new object[] { "31", "P-31", "m3", "Excavación", "20240301", "20240308", 12.5m, "Colado", "20240309", "20240312", 12.5m },
            new object[] { "32", "P-32", "m", "Armado", "20240315", "20240322", 30m, "", "", "", 0m });
        contexto.ListaRenglonesDeTabla2 = new Dictionary<int, string> { { 2, "P-31" }, { 3, "P-32" } };
        contexto.MapeoClaves = new Dictionary<string, string> { { "P-31", "C-001" }, { "P-32", "C-002" } };
        using (var informacion = new ProcessInformationService())
        {
            var idBloque = new BuscadorRenglonesDePresupuesto(informacion).BuscarRenglones(true);
            var programa = contexto.ProgramaDeObraService;
            Console.WriteLine("Programa de obra:");
            foreach (var renglon in programa.Renglones)
                Console.WriteLine("  {0} (de {1}) {2}, cantidad {3}, {4:yyyy-MM-dd} a {5:yyyy-MM-dd}; insumos: {6}", renglon.Clave, renglon.ClaveDelPadre,
                    renglon.Descripcion, renglon.CapacidadDeObra, renglon.FechaInicio, renglon.FechaFin,
                    string.Join(", ", renglon.Insumos.Select(i => i.Recurso.Clave + " x " + i.Cantidad)));
            foreach (var actividad in programa.Actividades)
                Console.WriteLine("  actividad {0}/{1}: {2:yyyy-MM-dd} a {3:yyyy-MM-dd}, {4} {5}", actividad.Clave, actividad.Actividad, actividad.Inicio, actividad.Fin, actividad.Volumen, actividad.UnidadDeMedida);
            Console.WriteLine(programa.ResultadoOperacion.ResultadoInfo.Descripcion.Trim());
            foreach (var linea in informacion.Information.ObtenerLineas(idBloque))
                Console.WriteLine("  " + linea);
        }
    }

    /// <summary>A table of the source: columns "name" (text), "name:i" (integer) or "name:d" (decimal).</summary>
    static List<DataRow> Tabla(string columnas, params object[][] filas)
    {
        var tabla = new DataTable();
        foreach (var columna in columnas.Split(','))
            tabla.Columns.Add(columna.Split(':')[0], columna.EndsWith(":i") ? typeof(int) : columna.EndsWith(":d") ? typeof(decimal) : typeof(string));
        foreach (var fila in filas)
            tabla.Rows.Add(fila);
        return tabla.Rows.Cast<DataRow>().ToList();
    }
}
