/*
 * Holds a settable cache expiration value behind the configuration-manager interface.
 */
namespace GalraNo.AuditReportTool.Model.Configuration
{
    public class ConfigManager : IConfigManager
    {
        public int CacheExpiration { get; set; }
    }
}
