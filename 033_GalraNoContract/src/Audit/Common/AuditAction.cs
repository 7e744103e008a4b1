namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// Audited actions. Each value is its AuditCategory times 1000 plus its number within it.
    /// The numbers are this build's own: the tree does not hold the database's action ids.
    /// </summary>
    public enum AuditAction
    {
        None = 0,
        Undefined = 0,

        SuccessfulLogOn = 1001,

        PrintAuditReport = 2001,
        ViewAuditReport = 2002,

        HealthMaintenanceResolveDataElement = 3001,
        HealthMaintenanceResolveExceptionList = 3002,
        HealthMaintenanceResolveTestResultList = 3003,
        HealthMaintenanceResolveVaccinationList = 3004,

        HsProtocolsInterventionDelete = 4001,
        HsProtocolsInterventionDiscontinue = 4002,
        HsProtocolsInterventionModifyMedication = 4003,

        MedicationAppend = 5001,
        MedicationFormularySet = 5002,
        MedicationInactivate = 5003,
        MedicationPcmDataSet = 5004,
        MedicationStatusSet = 5005,
        MedicationStatusMarkedClinicalIncorrect = 5006,
        MedicationStatusMarkedClinicalCorrect = 5007,
        MedicationPrescribe = 5008,

        AccountView = 6001,

        EncounterView = 7001,

        IcsDocumentView = 8001,

        InterfaceHoldingTankMessageHold = 9001,

        InteroperabilityMessageReceive = 10001,

        PatientEducationProvide = 11001,

        RosettaAgentRun = 12001,

        SecurityPermissionSet = 13001,

        TemplateView = 14001,

        PaqSignOff = 15001,

        AllergyAdd = 16001,

        DiagnosisAdd = 17001,

        OrderAdd = 18001,

        ProcedureAdd = 19001
    }
}
