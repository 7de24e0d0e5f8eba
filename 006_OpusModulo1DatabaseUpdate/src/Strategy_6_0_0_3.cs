/*
 * Update replaces comma decimal marks with periods in work-unit text. It changes every
 * UnidadDeTrabajo in ESTADO_OBRA_CATALOGO_CONCEPTO, and every FormatoUnidadDeTrabajo in
 * ESTADO_OBRA_CONFIGURACION and CATALOGO_CURVAS_S that is non-empty and contains a comma. The
 * other members are helpers: a BinaryFormatter serializer for sets of date pairs, a delete of all
 * working-hour rows, and query runners.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.Commons.CommonTypes;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows.Services.ControlPresentation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation.HandlerMenu;
using Opus.BusinessDomain.ControlPresentation;
using Opus.BusinessDomain.Windows;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using JalreRex.Commons.Services.Security;
using omp = Opus.BusinessDomain.MetaDataConstraint.MensajesOpusMotoresConstraint;
using Opus.BusinessDomain.Windows.Services;
using JalreRex.Commons.Services.ApplicationService;
using System.Data;
using System.Runtime.Serialization.Formatters.Binary;
using System.IO;
using System.Data.SqlClient;
using JalreRex.Commons.Utils;
using JalreRex.Commons.Windows.OrderDocuments;
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_6_0_0_3 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            this.ProcesarUnidadesDeTrabajo();
        }

        #region Private Methods
        private void ProcesarUnidadesDeTrabajo()
        {
            // REPLACE changes every comma, so "1,5" becomes "1.5". Rows without a comma stay as
            // they are, and null stays null.
            var query = $@"UPDATE {Tables.ESTADO_OBRA_CATALOGO_CONCEPTO} SET {UnidadDeTrabajo} = REPLACE({UnidadDeTrabajo}, ',','.')";
            this.ExecuteCustomProcedure(query);

            // The WHERE clause limits writes to rows that actually change.
            query = $@"UPDATE {Tables.ESTADO_OBRA_CONFIGURACION} SET {FormatoUnidadDeTrabajo} = REPLACE({FormatoUnidadDeTrabajo}, ',','.') WHERE ISNULL({FormatoUnidadDeTrabajo}, '') <> '' AND CHARINDEX(',',{FormatoUnidadDeTrabajo}) <> 0";
            this.ExecuteCustomProcedure(query);

            query = $@"UPDATE {Tables.CATALOGO_CURVAS_S} SET {FormatoUnidadDeTrabajo} = REPLACE({FormatoUnidadDeTrabajo}, ',','.') WHERE ISNULL({FormatoUnidadDeTrabajo}, '') <> '' AND CHARINDEX(',',{FormatoUnidadDeTrabajo}) <> 0";
            this.ExecuteCustomProcedure(query);
        }

        /// <summary>
        /// Serializes the set of date pairs with BinaryFormatter and returns the bytes of the whole
        /// stream. Reading them back requires BinaryFormatter with the same type.
        /// </summary>
        public static byte[] Formatea(HashSet<(DateTime, DateTime)> x)
        {
            byte[] bytes;
            BinaryFormatter bf = new BinaryFormatter();
            using (var ms = new MemoryStream())
            {
                bf.Serialize(ms, x);
                ms.Position = 0;
                bytes = ms.ToArray();
            }

            return bytes;
        }

        private void BorraTablaHorariosDeTrabajo()
        {
            // Removes every row of HORARIO_DE_TRABAJO, with no filter.
            var query = $@"DELETE FROM {Tables.HORARIO_DE_TRABAJO}";
            this.ExecuteCustomProcedure(query);
        }

        private DataTable ObtenerDT(string query)
        {
            var dt = GetCustomDataTable(query);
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
        #endregion
    }
}
