// Stand-in for the Windows Script runtime's Scripting.FileSystemObject (a Windows-only COM server):
// the members the suite calls late-bound, doing the real file work through System.IO.
using System.Collections;
using System.IO;
using System.Runtime.InteropServices;
using System.Text;

namespace Scripting
{
    [ComVisible(true)]
    [ProgId("Scripting.FileSystemObject")]
    public class FileSystemObject
    {
        public bool FileExists(string FileSpec) => System.IO.File.Exists(FileSpec);

        public bool FolderExists(string FolderSpec) => Directory.Exists(FolderSpec);

        public Folder CreateFolder(string Path)
        {
            if (Directory.Exists(Path)) throw new IOException("File already exists");
            // Missing parent folders are created here too, where Scripting.FileSystemObject fails
            // with a path-not-found error.
            Directory.CreateDirectory(Path);
            return new Folder(Path);
        }

        public File GetFile(string FilePath)
        {
            if (!System.IO.File.Exists(FilePath)) throw new FileNotFoundException("File not found", FilePath);
            return new File(FilePath);
        }

        public Folder GetFolder(string FolderPath)
        {
            if (!Directory.Exists(FolderPath)) throw new DirectoryNotFoundException("Path not found: " + FolderPath);
            return new Folder(FolderPath);
        }

        public TextStream CreateTextFile(string FileName, bool Overwrite)
        {
            var mode = Overwrite ? FileMode.Create : FileMode.CreateNew;
            // A text file as the script runtime writes it: no byte-order mark.
            return new TextStream(new FileStream(FileName, mode, FileAccess.Write), TextStream.ForWriting, new UTF8Encoding(false));
        }

        public void CopyFile(string Source, string Destination, bool OverWriteFiles = true)
        {
            // Wildcards in the source name are not expanded here, unlike the script runtime's
            // CopyFile, which copies every matching file.
            System.IO.File.Copy(Source, Destination, OverWriteFiles);
        }
    }

    public class File
    {
        private readonly string path;

        public File(string path) { this.path = path; }

        public string Name => System.IO.Path.GetFileName(path);

        public string Path => path;

        /// <summary>IOMode 1 reads, 2 writes, 8 appends; Format -1 is Unicode, 0 ASCII, -2 the system default.</summary>
        public TextStream OpenAsTextStream(int IOMode = TextStream.ForReading, int Format = 0)
        {
            Encoding enc = Format == -1 ? Encoding.Unicode : Encoding.Default;
            FileStream fs;
            if (IOMode == TextStream.ForReading)
                fs = new FileStream(path, FileMode.Open, FileAccess.Read, FileShare.ReadWrite);
            else if (IOMode == TextStream.ForAppending)
                fs = new FileStream(path, FileMode.Append, FileAccess.Write);
            else
                fs = new FileStream(path, FileMode.Create, FileAccess.Write);
            return new TextStream(fs, IOMode, enc);
        }
    }

    public class Folder
    {
        private readonly string path;

        public Folder(string path) { this.path = path; }

        public string Name => new DirectoryInfo(path).Name;

        public string Path => path;

        public Files Files => new Files(Directory.GetFiles(path));
    }

    public class Files : IEnumerable
    {
        private readonly string[] paths;

        public Files(string[] paths) { this.paths = paths; }

        public int Count => paths.Length;

        public IEnumerator GetEnumerator()
        {
            foreach (string p in paths) yield return new File(p);
        }
    }

    public class TextStream
    {
        public const int ForReading = 1, ForWriting = 2, ForAppending = 8;
        private readonly StreamReader reader;
        private readonly StreamWriter writer;

        public TextStream(Stream stream, int ioMode, Encoding encoding)
        {
            if (ioMode == ForReading) reader = new StreamReader(stream, encoding, true);
            else writer = new StreamWriter(stream, encoding);
        }

        /// <summary>
        /// A stream opened for writing reports end of stream here, where the script runtime raises
        /// a bad-file-mode error.
        /// </summary>
        public bool AtEndOfStream => reader == null || reader.Peek() < 0;

        /// <summary>
        /// Past the end of the file this returns null, where the script runtime raises an
        /// input-past-end error.
        /// </summary>
        public string ReadLine() => reader.ReadLine();

        /// <summary>Lines end with CR LF, as on the system the callers were written for.</summary>
        public void WriteLine(string Text = "") => writer.Write(Text + "\r\n");

        public void Close()
        {
            reader?.Dispose();
            writer?.Dispose();
        }
    }
}
