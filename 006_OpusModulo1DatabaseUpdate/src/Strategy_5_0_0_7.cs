/*
 * Rebuilds the VistaReportePlantilla table from scratch. InitVistaReporteData deletes every row
 * and reads the Oid of the default report header. It then calls SaveVistaReports once per view
 * name, with the Excel template files that view exports. SaveVistaReports inserts one row per
 * file, numbering a view's files from 0. The thirteen calls therefore produce 23 rows, all tied to
 * the same header.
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
using System.Windows.Forms;
using JalreRex.Commons.Services.Security;
using omp = Opus.BusinessDomain.MetaDataConstraint.MensajesOpusMotoresConstraint;
using Opus.BusinessDomain.ManejadorReportes.VistaReporte;
using JalreRex.Commons.Services.ClientAgent;
using Opus.BusinessDomain.Windows.Services;
using JalreRex.Commons.Services.ApplicationService;
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_5_0_0_7 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
            this.InitVistaReporteData();
        }

        private void InitVistaReporteData()
        {
            // Deleting first means that, after this update, the table holds exactly the rows
            // inserted below, and running the update again does not duplicate them.
            string sql = $@"DELETE FROM {Tables.VistaReportePlantilla} ";
            this.ExecuteCustomProcedure(sql);

            // Read once and reused for every row inserted below.
            int encabezadoId = this.GetDefaultReportHeaderOid();

            this.SaveVistaReports("UbicacionHaciaVentaCentralV2", new string[] { "02 Catalogo de Actividades.xlsx" }, encabezadoId);
            this.SaveVistaReports("UbicacionYAcopioAPLATAV2", new string[] { "04 Clasificacion de Obra.xlsx" }, encabezadoId);
            this.SaveVistaReports("VisorLaboratorioCurvaSV2", new string[] { "05 Curvas S de Programa + Concepto.xlsx" }, encabezadoId);
            this.SaveVistaReports("VisorOfertaPresupuestoV2", new string[] { "Formatos/03 Desglose de precios unitario_ Est.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.CAPTURA_DE_FSR, new string[] { "06, FSR a utilizar.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.CLASIFICACION_DE_OBRA, new string[] { "07 - Clasificacion de Obra_Lab.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.PLANTILLA_PAQUETES, new string[] { "08 Paquetes.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.COSTOS_INDIRECTOS, new string[] { "09 Costos indirectos_ Est.xlsx" }, encabezadoId);
            // A view with several formats gets one row per file, in the order listed.
            this.SaveVistaReports(AccionesRapidas.IMPORTE_GENERADORES_FS, new string[] { "Formatos/A CS.xlsx", "Formatos/B CS.xlsx", "Formatos/C CS.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.IMPORTE_GENERADORES_FS_FORMATO_V2, new string[] { "Formatos/A CS.xlsx", "Formatos/B CS.xlsx", "Formatos/C CS.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.IMPORTE_GENERADORES_FIS, new string[] { "Formatos/A CA.xlsx", "Formatos/B CA.xlsx", "Formatos/C CA.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.IMPORTE_GENERADORES_FIS_FORMATO_V2, new string[] { "Formatos/A CA.xlsx", "Formatos/B CA.xlsx", "Formatos/C CA.xlsx" }, encabezadoId);
            this.SaveVistaReports(AccionesRapidas.IMPORTE_GENERADORES_ACUM, new string[] { "Formatos/A CAUU.xlsx", "Formatos/B CAUU.xlsx", "Formatos/C CAUU.xlsx" }, encabezadoId);
        }


        private void SaveVistaReports(string vistaNombre, IEnumerable<string> reportes, int encabezadoReporteId)
        {
            int index = 0;
            // Placeholders 0 to 9 are the table and column names; 10 to 18 are the values. String
            // values are wrapped in quotes here, numbers are not.
            const string queryFormat = @"INSERT INTO {0}({1}, {2}, {3}, {4}, {5}, {6}, {7}, {8}, {9}) VALUES('{10}', {11}, '{12}', {13}, '{14}', '{15}', '{16}', {17}, {18})";

            // index fills the Key column and restarts at 0 on each call. For
            // IMPORTE_GENERADORES_FS, A CS gets 0, B CS gets 1 and C CS gets 2.
            foreach (var reporte in reportes)
            {
                // Values map by position: VistaNombre and PlantillaNombre both receive the view
                // name, Descripcion receives the file name, Oid a new GUID, Actualizado 0, Metodo
                // "Exportar", and Sort 0.
                string sql = string.Format(queryFormat,
                                    Tables.VistaReportePlantilla,
                                    VistaReportePlantilla.VistaNombre,
                                    VistaReportePlantilla.Key,
                                    VistaReportePlantilla.Oid,
                                    VistaReportePlantilla.Actualizado,
                                    VistaReportePlantilla.Descripcion,
                                    VistaReportePlantilla.PlantillaNombre,
                                    VistaReportePlantilla.Metodo,
                                    VistaReportePlantilla.Sort,
                                    VistaReportePlantilla.EncabezadoReporteOid,
                                    vistaNombre,
                                    index,
                                    Guid.NewGuid(),
                                    0,
                                    reporte,
                                    vistaNombre,
                                    "Exportar",
                                    $@"0",
                                    encabezadoReporteId
                                    );

                this.ExecuteCustomProcedure(sql);
                index += 1;
            }
        }

        private int GetDefaultReportHeaderOid()
        {
            // Reads, through ExecuteHiLoScalar, the Oid of the header flagged Default = 1. The
            // result becomes EncabezadoReporteOid on every inserted row.
            var query = $@"SELECT {VistaReporteEncabezado.Oid} FROM {Tables.VistaReporteEncabezado} WHERE {VistaReporteEncabezado.Default} = 1";

            return this.ExecuteHiLoScalar(query);
        }
    }
}
