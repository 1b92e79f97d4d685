// Stand-in for the SevenZip library's Compress class (the library is not served): only the member its
// callers use (027 and 021 SymbolsDownload), handing on to SharpCompress, which reads 7z, RAR, zip, gzip and tar.
using System.IO;
using System.Linq;
using SharpCompress.Archives;

namespace SevenZip
{
    public class Compress
    {
        /// <summary>Unpacks the first file of the archive <paramref name="src"/> to the file <paramref name="dst"/>.</summary>
        public void DecompressFile(string src, string dst)
        {
            using (var archive = ArchiveFactory.Open(src))
            {
                var entry = archive.Entries.First(e => !e.IsDirectory);
                using (var input = entry.OpenEntryStream())
                using (var output = File.Create(dst))
                    input.CopyTo(output);
            }
        }
    }
}
