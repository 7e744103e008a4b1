namespace GalraNo.AuditReportTool.Model.AuditReport
{
    public enum FilterType
    {
        EnterpriseFilter,
        PracticeFilter,
        UserFilter,
        PersonFilter,
        LocationFilter,
        ActionFilter,
        Date
    }
}
