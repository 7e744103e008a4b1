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
        Medication = 5,
        Account = 6,
        Encounter = 7,
        Ics = 8,
        InterfaceHoldingTank = 9,
        Interoperability = 10,
        PatientEducation = 11,
        Rosetta = 12,
        Security = 13,
        Template = 14,
        Paq = 15,
        Allergy = 16,
        Diagnosis = 17,
        Order = 18,
        Procedure = 19
    }
}
