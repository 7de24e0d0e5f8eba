/*
 * When DatosGeneralesCierre has at least one row, sets the IVA of all its rows to a single IVA
 * value already present in the table, or to 0 when every IVA is null.
 */
using Jalrerex.Windows.ProjectSession;
using JalreRex.Commons.CommonTypes;
using JalreRex.Commons.Services.ApplicationService;
using JalreRex.Commons.Services.Security;
using JalreRex.DataBaseUpdate;
using JalreRex.Windows.ProjectSession;
using Opus.BusinessDomain;
using Opus.BusinessDomain.ControlPresentation;
using Opus.BusinessDomain.Windows;
using Opus.BusinessDomain.Windows.Services;
using Opus.BusinessDomain.Windows.Services.ControlPresentation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation;
using Opus.BusinessDomain.Windows.Services.HandlerNavigation.HandlerMenu;
using System;
using System.Windows.Forms;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_6_0_0_10 : BasicUpdateStrategy
    {
        public override void Update(string version)
        {
            if(ExistenEstimaciones())
            {
                decimal impuesto = ObtenerImpuesto();
                // InvariantCulture keeps a period as the decimal mark in the SQL text. For
                // example, 0.16 is written as 0.16, not 0,16, even under a culture that uses
                // commas.
                string query = $@"UPDATE {DatosGeneralesCierre} SET {IVA} = {impuesto.ToString(System.Globalization.CultureInfo.InvariantCulture)}";
                EjecutarQuery(query, impuesto);
            }
        }

        private bool ExistenEstimaciones()
        {
            var estimaciones = this.GetCustomDataTable($@"SELECT TOP 1 * FROM {DatosGeneralesCierre}", "estimaciones");

            // TOP 1 is enough because only the existence of a row matters.
            return estimaciones.Rows.Count > 0;
        }

        private decimal ObtenerImpuesto()
        {
            // There is no ORDER BY, so when rows hold different non-null IVA values, which one is
            // taken is up to SQL Server.
            var impuesto = this.GetCustomDataTable($@"SELECT TOP 1 {IVA} FROM {DatosGeneralesCierre} WHERE {IVA} IS NOT NULL", "impuesto");

            // If there is no non-null IVA, the result is 0.
            return impuesto.Rows.Count > 0 ? Convert.ToDecimal(impuesto.Rows[0][0]) : 0M;
        }

        private void EjecutarQuery(string query, decimal impuesto)
        {
            this.ExecuteCustomProcedure(query);
        }
    }
}
