// Stand-in for the Scripting.FileSystemObject COM class (scrrun.dll), on System.IO.
using System.IO;
using System.Runtime.InteropServices;

namespace Scripting
{
    public interface FileSystemObject
    {
        void CreateFolder(string path);
        void DeleteFolder(string path, bool force = false);
        bool FolderExists(string path);
        bool FileExists(string path);
        void DeleteFile(string path, bool force = false);
        void CopyFile(string source, string destination, bool overwrite = true);
        void CopyFolder(string source, string destination, bool overwrite = true);
    }
    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObjectClass : FileSystemObject
    {
        public void CreateFolder(string path) => Directory.CreateDirectory(path);
        public void DeleteFolder(string path, bool force = false) => Directory.Delete(path, true);
        public bool FolderExists(string path) => Directory.Exists(path);
        public bool FileExists(string path) => File.Exists(path);
        public void DeleteFile(string path, bool force = false) => File.Delete(path);
        public void CopyFile(string source, string destination, bool overwrite = true) => File.Copy(source, destination, overwrite);
        public void CopyFolder(string source, string destination, bool overwrite = true)
        {
            Directory.CreateDirectory(destination);
            foreach (var f in Directory.GetFiles(source)) File.Copy(f, Path.Combine(destination, Path.GetFileName(f)), overwrite);
            foreach (var d in Directory.GetDirectories(source)) CopyFolder(d, Path.Combine(destination, Path.GetFileName(d)), overwrite);
        }
    }
}
