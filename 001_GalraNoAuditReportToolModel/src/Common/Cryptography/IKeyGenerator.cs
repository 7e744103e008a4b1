/*
 * Supplies a caller-chosen count of key bytes through GetBytes.
 */
namespace GalraNo.AuditReportTool.Model.Common.Cryptography
{
	public interface IKeyGenerator
	{
		byte[] GetBytes(int count);
	}
}
