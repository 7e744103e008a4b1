/*
 * Declares encryption and decryption operations. The string overloads take an Encoding to convert
 * text, and the object overloads turn values into byte arrays and back. Dedicated methods decrypt
 * licence keys and passwords.
 */
using System.Text;

namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
	public interface IEncryptionProvider
	{
		string EncryptWithPasswordKey(string data, Encoding encoding);

		byte[] EncryptWithPasswordKey(object data);

		object Decrypt(byte[] data);

		string DecryptWithUserKey(string data, Encoding encoding);

		string DecryptWithPasswordKey(string data, Encoding encoding);

		string DecryptLicenseKey(string encryptedLicense);
		object Decrypt(byte[] data, bool deserialize);
		string DecryptPassword(string encryptedPassword);
	}
}
