using System;
using System.IO;
using System.IO.Compression;

namespace GalraNo.Shared.Compression
{
    /// <summary>
    /// Zip files for 021's binary store: DBWriteBinary zips a file before it is written to the
    /// database, DBReadBinary unzips what it reads. Results are 0 (done) or the error codes
    /// DBReadBinary reports: 1 general, 2 password, 3 disk full, 4 user abort.
    /// </summary>
    public class NGCCompression
    {
        private const int GeneralError = 1;
        private const int PasswordError = 2;
        private const int DiskFullError = 3;

        /// <summary>Writes sFile into a new zip archive sZipFile. A password cannot be applied.</summary>
        public int ZipFile(string sZipFile, string sFile, string sPassword)
        {
            if (!string.IsNullOrEmpty(sPassword)) return PasswordError;
            return Run(() =>
            {
                using (var archive = System.IO.Compression.ZipFile.Open(sZipFile, ZipArchiveMode.Create))
                {
                    archive.CreateEntryFromFile(sFile, Path.GetFileName(sFile));
                }
            });
        }

        /// <summary>Extracts every file of the archive into sDestDir, replacing files (callers pass only "*.*" and no recursion).</summary>
        public int UnZipFile(string sZipFile, string sDestDir, string sFilter = "*.*", string sPassword = "", bool bRecurse = false)
        {
            if (!string.IsNullOrEmpty(sPassword)) return PasswordError;
            return Run(() =>
            {
                using (var archive = System.IO.Compression.ZipFile.OpenRead(sZipFile))
                {
                    foreach (var entry in archive.Entries)
                    {
                        if (entry.Name.Length == 0) continue;
                        entry.ExtractToFile(Path.Combine(sDestDir, entry.Name), true);
                    }
                }
            });
        }

        /// <summary>Copies the first entry of the archive into outputStream.</summary>
        public int UnZipFile(string sZipFile, MemoryStream outputStream)
        {
            return Run(() =>
            {
                using (var archive = System.IO.Compression.ZipFile.OpenRead(sZipFile))
                using (var entry = archive.Entries[0].Open())
                {
                    entry.CopyTo(outputStream);
                }
            });
        }

        /// <summary>The file name of the archive's entry at iIndex, or "" when there is none.</summary>
        public string GetFileNameFromIndex(string sZipFile, int iIndex = 0)
        {
            try
            {
                using (var archive = System.IO.Compression.ZipFile.OpenRead(sZipFile))
                {
                    return iIndex < archive.Entries.Count ? archive.Entries[iIndex].Name : string.Empty;
                }
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        private static int Run(Action action)
        {
            try
            {
                action();
                return 0;
            }
            catch (IOException ex) when ((ex.HResult & 0xFFFF) == 0x70)
            {
                return DiskFullError;
            }
            catch (Exception)
            {
                return GeneralError;
            }
        }
    }

    /// <summary>
    /// Named by 021's OdbcDatabaseApi.CodeListArray.vb in an import alias (CC); no member of it is called, so
    /// it holds none.
    /// </summary>
    public static class GZipWrapper
    {
    }
}
