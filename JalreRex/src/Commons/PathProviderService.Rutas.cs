using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

namespace JalreRex.Commons.Services
{
    /// <summary>The folders of the common application path and the folders where its files are looked for.</summary>
    public partial class PathProviderService
    {
        /// <summary>The root of the application's common folders.</summary>
        public string GetRootPath()
        {
            return CommonApplicationPath;
        }

        /// <summary>The folder (or file) of that name under the root.</summary>
        public string GetRootPathFor(string relativePath)
        {
            return Path.Combine(GetRootPath(), relativePath.Replace('\\', Path.DirectorySeparatorChar));
        }

        /// <summary>
        /// The folders where files matching the pattern are looked for: the root folder and each folder under it that
        /// holds such a file, the root first, then the others in name order. None when the root is not there.
        /// </summary>
        public IList<string> GetSearchPaths(string rootPath, string searchPattern)
        {
            var paths = new List<string>();
            if (!Directory.Exists(rootPath))
                return paths;
            paths.Add(rootPath);
            paths.AddRange(Directory.GetDirectories(rootPath, "*", SearchOption.AllDirectories)
                .Where(folder => Directory.EnumerateFiles(folder, searchPattern).Any())
                .OrderBy(folder => folder, StringComparer.OrdinalIgnoreCase));
            return paths;
        }
    }
}
