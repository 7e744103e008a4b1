/*
 * Exposes a single settable integer setting, CacheExpiration.
 */
namespace GalraNo.AuditReportTool.Model.Configuration
{
	public interface IConfigManager
	{

		int CacheExpiration { get; set; }

	}
}
