/*
 * Update makes no change. The private helpers either have empty bodies or return fixed values:
 * true from ImportDefaultHeader and null from the other helpers that return a value.
 */
using DevExpress.XtraReports.UI;
using JalreRex.Presentation.Reporting;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_5_0_0_6 : ModuloUnoUpdateStrategy
    {
        public override void Update(string version)
        {
        }

        private void ImportHeaders()
        {
        }

        private bool ImportDefaultHeader()
        {
            return true;
        }

        private EncabezadoReporte ImportarConfiguracionReporte(string fileName, string headerName, bool isDefault)
        {
            return null;
        }

        private string GetProjectSessionId()
        {
            return null;
        }

        private void SaveHeader(EncabezadoReporte header)
        {
        }

        private XtraReport ObtenerEncabezadoDesdeArchivo(string fileName)
        {
            return null;
        }
    }
}
