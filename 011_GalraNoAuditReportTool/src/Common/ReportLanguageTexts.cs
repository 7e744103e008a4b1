namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Fixed texts of the reports.
    /// </summary>
    public static class ReportLanguageTexts
    {
        /// <summary>
        /// Suffix after a user's or person's name; empty, as in the other report outputs.
        /// </summary>
        public const string LanguageLoginDefaultName = "";
    }
}
