namespace GalraNo.AuditReportTool.Model.Options
{
    using GalraNo.AuditReportTool.Model.Enumerables;
    using GalraNo.AuditReportTool.Model.Interfaces;

    /// <summary>
    /// This class is used for getting the values from user manager.
    /// </summary>
    public class UserManagerOptionSet : IOptionSet
    {
        /// <summary>
        /// Gets or sets a value indicating whether practice_providers_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "practice_providers_ind")]
        public bool practice_providers_ind { get; set; }
    }
}
