/*
 * Gzip-compresses and decompresses whole byte arrays in memory; Decompress reverses Compress, and
 * input that is not gzip data makes Decompress throw InvalidDataException.
 */
using System;
using System.IO;
using System.IO.Compression;

namespace GalraNo.AuditReportTool.Model.Extensions
{
    public static class ByteArrayExtensions
    {
        public static byte[] Decompress(this byte[] content)
        {
            if (content == null)
            {
                throw new ArgumentNullException(nameof(content));
            }

            using (var uncompressedStream = new MemoryStream())
            using (var compressedStream = new MemoryStream(content))
            using (var deflateStream = new GZipStream(compressedStream, CompressionMode.Decompress))
            {
                deflateStream.CopyTo(uncompressedStream);
                return uncompressedStream.ToArray();
            }
        }

        public static byte[] Compress(this byte[] content)
        {
            using (var data = new MemoryStream(content))
            using (var stream = new MemoryStream())
            {
                // The GZipStream must be disposed before ToArray is read, because disposing writes
                // its last block and the gzip footer; ToArray still works on the MemoryStream
                // after GZipStream has closed it.
                using (var cs = new GZipStream(stream, CompressionMode.Compress))
                {
                    data.CopyTo(cs);
                }
                return stream.ToArray();
            }
        }
    }
}
