namespace GalraNo.AuditReportTool.Model.Blowfish
{
    /// <summary>
    /// Blowfish over 8-byte blocks (ECB): hex encrypted text, ASCII plain text padded with NUL
    /// characters, as GalraNo.Shared.Crypto's Blowfish reads it.
    /// </summary>
    public class NGBlowFish
    {
        public string DecryptString(string encryptedText, string key)
        {
            return new GalraNo.Shared.Crypto.Blowfish().DecryptString(encryptedText, key);
        }
    }
}
