// Stands in for the COM class Scripting.FileSystemObject (scrrun.dll): the one call SynoTro makes, DeleteFolder.
using System.IO;

namespace Scripting
{
    public class FileSystemObject
    {
        /// <summary>Deletes the folder with everything in it, as the COM call does.</summary>
        public void DeleteFolder(string folderSpec, bool force = false)
        {
            var dir = new DirectoryInfo(folderSpec.TrimEnd('\\', '/'));
            if (force)
                foreach (var f in dir.GetFiles("*", SearchOption.AllDirectories)) f.Attributes = FileAttributes.Normal;
            dir.Delete(true);
        }
    }
}
