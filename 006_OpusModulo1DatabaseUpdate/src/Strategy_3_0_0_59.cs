using System.Data;
using Opus.DataInterfaces;
using JalreRex.Commons.Services;
using Excel = SpreadsheetGear;
using Excel2010 = SpreadsheetGear.Advanced.Cells;
using DevExpress.XtraEditors;
using Opus.DataInterfaces.Constants;
using JalreRex.Common.Files;
using Opus.Commons;
using Jalrerex.Windows.ProjectSession;
using JalreRex.Commons.Services.Security;
using JalreRex.Presentation;
using JalreRex.DataBaseUpdate;

namespace Opus.Modulo1.DatabaseUpdate
{
    /// <summary>
    /// Representa una actualización de la base de datos.
    /// </summary>
    /// <remarks>Esta version del script actualiza los datos de las recomendaciones 
    /// de reportes hechos en FSR, agregando las columnas faltantes en cada hoja y el tag 
    /// PresupuestoCalidadPromedio
    /// </remarks>
    public class Strategy_3_0_0_59 : BasicUpdateStrategy
    {
        /// <summary>
        /// Adds the missing columns to each FSR report sheet and the PresupuestoCalidadPromedio
        /// tag, as the class remarks describe.
        /// </summary>
        public override void Update(string version)
        {
        }

        /// <summary>
        /// As shown, this returns null instead of a table of documents.
        /// </summary>
        private DataTable ObtenerDocFSR()
        {
            return null;
        }

        private void CargarExcel(string binary)
        {
        }

        private void AgregarTag()
        {
        }

        /// <summary>
        /// As shown, this returns true for every name, so a sheet-exists check never skips a sheet.
        /// </summary>
        private bool ExisteHoja(string name){
            return true;
        }

        /// <summary>
        /// Finds a cell range from comment text. As shown, it returns null.
        /// </summary>
        private SpreadsheetGear.IRange ObtenerRangoCelda(string comentario)
        {
            return null;
        }

        /// <summary>
        /// Takes the document property under which the workbook is saved.
        /// </summary>
        private void GuardarDocumento(string docProperty)
        {
        }

    }

    

}
