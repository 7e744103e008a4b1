/*
 * Declares hashing operations: HMAC overloads with a reported HmacLength, MD5, SHA-1, a general
 * Hash, and hex or Base64 rendering of hash bytes.
 */
namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
	public interface IHashProvider
	{
		int HmacLength { get; }

		byte[] HmacHash(string data);

		string HmacHash(byte[] value, byte[] key);

		byte[] HmacHash(byte[] data);

		string Md5(string value);

		string Sha1(string value);

		byte[] HashEpcsSignature(string value);

		string Hash(string value);

		string HashBytesToHex(byte[] bytes);

		string HashBytesToBase64(byte[] bytes);
	}
}
