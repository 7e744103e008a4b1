using System;
using System.Text;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Parameters;

namespace GalraNo.AuditReportTool.Model.Blowfish
{
    /// <summary>
    /// Blowfish over 8-byte blocks (ECB). The encrypted text is hex, two digits per byte; the plain
    /// text is ASCII, padded with NUL characters to whole blocks.
    /// </summary>
    public class NGBlowFish
    {
        public string DecryptString(string encryptedText, string key)
        {
            var engine = new BlowfishEngine();
            engine.Init(false, new KeyParameter(Encoding.ASCII.GetBytes(key)));

            var data = new byte[encryptedText.Length / 2];
            for (var i = 0; i < data.Length; i++)
            {
                data[i] = Convert.ToByte(encryptedText.Substring(i * 2, 2), 16);
            }

            var plain = new byte[data.Length - data.Length % 8];
            for (var offset = 0; offset < plain.Length; offset += 8)
            {
                engine.ProcessBlock(data, offset, plain, offset);
            }

            return Encoding.ASCII.GetString(plain).TrimEnd('\0');
        }
    }
}
