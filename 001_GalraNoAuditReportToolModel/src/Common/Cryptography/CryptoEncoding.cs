/*
 * Lists three encodings, Base64, Binary and Hex, that cryptography code can choose between.
 */
namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
	public enum CryptoEncoding
	{
		Base64,
		Binary,
		Hex
	}
}
