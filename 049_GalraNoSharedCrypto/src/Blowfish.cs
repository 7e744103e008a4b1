using System;
using System.Text;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Parameters;

namespace GalraNo.Shared.Crypto
{
    /// <summary>
    /// Blowfish over 8-byte blocks (ECB) for stored passwords and licence text (021
    /// EncryptPassword/DecryptPassword, 010 NGCLicense). The plain text is ASCII padded with NUL
    /// characters to whole blocks; the encrypted text is hex, two digits per byte. 001's NGBlowFish
    /// hands on to it.
    /// </summary>
    public class Blowfish
    {
        public string EncryptString(string sPlainText, string sKey)
        {
            var plain = Encoding.ASCII.GetBytes(sPlainText ?? string.Empty);
            var data = new byte[(plain.Length + 7) / 8 * 8];
            Array.Copy(plain, data, plain.Length);
            var engine = Engine(true, sKey);
            var text = new StringBuilder(data.Length * 2);
            var block = new byte[8];
            for (var offset = 0; offset < data.Length; offset += 8)
            {
                engine.ProcessBlock(data, offset, block, 0);
                foreach (var b in block) text.Append(b.ToString("X2"));
            }
            return text.ToString();
        }

        public string DecryptString(string sEncryptedText, string sKey)
        {
            var data = new byte[(sEncryptedText ?? string.Empty).Length / 2];
            for (var i = 0; i < data.Length; i++) data[i] = Convert.ToByte(sEncryptedText.Substring(i * 2, 2), 16);
            var plain = new byte[data.Length - data.Length % 8];
            var engine = Engine(false, sKey);
            for (var offset = 0; offset < plain.Length; offset += 8) engine.ProcessBlock(data, offset, plain, offset);
            return Encoding.ASCII.GetString(plain).TrimEnd('\0');
        }

        private static BlowfishEngine Engine(bool encrypt, string key)
        {
            var engine = new BlowfishEngine();
            engine.Init(encrypt, new KeyParameter(Encoding.ASCII.GetBytes(key)));
            return engine;
        }
    }
}
