using System.Text;
using GalraNo.AuditReportTool.Model.Common.Cryptography;
using GalraNo.AuditReportTool.Model.Extensions;
using Org.BouncyCastle.Crypto.Engines;
using Org.BouncyCastle.Crypto.Parameters;
using Xunit;

namespace GalraNo.AuditReportTool.Model.Tests
{
    public class CryptographyTests
    {
        [Fact]
        public void PasswordKey_EncryptThenDecrypt_GivesTheText()
        {
            var provider = new EncryptionProvider();

            var encrypted = provider.EncryptWithPasswordKey("audit é", Encoding.UTF8);

            Assert.NotEqual("audit é", encrypted);
            Assert.Equal("audit é", provider.DecryptWithPasswordKey(encrypted, Encoding.UTF8));
        }

        [Fact]
        public void PasswordKey_ObjectRoundTrip_DeserializesUnlessAskedNot()
        {
            var provider = new EncryptionProvider();
            var encrypted = provider.EncryptWithPasswordKey(new[] { 1, 2, 3 });

            Assert.Equal(new[] { 1, 2, 3 }, (int[])provider.Decrypt(encrypted));
            Assert.IsType<byte[]>(provider.Decrypt(encrypted, false));
        }

        [Fact]
        public void DecryptPassword_ReadsHexBlowfishText()
        {
            var engine = new BlowfishEngine();
            engine.Init(true, new KeyParameter(Encoding.ASCII.GetBytes("PASSWORD_KEY_PLACEHOLDER")));
            var plain = Encoding.ASCII.GetBytes("secret-pw\0\0\0\0\0\0\0");
            var cipher = new byte[16];
            engine.ProcessBlock(plain, 0, cipher, 0);
            engine.ProcessBlock(plain, 8, cipher, 8);

            Assert.Equal("secret-pw", new EncryptionProvider().DecryptPassword(cipher.ToHex()));
        }

        [Theory]
        [InlineData("md5", "900150983cd24fb0d6963f7d28e17f72")]
        [InlineData("sha1", "A9993E364706816ABA3E25717850C26C9CD0D89D")]
        [InlineData("sha256", "BA7816BF8F01CFEA414140DE5DAE2223B00361A396177A9CB410FF61F20015AD")]
        public void Hashes_InTheirStoredHexForm(string kind, string expected)
        {
            var provider = new DefaultHashProvider(new DefaultKeyGenerator("key"));

            var hash = kind == "md5" ? provider.Md5("abc") : kind == "sha1" ? provider.Sha1("abc") : provider.Hash("abc");

            Assert.Equal(expected, hash);
        }

        [Fact]
        public void HmacHash_WithGivenKey()
        {
            var hash = new DefaultHashProvider().HmacHash(Encoding.UTF8.GetBytes("The quick brown fox jumps over the lazy dog"), Encoding.UTF8.GetBytes("key"));

            Assert.Equal("F7BC83F430538424B13298E6AA6FB143EF4D59A14946175997479DBC2D1A3CD8", hash);
        }

        [Fact]
        public void HmacHash_KeyComesFromTheKeyGenerator()
        {
            var first = new DefaultHashProvider(new DefaultKeyGenerator("key"));

            Assert.Equal(32, first.HmacLength);
            Assert.Equal(first.HmacHash("data"), new DefaultHashProvider(new DefaultKeyGenerator("key")).HmacHash("data"));
            Assert.NotEqual(first.HmacHash("data"), new DefaultHashProvider(new DefaultKeyGenerator("other")).HmacHash("data"));
        }
    }
}
