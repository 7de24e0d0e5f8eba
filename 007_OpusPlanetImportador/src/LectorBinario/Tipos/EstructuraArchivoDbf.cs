/*
 * Pairs a DBF header with its field list, as LectorArchivosDbf fills them.
 */
namespace Opus.Planet.Importador.LectorBinario.Tipos
{
    using System.Collections.Generic;

    public class EstructuraArchivoDbf
    {
        public EncabezadoDbf Encabezado { get; set; }

        public List<CampoDbf> Campos { get; set; }
    }
}
