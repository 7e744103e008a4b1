namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// Groups audit actions; an action's value divided by 1000 is its category.
    /// The numbers are this build's own: the tree does not hold the database's category ids.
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
