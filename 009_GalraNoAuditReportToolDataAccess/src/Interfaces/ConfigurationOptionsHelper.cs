namespace GalraNo.AuditReportTool.DataAccess.Interfaces
{
    /// <summary>
    /// The configuration_options app and instance under which the advanced audit settings (the
    /// audit connection string, the central audit service keys) are stored. Both names are
    /// assumed: the tree does not give them.
    /// </summary>
    public static class ConfigurationOptionsHelper
    {
        public const string AdvancedAuditProductName = "ADVANCED AUDIT";

        public const string MessagingServiceInstanceName = "MESSAGING SERVICE";
    }
}
