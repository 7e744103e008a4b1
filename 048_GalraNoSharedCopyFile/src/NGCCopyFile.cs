using System;
using System.IO;

namespace GalraNo.Shared.CopyFile
{
    /// <summary>Result of NGCCopyFile.CopyFile: 0 when the file was copied.</summary>
    public enum CopyFileEnum
    {
        Success = 0,
        Failed = 1
    }

    /// <summary>
    /// Copies a file to or from the UNC image store (021 DBWriteBinaryUNC/DBReadBinaryUNC),
    /// moving a progress bar along when one is given.
    /// </summary>
    public class NGCCopyFile
    {
        private const int BlockSize = 64 * 1024;

        /// <summary>A progress bar (Minimum/Maximum/Value, e.g. the floating status window's) or null.</summary>
        public object Progress { get; set; }

        /// <summary>Copies sSource over sTarget; Failed when either file cannot be opened or written.</summary>
        public CopyFileEnum CopyFile(string sSource, string sTarget)
        {
            try
            {
                using (var source = new FileStream(sSource, FileMode.Open, FileAccess.Read))
                using (var target = new FileStream(sTarget, FileMode.Create, FileAccess.Write))
                {
                    dynamic progress = Progress;
                    if (progress != null)
                    {
                        progress.Minimum = 0;
                        progress.Maximum = 100;
                        progress.Value = 0;
                    }
                    var buffer = new byte[BlockSize];
                    long copied = 0;
                    int read;
                    while ((read = source.Read(buffer, 0, buffer.Length)) > 0)
                    {
                        target.Write(buffer, 0, read);
                        copied += read;
                        if (progress != null) progress.Value = (int)(copied * 100 / Math.Max(1, source.Length));
                    }
                }
                return CopyFileEnum.Success;
            }
            catch (Exception)
            {
                return CopyFileEnum.Failed;
            }
        }
    }
}
