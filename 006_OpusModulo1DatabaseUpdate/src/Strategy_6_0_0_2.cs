/*
 * Update runs three steps in order on equipment budget data. Two updates put a fixed placeholder
 * date in both date columns: on other-resource rows with no OtrosRecursos, and on operation rows
 * with no Operador. ProcesarCostosHorario then gives each unprocessed hourly-cost history group a
 * new id from ExecuteHiLoScalar, marks its rows with Ha_Existe = 1, and records the group's latest
 * costs in HA_EQUIPO_PRESUPUESTO_CATALOGO.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.Commons.CommonTypes;
using JalreRex.Commons.CommonTypes.Interfaces;
using JalreRex.Commons.Services.ApplicationService;
using JalreRex.Commons.Services.Security;
using JalreRex.Commons.Services.SingleSignOn;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows;
using Opus.BusinessDomain.Windows.Services;
using System;
using System.Data;
using System.Data.SqlClient;
using System.Globalization;
using System.Windows.Forms;
using omp = Opus.BusinessDomain.MetaDataConstraint.MensajesOpusMotoresConstraint;
using Opus.BusinessDomain.ManejadorReportes.Comunicacion;
using JalreRex.Commons.Utils;
using Opus.BusinessDomain.Windows.Services.ControlPresentation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation.HandlerMenu;
using JalreRex.DataBaseUpdate;
using Opus.BusinessDomain.ControlPresentation;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_6_0_0_2 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            this.LimpiarEquipoOtrosConsumos();
            this.LimpiarEquipoOperacion();
            this.ProcesarCostosHorario();
        }

        #region Private Methods
        private void LimpiarEquipoOtrosConsumos()
        {
            // Both date columns receive the same fixed placeholder date.
            const string fechas = "2000-01-01 00:00:00.0";
            var query = $@"UPDATE {EquipoPresupuestoOtrosRecursos} SET {FechaInicial} = '{fechas}', {FechaFinal} = '{fechas}' WHERE {OtrosRecursos} IS NULL";

            this.ExecuteCustomProcedure(query);
        }

        private void LimpiarEquipoOperacion()
        {
            const string fechas = "2000-01-01 00:00:00.0";
            // Same placeholder date as above, applied to operation rows with no Operador.
            var query = $@"UPDATE {EquipoPresupuestoOperacionMaquina} SET {FechaInicial} = '{fechas}', {FechaFinal} = '{fechas}' WHERE {Operador} IS NULL";

            this.ExecuteCustomProcedure(query);
        }

        private void ProcesarCostosHorario()
        {
            // Only groups that have a row with Ha_Existe still null are picked up. The loop sets
            // Ha_Existe to 1, so a rerun skips groups already processed.
            var query = $@"SELECT DISTINCT({HistoriaCostoHorario}) {Periodos} FROM {EquipoPresupuestoCatalogo} WHERE {Ha_Existe} IS NULL ORDER BY {HistoriaCostoHorario}";
            var historiaCostosHorario = this.ObtenerDT(query);

            if (historiaCostosHorario.Rows.Count == 0)
            {
                return;
            }

            // Numbers the inserted history rows 1, 2, 3 and so on, in ascending order of the old
            // ids.
            int consecutivo = 1;

            foreach (DataRow dr in historiaCostosHorario.Rows)
            {
                var historiaCostoHorarioId = Convert.ToInt32(dr[Periodos]);
                // One new id per group, obtained by passing the table name to ExecuteHiLoScalar.
                var hi = this.ExecuteHiLoScalar(Tables.HA_EQUIPO_PRESUPUESTO_CATALOGO);

                // Moves every row with the old id to the new id. This must run before the next
                // SELECT, which filters on the new id.
                query = $@"UPDATE {EquipoPresupuestoCatalogo}
                            SET {HistoriaCostoHorario} = {hi}, {Ha_Existe} = 1
                            WHERE {HistoriaCostoHorario} = {historiaCostoHorarioId}";

                this.ExecuteCustomProcedure(query);

                // The most recently updated row of the group supplies the costs.
                query = $@"SELECT TOP 1 {CostoHorario}, {PrecioHorario}, {TipoCambio}
                            FROM {EquipoPresupuestoCatalogo}
                            WHERE {HistoriaCostoHorario} = {hi}
                            ORDER BY {Actualizado} DESC";

                var equipoCatalogo = this.ObtenerDT(query);

                // The group came from existing rows that were just moved to hi, so this SELECT
                // finds at least one row.
                var equipo = equipoCatalogo.Rows[0];

                var costoHorario = Convert.ToDecimal(equipo[CostoHorario]);
                var precioHorario = Convert.ToDecimal(equipo[PrecioHorario]);
                var tipoCambio = Convert.ToInt32(equipo[TipoCambio]);

                // Amounts use InvariantCulture so the SQL gets a period as the decimal mark. For
                // old ids 5 and 9 with new ids 100 and 101, the inserts begin (100, 1, 1, …) and
                // (101, 1, 2, …).
                query = $@"INSERT INTO {Tables.HA_EQUIPO_PRESUPUESTO_CATALOGO} VALUES ({hi}," +
                        $"1, {consecutivo}, {costoHorario.ToString(CultureInfo.InvariantCulture)}, {precioHorario.ToString(CultureInfo.InvariantCulture)}, {tipoCambio})";

                this.ExecuteCustomProcedure(query);

                consecutivo++;
            }
        }

        private DataTable ObtenerDT(string query)
        {
            var dt = GetCustomDataTable(query, "query");

            return dt;
        }

        private void EjecutaSQL(string sqlQuery)
        {
            // Runs the query through GetCustomDataTable and passes the result to Update on the
            // EQUIPO_PRESUPUESTO adapter, using commands from SqlCommandBuilder.
            var adapter = GetDataAdapter(Tables.EQUIPO_PRESUPUESTO);
            var commandBuilder = new SqlCommandBuilder(adapter);
            var dt = GetCustomDataTable(sqlQuery);
            adapter.Update(dt);
        }

        private int GetNextHi()
        {
            // Passes MAX(Hi) of FamiliasInegi, aliased with the Tabla name, to ExecuteHiLoScalar.
            var query = $@"SELECT MAX(Hi) {Tabla} FROM {Tables.FamiliasInegi}";

            return this.ExecuteHiLoScalar(query);
        }

        #endregion
    }
}
