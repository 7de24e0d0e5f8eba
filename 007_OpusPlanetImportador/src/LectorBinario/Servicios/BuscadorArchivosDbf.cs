/*
 * Lists DBF files in a folder. A wildcard or null pattern takes one branch; any other pattern is
 * cut down to its file name, checked for hyphens and matched against the folder's files by exact
 * name.
 */
namespace Opus.Planet.Importador.LectorBinario.Servicios
{
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;

    public class BuscadorArchivosDbf
    {
        public List<FileInfo> Buscar(string directorioDeBusqueda, string expresionDeBusqueda)
        {
            // "*", "**" or null return every file whose extension is ".DBF", in either case.
            if (expresionDeBusqueda == "*"
                || expresionDeBusqueda == "**"
                || expresionDeBusqueda == null)
            {
                var todoslosDbfs = new DirectoryInfo(directorioDeBusqueda).GetFiles()
                    .Where(a => a.Extension.Equals(".DBF", System.StringComparison.OrdinalIgnoreCase))
                    .ToList();

                return todoslosDbfs;
            }

            if (string.IsNullOrWhiteSpace(directorioDeBusqueda))
            {
                return new List<FileInfo>();
            }

            var nombreDeObra = expresionDeBusqueda;
            var lastIndexOf = expresionDeBusqueda.LastIndexOf(@"\");
            if (lastIndexOf != -1)
            {
                // Everything up to and including the last backslash is dropped, so
                // C:\obras\ABC-1234-X.DBF becomes ABC-1234-X.DBF.
                nombreDeObra = expresionDeBusqueda.Substring(lastIndexOf).Remove(0, 1);
            }

            var indicePrimerGuion = nombreDeObra.IndexOf('-');
            var indiceUltimoGuion = nombreDeObra.LastIndexOf('-');
            if (indicePrimerGuion == -1)
            {
                return new List<FileInfo>();
            }

            // The text from the first to the last hyphen, both included, must be at least six
            // characters. ABC-1234-X.DBF gives -1234- (indices 3 to 8, length 1 + 8 - 3 = 6) and
            // passes, while a name with a single hyphen gives just - and yields an empty list.
            var sufijo = nombreDeObra.Substring(indicePrimerGuion, 1 + indiceUltimoGuion - indicePrimerGuion);
            if (sufijo.Length < 6)
            {
                return new List<FileInfo>();
            }

            // The name comparison is exact and case-sensitive, so the pattern must carry the
            // extension spelled as the file spells it.
            var archivosFiltrados = new DirectoryInfo(directorioDeBusqueda).GetFiles()
                .Where(a => a.Extension.Equals(".DBF", System.StringComparison.OrdinalIgnoreCase))
                .Where(a => a.Name == nombreDeObra)
                .ToList();

            return archivosFiltrados;
        }
    }
}
