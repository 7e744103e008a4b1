namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for AuditReportTool Data Transfer Object (DTO) Model: UserPhraseDto
    /// This class is used for mapping database record to the Obects.
    /// </summary>
    public class UserPhraseDto
    {
        /// <summary>
        /// userId is nullable and camel-cased, unlike the user_id used elsewhere, so mapping has to
        /// match this exact name.
        /// </summary>
        public int? userId { get; set; }
        public string user_name { get; set; }
        public string phrase_type { get; set; }
        public string phrase_summary { get; set; }
        public string phrase { get; set; }
        /// <summary>
        /// kbm_ind is a string flag carried through with the phrase.
        /// </summary>
        public string kbm_ind { get; set; }
    }
}
