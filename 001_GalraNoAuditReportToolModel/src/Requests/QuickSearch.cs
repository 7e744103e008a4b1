/*
 * Lists five identifier kinds, from person number to phone number, used to choose a quick search.
 */
namespace GalraNo.AuditReportTool.Model.Requests
{
    public enum QuickSearch
    {
        PersonNumber,
        MedicalRecordNumber,
        OtherIdNumber,
        SocialSecurityNumber,
        PhoneNumber
    }
}
