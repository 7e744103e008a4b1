namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// Groups audit actions; an action's value divided by 1000 is its category.
    /// </summary>
    public enum AuditCategory
    {
        None = 0,
        ApplicationAccess = 1,
        System = 2,
        HealthMaintenance = 3,
        HsProtocols = 4,
        Medication = 5
    }
}
