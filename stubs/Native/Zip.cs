// Stands in for the COM zip component Zip.ZipClass (ZipearDirectorio, ZipearArchivo, DesZipear), handing the work on
// to the framework's System.IO.Compression. As its callers use it: the archive name may come without ".zip"; a folder
// goes in under its full path less the root (drive), empty subfolders too, a single file under its bare name; DesZipear puts the entries
// back under the destination with their paths (fullpath <> 0) or flat, overwriting files only when asked.
using System;
using System.IO;
using System.IO.Compression;

namespace Zip
{
    public class ZipClass
    {
        static string NombreZip(string archivoZip)
        {
            return archivoZip.EndsWith(".zip", StringComparison.OrdinalIgnoreCase) ? archivoZip : archivoZip + ".zip";
        }

        static string Local(string ruta)
        {
            return ruta.Replace('\\', Path.DirectorySeparatorChar);
        }

        static void Agregar(ZipArchive zip, string archivo, string entrada)
        {
            entrada = entrada.Replace('\\', '/').TrimStart('/');
            zip.GetEntry(entrada)?.Delete();
            zip.CreateEntryFromFile(archivo, entrada);
        }

        /// <summary>Adds the folder's files and subfolders; entries already in the archive are replaced.</summary>
        public void ZipearDirectorio(string directorio, string archivoZip)
        {
            string dir = Path.GetFullPath(Local(directorio)).TrimEnd(Path.DirectorySeparatorChar);
            if (!Directory.Exists(dir)) throw new DirectoryNotFoundException(directorio);
            string raiz = Path.GetPathRoot(dir);
            using (var zip = ZipFile.Open(NombreZip(Local(archivoZip)), ZipArchiveMode.Update))
            {
                foreach (var f in Directory.GetFiles(dir, "*", SearchOption.AllDirectories))
                    Agregar(zip, f, f.Substring(raiz.Length));
                foreach (var d in Directory.GetDirectories(dir, "*", SearchOption.AllDirectories))
                    if (Directory.GetFileSystemEntries(d).Length == 0)
                    {
                        string entrada = d.Substring(raiz.Length).Replace('\\', '/') + "/";
                        if (zip.GetEntry(entrada) == null) zip.CreateEntry(entrada);
                    }
            }
        }

        /// <summary>Adds one file to the archive (made if missing) under its name.</summary>
        public void ZipearArchivo(string origen, string archivoZip)
        {
            string f = Local(origen);
            if (!File.Exists(f)) throw new FileNotFoundException(origen);
            using (var zip = ZipFile.Open(NombreZip(Local(archivoZip)), ZipArchiveMode.Update))
                Agregar(zip, f, Path.GetFileName(f));
        }

        public void DesZipear(string archivoZip, string destino, int fullpath, int sobreescribe)
        {
            string dest = Local(destino);
            Directory.CreateDirectory(dest);
            using (var zip = ZipFile.OpenRead(NombreZip(Local(archivoZip))))
                foreach (var e in zip.Entries)
                {
                    if (e.Name.Length == 0)
                    {
                        if (fullpath != 0) Directory.CreateDirectory(Path.Combine(dest, e.FullName.Replace('/', Path.DirectorySeparatorChar)));
                        continue;
                    }
                    string rel = fullpath != 0 ? e.FullName.Replace('/', Path.DirectorySeparatorChar) : e.Name;
                    string f = Path.Combine(dest, rel);
                    if (File.Exists(f) && sobreescribe == 0) continue;
                    Directory.CreateDirectory(Path.GetDirectoryName(f));
                    e.ExtractToFile(f, true);
                }
        }
    }
}
