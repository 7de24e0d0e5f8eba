/*
 * Refreshes files on disk rather than database rows. It gets PathProviderService from the session
 * component registry. Because EnNecesarioActualizar returns true, it always copies the
 * ControlPresupuestal.xlsx template into search paths that lack it, then deletes a user-formats
 * file and the matching skin files. Each file operation catches its own exception and writes a
 * debug message, so one failed copy or delete does not stop the others.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.CompilerServices;
using JalreRex.Commons.Services;
using SpreadsheetGear;

namespace Opus.Modulo1.DatabaseUpdate
{
    public class Strategy_1_0_0_150 : ModuloUnoUpdateStrategy
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        public override void Update(string version)
        {
            var pathProvider = GetPathProvider();
            var actualizar = EnNecesarioActualizar(pathProvider);
            if (actualizar)
            {
                ActualizarFormatosSistema(pathProvider);
                BorrarFormatosUsuario(pathProvider);
                BorrarSkins(pathProvider);
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private bool EnNecesarioActualizar(PathProviderService pathProvider)
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void ActualizarFormatosSistema(PathProviderService pathProvider)
        {
            // The template comes from the PlantillasDeDocumentos root; if it is missing, no copy
            // is attempted anywhere.
            var rootPath = pathProvider.GetRootPathFor("PlantillasDeDocumentos");
            var fileInfo = new FileInfo(Path.Combine(rootPath, "ControlPresupuestal.xlsx"));
            if (!fileInfo.Exists) return;

            var page = 0;
            // The loop walks the search paths by index and ends by setting page to -2, which fails
            // the page >= 0 test. Example: with two paths, pages 0 and 1 are processed, then 2 <=
            // 2 sets -2 and the loop exits. GetSearchPaths is called again on every pass.
            while (page >= 0)
            {
                var paths = pathProvider.GetSearchPaths(rootPath, "ControlPresupuestal*");
                if (paths.Count <= page)
                {
                    page = -2;
                    continue;
                }

                var searchPath = paths[page];
                ++page;

                var oldFormat = new FileInfo(Path.Combine(searchPath, "ControlPresupuestal.xlsx"));
                // A path is skipped when it already holds the file under either name; otherwise
                // the template is copied there under the second name.
                if(oldFormat.Exists) continue;

                var newFormat = new FileInfo(Path.Combine(searchPath, "ControlPresupuestal - Formato pre 3.8.16.xlsx"));
                if(newFormat.Exists) continue;

                try
                {
                    // CopyTo does not overwrite, so an existing target raises an exception, which
                    // is caught below.
                    fileInfo.CopyTo(newFormat.FullName);
                }
                catch(Exception)
                {
                    Debug.Write("No se copio");
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void BorrarFormatosUsuario(PathProviderService pathProvider)
        {
            const string FILE_FOR_USER_FORMATS = @"EsEcI60Qx8NkTg7cLdcmhQvw/CowdXVCN9ImWEjo4Y9BroKuCTy99cqEPmwzYFqX";
            var format = new FileInfo(Path.Combine(pathProvider.GetRootPath(), FILE_FOR_USER_FORMATS));

            if(!format.Exists)
                return;

            try
            {
                format.Delete();
            }
            catch(Exception)
            {
                Debug.Write("No se pudo borrar");
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private void BorrarSkins(PathProviderService pathProvider)
        {
            const string SKINS_RELATIVE_PATH = @"lqVQCHHGO7S8WYcppgFo59z8h8Hmd3SfmP7tQ4gG9GDtJDaukQ/NaUeI1DldsTZcPT8ql4hPzZFQVs9_Hsk9Llt9aUUb'0p'9Ek'D";
            string skinsFullPath = pathProvider.GetRootPathFor(SKINS_RELATIVE_PATH);
            var skinsDir = new DirectoryInfo(skinsFullPath);

            if(!skinsDir.Exists)
                return;

            // GetFiles with this pattern searches only the top level of the skins directory.
            var searchFiles = skinsDir.GetFiles(@"Skins-*.es");
            foreach (var searchFile in searchFiles)
            {
                if(!searchFile.Exists)
                    continue;

                try
                {
                    searchFile.Delete();
                }
                catch(Exception)
                {
                    Debug.Write("No se pudo borrar");
                }
            }
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        private PathProviderService GetPathProvider()
        {
            const string COMPONENT_ID = "PATH_PROVIDER_SERVICE";
            var component = ProjectSession.ComponentService.GetComponent(COMPONENT_ID);
            // The as cast yields null when the component is missing or is of another type.
            var service = component as PathProviderService;
            return service;
        }
    }
}
