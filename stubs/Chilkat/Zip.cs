// Stand-in for the Chilkat zip component (third-party, not served by any registry). It holds only the
// members that 005 ADTDumpRep calls and hands the zipping on to System.IO.Compression.
using System.Collections.Generic;
using System.IO;
using System.IO.Compression;

namespace Chilkat
{
    public class Zip
    {
        string zipPath;
        readonly List<KeyValuePair<string, string>> files = new List<KeyValuePair<string, string>>();
        CompressionLevel level = CompressionLevel.Optimal;

        /// <summary>This stand-in knows no unlock codes and refuses every one; nothing in it is locked.</summary>
        public bool UnlockComponent(string unlockCode)
        {
            return false;
        }

        /// <summary>Starts an empty archive that WriteZipAndClose writes to path.</summary>
        public bool NewZip(string path)
        {
            zipPath = path;
            files.Clear();
            return true;
        }

        /// <summary>Adds one file, or every file that a wildcard in the last segment matches; none matching is no error.</summary>
        public bool AppendFiles(string pattern, bool recurse)
        {
            string dir = Path.GetDirectoryName(pattern);
            if (dir.Length == 0) dir = ".";
            foreach (string f in Directory.GetFiles(dir, Path.GetFileName(pattern), recurse ? SearchOption.AllDirectories : SearchOption.TopDirectoryOnly))
                files.Add(new KeyValuePair<string, string>(f, f.Substring(dir.Length).TrimStart(Path.DirectorySeparatorChar)));
            return true;
        }

        public int FileCount
        {
            get { return files.Count; }
        }

        /// <summary>0 stores the files; 1 to 9 compress them.</summary>
        public void SetCompressionLevel(int level)
        {
            this.level = level == 0 ? CompressionLevel.NoCompression : CompressionLevel.Optimal;
        }

        public bool WriteZipAndClose()
        {
            using (ZipArchive zip = ZipFile.Open(zipPath, ZipArchiveMode.Create))
                foreach (KeyValuePair<string, string> f in files)
                    zip.CreateEntryFromFile(f.Key, f.Value, level);
            files.Clear();
            return true;
        }
    }
}
