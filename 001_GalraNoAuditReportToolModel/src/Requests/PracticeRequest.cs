namespace GalraNo.AuditReportTool.Model.Requests
{
    /// <summary>
    /// Contains practice information related to the patient demographics tab.
    /// </summary>
    public class PracticeRequest
    {
        /// <summary>
        /// An int, unlike the string practice ids used in the search requests.
        /// </summary>
        public int AssociationId { get; set; }
    }
}
