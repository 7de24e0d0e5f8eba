/*
 * Fills the hourly-cost columns of every ModuloUno.CatalogoEquipo row from that row's own
 * percentage columns. UpdateCostosHorario loads all rows and copies each row's waiting and
 * inactive percentages into a Factores value. It then lays them out as fourteen triples of waiting
 * value, 0 and inactive value, followed by the Oid. Generated parameter names @p0 to @p42 are
 * formatted into an UPDATE whose SET list follows the same order, so the array layout and the SQL
 * text must change together. Commands come from the shared UniqueConn through ObtenerCommand.
 */
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Runtime.CompilerServices;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_3_0_0_78 : ModuloUnoUpdateStrategy
    {
        /// <summary>
        /// Holds one row's factors: fourteen cost concepts, each with a decimal waiting (EnEspera)
        /// percentage and a decimal inactive (Inactivo) percentage.
        /// </summary>
        private struct Factores
        {
            public decimal PorcentajeDeDepreciacionEnEspera { get; set; }
            public decimal PorcentajeDeDepreciacionInactivo { get; set; }

            public decimal PorcentajeDeInversionEnEspera { get; set; }
            public decimal PorcentajeDeInversionInactivo { get; set; }

            public decimal PorcentajeDeSeguroEnEspera { get; set; }
            public decimal PorcentajeDeSeguroInactivo { get; set; }

            public decimal PorcentajeDeMantenimientoEnEspera { get; set; }
            public decimal PorcentajeDeMantenimientoInactivo { get; set; }

            public decimal PorcentajeDeAlmacenamientoEnEspera { get; set; }
            public decimal PorcentajeDeAlmacenamientoInactivo { get; set; }

            public decimal PorcentajeDeOtrosCargosFijosEnEspera { get; set; }
            public decimal PorcentajeDeOtrosCargosFijosInactivo { get; set; }

            public decimal PorcentajeDeCombustibleEnEspera { get; set; }
            public decimal PorcentajeDeCombustibleInactivo { get; set; }

            public decimal PorcentajeDeLubricanteEnEspera { get; set; }
            public decimal PorcentajeDeLubricanteInactivo { get; set; }

            public decimal PorcentajeDeLlantasEnEspera { get; set; }
            public decimal PorcentajeDeLlantasInactivo { get; set; }

            public decimal PorcentajeDePiezasEspecialesEnEspera { get; set; }
            public decimal PorcentajeDePiezasEspecialesInactivo { get; set; }

            public decimal PorcentajeDeCapacidadInstaladaEnEspera { get; set; }
            public decimal PorcentajeDeCapacidadInstaladaInactivo { get; set; }

            public decimal PorcentajeDeOtrosConsumosEnEspera { get; set; }
            public decimal PorcentajeDeOtrosConsumosInactivo { get; set; }

            public decimal PorcentajeDeOtrasFuentesDeEnergiaEnEspera { get; set; }
            public decimal PorcentajeDeOtrasFuentesDeEnergiaInactivo { get; set; }

            public decimal PorcentajeDeOperacionEnEspera { get; set; }
            public decimal PorcentajeDeOperacionInactivo { get; set; }

        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            UpdateCostosHorario();
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void UpdateCostosHorario()
        {
            // The database columns end in Espera rather than EnEspera and some omit the De, so
            // each assignment below maps a column to its property by hand.
            var query = @"
                SELECT
                	equipo.Oid,
                	equipo.PorcentajeDeDepreciacionEspera,
	                equipo.PorcentajeDeDepreciacionInactivo,
                	equipo.PorcentajeDeInversionEspera,
	                equipo.PorcentajeDeInversionInactivo,
                	equipo.PorcentajeDeSeguroEspera,
	                equipo.PorcentajeDeSeguroInactivo,
                	equipo.PorcentajeDeMantenimientoEspera,
	                equipo.PorcentajeDeMantenimientoInactivo,
                	equipo.PorcentajeAlmacenamientoEspera,
	                equipo.PorcentajeAlmacenamientoInactivo,
                	equipo.PorcentajeOtrosCargosFijosEspera,
	                equipo.PorcentajeOtrosCargosFijosInactivo,
                	equipo.PorcentajeDeCombustibleEspera,
	                equipo.PorcentajeDeCombustibleInactivo,
                	equipo.PorcentajeLubricanteEspera,
	                equipo.PorcentajeLubricanteInactivo,
                	equipo.PorcentajeLlantasEspera,
	                equipo.PorcentajeLlantasInactivo,
                	equipo.PorcentajeDePiezasEspecialesEspera,
	                equipo.PorcentajeDePiezasEspecialesInactivo,
                	equipo.PorcentajeCapacidadInstaladaEspera,
	                equipo.PorcentajeCapacidadInstaladaInactivo,
                	equipo.PorcentajeOtrosConsumosEspera,
	                equipo.PorcentajeOtrosConsumosInactivo,
                	equipo.PorcentajeOtrasFuentesDeEnergiaEspera,
	                equipo.PorcentajeOtrasFuentesDeEnergiaInactivo
                FROM
	                ModuloUno.CatalogoEquipo equipo
                ";

            // ObtenerCommand gives a bare command; the adapter opens and closes the connection
            // itself if it is closed.
            var cmd = ObtenerCommand();

            cmd.CommandText = query;
            var adapter = new SqlDataAdapter(cmd);
            var dt = new DataTable();
            adapter.Fill(dt);

            foreach (DataRow datos in dt.Rows)
            {
                // The unboxing casts require each column to hold a non-null SQL decimal. A NULL or
                // another numeric type throws InvalidCastException and ends the update at that
                // row. The select has no operation columns, so the two Operacion properties take
                // the OtrosCargosFijos values.
                var factores = new Factores
                {
                    PorcentajeDeAlmacenamientoEnEspera = (decimal)datos["PorcentajeAlmacenamientoEspera"],
                    PorcentajeDeAlmacenamientoInactivo = (decimal)datos["PorcentajeAlmacenamientoInactivo"],

                    PorcentajeDeCapacidadInstaladaEnEspera = (decimal)datos["PorcentajeCapacidadInstaladaEspera"],
                    PorcentajeDeCapacidadInstaladaInactivo = (decimal)datos["PorcentajeCapacidadInstaladaInactivo"],

                    PorcentajeDeCombustibleEnEspera = (decimal)datos["PorcentajeDeCombustibleEspera"],
                    PorcentajeDeCombustibleInactivo = (decimal)datos["PorcentajeDeCombustibleInactivo"],

                    PorcentajeDeDepreciacionEnEspera = (decimal)datos["PorcentajeDeDepreciacionEspera"],
                    PorcentajeDeDepreciacionInactivo = (decimal)datos["PorcentajeDeDepreciacionInactivo"],

                    PorcentajeDeInversionEnEspera = (decimal)datos["PorcentajeDeInversionEspera"],
                    PorcentajeDeInversionInactivo = (decimal)datos["PorcentajeDeInversionInactivo"],

                    PorcentajeDeLlantasEnEspera = (decimal)datos["PorcentajeLlantasEspera"],
                    PorcentajeDeLlantasInactivo = (decimal)datos["PorcentajeLlantasInactivo"],

                    PorcentajeDeLubricanteEnEspera = (decimal)datos["PorcentajeLubricanteEspera"],
                    PorcentajeDeLubricanteInactivo = (decimal)datos["PorcentajeLubricanteInactivo"],

                    PorcentajeDeMantenimientoEnEspera = (decimal)datos["PorcentajeDeMantenimientoEspera"],
                    PorcentajeDeMantenimientoInactivo = (decimal)datos["PorcentajeDeMantenimientoInactivo"],

                    PorcentajeDeOperacionEnEspera = (decimal)datos["PorcentajeOtrosCargosFijosEspera"],
                    PorcentajeDeOperacionInactivo = (decimal)datos["PorcentajeOtrosCargosFijosInactivo"],

                    PorcentajeDeOtrasFuentesDeEnergiaEnEspera = (decimal)datos["PorcentajeOtrasFuentesDeEnergiaEspera"],
                    PorcentajeDeOtrasFuentesDeEnergiaInactivo = (decimal)datos["PorcentajeOtrasFuentesDeEnergiaInactivo"],

                    PorcentajeDeOtrosCargosFijosEnEspera = (decimal)datos["PorcentajeOtrosCargosFijosEspera"],
                    PorcentajeDeOtrosCargosFijosInactivo = (decimal)datos["PorcentajeOtrosCargosFijosInactivo"],

                    PorcentajeDeOtrosConsumosEnEspera = (decimal)datos["PorcentajeOtrosConsumosEspera"],
                    PorcentajeDeOtrosConsumosInactivo = (decimal)datos["PorcentajeOtrosConsumosInactivo"],

                    PorcentajeDePiezasEspecialesEnEspera = (decimal)datos["PorcentajeDePiezasEspecialesEspera"],
                    PorcentajeDePiezasEspecialesInactivo = (decimal)datos["PorcentajeDePiezasEspecialesInactivo"],

                    PorcentajeDeSeguroEnEspera = (decimal)datos["PorcentajeDeSeguroEspera"],
                    PorcentajeDeSeguroInactivo = (decimal)datos["PorcentajeDeSeguroInactivo"],
                };

                // Concepts run in the order Depreciacion, Inversion, Seguro, Mantenimiento,
                // Almacenamiento, OtrosCargosFijos, Combustible, Lubricante, Llantas,
                // PiezasEspeciales, CapacidadInstalada, OtrosConsumos, OtrasFuentesDeEnergia,
                // Operacion. For concept k, index 3k holds the waiting value, 3k+1 the literal 0
                // for the ActivoGuardia column and 3k+2 the inactive value, and index 42 is the
                // Oid. Example: Seguro is concept 2, so its values sit at indexes 6, 7 and 8.
                var valores = new object[]
                {
                    factores.PorcentajeDeDepreciacionEnEspera,
                    0,
                    factores.PorcentajeDeDepreciacionInactivo,
                    factores.PorcentajeDeInversionEnEspera,
                    0,
                    factores.PorcentajeDeInversionInactivo,
                    factores.PorcentajeDeSeguroEnEspera,
                    0,
                    factores.PorcentajeDeSeguroInactivo,
                    factores.PorcentajeDeMantenimientoEnEspera,
                    0,
                    factores.PorcentajeDeMantenimientoInactivo,
                    factores.PorcentajeDeAlmacenamientoEnEspera,
                    0,
                    factores.PorcentajeDeAlmacenamientoInactivo,
                    factores.PorcentajeDeOtrosCargosFijosEnEspera,
                    0,
                    factores.PorcentajeDeOtrosCargosFijosInactivo,
                    factores.PorcentajeDeCombustibleEnEspera,
                    0,
                    factores.PorcentajeDeCombustibleInactivo,
                    factores.PorcentajeDeLubricanteEnEspera,
                    0,
                    factores.PorcentajeDeLubricanteInactivo,
                    factores.PorcentajeDeLlantasEnEspera,
                    0,
                    factores.PorcentajeDeLlantasInactivo,
                    factores.PorcentajeDePiezasEspecialesEnEspera,
                    0,
                    factores.PorcentajeDePiezasEspecialesInactivo,
                    factores.PorcentajeDeCapacidadInstaladaEnEspera,
                    0,
                    factores.PorcentajeDeCapacidadInstaladaInactivo,
                    factores.PorcentajeDeOtrosConsumosEnEspera,
                    0,
                    factores.PorcentajeDeOtrosConsumosInactivo,
                    factores.PorcentajeDeOtrasFuentesDeEnergiaEnEspera,
                    0,
                    factores.PorcentajeDeOtrasFuentesDeEnergiaInactivo,
                    factores.PorcentajeDeOperacionEnEspera,
                    0,
                    factores.PorcentajeDeOperacionInactivo,
                    datos["Oid"]
                };

                // Names are built as @p plus the index with the invariant culture, giving @p0
                // through @p42. They are kept in an object array so the array can be passed
                // directly as the format arguments.
                var nombres = new object[valores.Length];
                // A fresh command for each row keeps each row's 43 parameters separate.
                var actualizacion = ObtenerCommand();
                for (var i = 0; i < valores.Length; i++)
                {
                    nombres[i] = "@p" + i.ToString(CultureInfo.InvariantCulture);
                    actualizacion.Parameters.AddWithValue((string)nombres[i], valores[i]);
                }

                // Only parameter names are formatted into the SQL text, while the values travel as
                // parameters. Placeholder {i} receives @pi, so the last one yields WHERE Oid =
                // @p42.
                actualizacion.CommandText = string.Format("UPDATE ModuloUno.CatalogoEquipo SET CostoHorarioDepreciacionHoraActivoEspera = {0},  CostoHorarioDepreciacionHoraActivoGuardia = {1},  CostoHorarioDepreciacionHoraInactivo = {2},  CostoHorarioInversionHoraActivoEspera = {3},  CostoHorarioInversionHoraActivoGuardia = {4},  CostoHorarioInversionHoraInactivo = {5},  CostoHorarioSeguroHoraActivoEspera = {6},  CostoHorarioSeguroHoraActivoGuardia = {7},  CostoHorarioSeguroHoraInactivo = {8},  CostoHorarioMantenimientoHoraActivoEspera = {9},  CostoHorarioMantenimientoHoraActivoGuardia = {10},  CostoHorarioMantenimientoHoraInactivo = {11},  CostoHorarioAlmacenamientoHoraActivoEspera = {12},  CostoHorarioAlmacenamientoHoraActivoGuardia = {13},  CostoHorarioAlmacenamientoHoraInactivo = {14},  CostoHorarioOtrosCargosFijosHoraActivoEspera = {15},  CostoHorarioOtrosCargosFijosHoraActivoGuardia = {16},  CostoHorarioOtrosCargosFijosHoraInactivo = {17},  CostoHorarioCombustibleHoraActivoEspera = {18},  CostoHorarioCombustibleHoraActivoGuardia = {19},  CostoHorarioCombustibleHoraInactivo = {20},  CostoHorarioLubricanteHoraActivoEspera = {21},  CostoHorarioLubricanteHoraActivoGuardia = {22},  CostoHorarioLubricanteHoraInactivo = {23},  CostoHorarioLlantasHoraActivoEspera = {24},  CostoHorarioLlantasHoraActivoGuardia = {25},  CostoHorarioLlantasHoraInactivo = {26},  CostoHorarioPiezasEspecialesHoraActivoEspera = {27},  CostoHorarioPiezasEspecialesHoraActivoGuardia = {28},  CostoHorarioPiezasEspecialesHoraInactivo = {29},  CostoHorarioCapacidadInstaladaHoraActivoEspera = {30},  CostoHorarioCapacidadInstaladaHoraActivoGuardia = {31},  CostoHorarioCapacidadInstaladaHoraInactivo = {32},  CostoHorarioOtrosConsumosHoraActivoEspera = {33},  CostoHorarioOtrosConsumosHoraActivoGuardia = {34},  CostoHorarioOtrosConsumosHoraInactivo = {35},  CostoHorarioOtrasFuentesDeEnergiaHoraActivoEspera = {36},  CostoHorarioOtrasFuentesDeEnergiaHoraActivoGuardia = {37},  CostoHorarioOtrasFuentesDeEnergiaHoraInactivo = {38},  CostoHorarioOperacionHoraActivoEspera = {39},  CostoHorarioOperacionHoraActivoGuardia = {40},  CostoHorarioOperacionHoraInactivo = {41} WHERE Oid = {42};", nombres);

                // Each row is updated by its own statement; if one row throws, the rows before it
                // are already updated.
                actualizacion.ExecuteNonQuery();
            }
        }

        /// <summary>
        /// Every command here comes from UniqueConn, so all statements share one connection.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        SqlCommand ObtenerCommand()
        {
            return UniqueConn.CreateCommand();
        }

        /// <summary>
        /// Runs a query on a new command and fills a DataTable with the given name; the adapter
        /// opens the connection if needed.
        /// </summary>
        [MethodImpl(MethodImplOptions.NoInlining)]
        private DataTable ObtenerDT(string query, string name)
        {
            var cmd = ObtenerCommand();
            cmd.CommandText = query;
            var adapter = new SqlDataAdapter(cmd);
            var dt = new DataTable(name);
            adapter.Fill(dt);

            return dt;
        }
    }
}
