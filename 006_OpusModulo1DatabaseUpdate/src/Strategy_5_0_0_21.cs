/*
 * Links report views to control presentations. UpdateVistaReporte walks a fixed list of
 * presentation Oids, each paired with a view name. For each pair it checks that the Oid exists in
 * ControlPresentacionBase, then writes it into ControlPresentacionPlantilla of every VistaReporte
 * row whose NombreVista matches. Oids that are not found are skipped without error. Nothing is
 * inserted, so a view name that is missing from VistaReporte simply updates no rows. Each pair is
 * handled independently of the others.
 */
using JalreRex.Commons.Services.ApplicationService;
using Opus.BusinessDomain;
using Opus.BusinessDomain.Windows;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using JalreRex.Commons.Services.Security;
using Opus.BusinessDomain.Windows.Services;
using System.Data.SqlClient;
using JalreRex.Commons.Utils;

namespace Opus.Modulo1.DatabaseUpdate
{
    public partial class Strategy_5_0_0_21 : ModuloUnoUpdateStrategy
    {
        #region private structs

        /// <summary>
        /// Pairs a ControlPresentacionBase Oid with the VistaReporte view name it is assigned to.
        /// Because the struct is private, it is used only for the list in UpdateVistaReporte.
        /// </summary>
        private struct Presentation
        {
            /// <summary>
            /// The Oid used both to look up the presentation and as the value to write.
            /// </summary>
            public int Oid { get; set; }
            /// <summary>
            /// Compared against NombreVista exactly as written in the UPDATE.
            /// </summary>
            public string VistaNombre { get; set; }
        }

        #endregion

        public override void Update(string version)
        {
            this.UpdateVistaReporte();
        }

        /// <summary>
        /// Sets the presentation id on every VistaReporte row with this view name. Apostrophes in
        /// the name are doubled so the name stays a single SQL string literal; for example, a'b
        /// becomes a''b.
        /// </summary>
        private void AsignarControlPresentationEnVistaReporte(int controlPresentationId, string vistaNombre)
        {
            string query = $@"UPDATE {VistaReporte}
                                SET {ControlPresentacionPlantilla} = {controlPresentationId}
                                WHERE {NombreVista} = '{vistaNombre.Replace("'", "''")}'";

            this.ExecuteCustomProcedure(query);
        }

        private void UpdateVistaReporte()
        {
            // Each of the 26 pairs is listed explicitly, because the Oids skip values such as 84
            // and 91 to 108. The same view name never appears twice, so no later entry overwrites
            // an earlier one.
            var vistaNombres = new List<Presentation>()
            {
                new Presentation
                {
                    Oid = 78, VistaNombre = "EdicionNumerosGeneradoresConcepto"
                },
                new Presentation
                {
                    Oid = 79, VistaNombre = "EdicionNumerosGeneradoresFinancieroConcepto"
                },
                new Presentation
                {
                    Oid = 80, VistaNombre = "EdicionNumerosGeneradoresFinancieroPartida"
                },
                new Presentation
                {
                    Oid = 81, VistaNombre = "EdicionNumerosGeneradoresPartida"
                },
                new Presentation
                {
                    Oid = 82, VistaNombre = "VisorNumerosGeneradoresPartidaConsolidado"
                },
                new Presentation
                {
                    Oid = 83, VistaNombre = "VisorNumerosGeneradoresPartidaCentroCostos"
                },
                new Presentation
                {
                    Oid = 85, VistaNombre = "EdicionNumerosGeneradoresPPV"
                },
                new Presentation
                {
                    Oid = 86, VistaNombre = "VisorNumerosGeneradoresPartidaPPVDetallado"
                },
                new Presentation
                {
                    Oid = 87, VistaNombre = "VisorNumerosGeneradoresPartidaPPVDesglosado"
                },
                new Presentation
                {
                    Oid = 88, VistaNombre = "VisorNumerosGeneradoresPartidaPPVParcial"
                },
                new Presentation
                {
                    Oid = 89, VistaNombre = "VisorNumerosGeneradoresPartidaPPVPaquete"
                },
                new Presentation
                {
                    Oid = 90, VistaNombre = "VisorNumerosGeneradoresPartidaPPVTotal"
                },
                new Presentation
                {
                    Oid = 109, VistaNombre = "VisorNumerosGeneradoresPartidaResumenAvancePC"
                },
                new Presentation
                {
                    Oid = 113, VistaNombre = "EdicionNumerosGeneradoresFisicoPartida"
                },
                new Presentation
                {
                    Oid = 114, VistaNombre = "EdicionNumerosGeneradoresFisicoConcepto"
                },
                new Presentation
                {
                    Oid = 115, VistaNombre = "VisorExpresioneConsolidadoFisicoP"
                },
                new Presentation
                {
                    Oid = 116, VistaNombre = "VisorExpresioneConsolidadoFisicoC"
                },
                new Presentation
                {
                    Oid = 120, VistaNombre = "VisorExpresioneConsolidadoFisicoCP"
                },
                new Presentation
                {
                    Oid = 121, VistaNombre = "VisorExpresioneConsolidadoFisicoPC"
                },
                new Presentation
                {
                    Oid = 123, VistaNombre = "EdicionNumerosGeneradoresAcumuladoPartida"
                },
                new Presentation
                {
                    Oid = 124, VistaNombre = "EdicionNumerosGeneradoresAcumuladoConcepto"
                },
                new Presentation
                {
                    Oid = 125, VistaNombre = "VisorNumerosGeneradoresAcumuladoPartida"
                },
                new Presentation
                {
                    Oid = 126, VistaNombre = "VisorNumerosGeneradoresAcumuladoConcepto"
                },
                new Presentation
                {
                    Oid = 129, VistaNombre = "VisorOfertaPresupuestoV2"
                },
                new Presentation
                {
                    Oid = 130, VistaNombre = "VisorPlantillaOfertaV2"
                },
                new Presentation
                {
                    Oid = 131, VistaNombre = "VisorHojasCapturaV2"
                },
            };

            // Each entry costs one SELECT and, when the Oid exists, one UPDATE.
            foreach (var vistaNombree in vistaNombres)
            {
                // Filtering on the entry's Oid turns this query into an existence check for that
                // presentation.
                var query = $@"SELECT {Oid}, {NumeroControlPresentacion} FROM {ControlPresentacionBase} WHERE {Oid} = {vistaNombree.Oid}";

                var presentation = this.GetCustomDataTable(query, "presentation");

                // An Oid missing from ControlPresentacionBase leaves its view unchanged, rather
                // than pointing it at a row that does not exist.
                if (presentation.Rows.Count <= 0)
                {
                    continue;
                }

                // The Oid column of the fetched row is what gets written. For entry 78, that is
                // the row found by Oid = 78, applied to views named
                // EdicionNumerosGeneradoresConcepto.
                var controlPresentationId = Convert.ToInt32(presentation.Rows[0]["Oid"]);

                this.AsignarControlPresentationEnVistaReporte(controlPresentationId, vistaNombree.VistaNombre);
            }
        }
    }
}
