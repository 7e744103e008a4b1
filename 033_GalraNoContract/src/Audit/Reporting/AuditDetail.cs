using System;
using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Reporting
{
    /// <summary>
    /// Base of the category-specific detail of an audit event.
    /// </summary>
    [DataContract]
    public abstract class AuditDetail : IExtensibleDataObject
    {
        [DataMember]
        public Guid EventId { get; set; }

        [DataMember]
        public string Details { get; set; }

        [DataMember]
        public bool IsRecordTampered { get; set; }

        public ExtensionDataObject ExtensionData { get; set; }
    }

    [DataContract]
    public class AccountDetail : AuditDetail
    {
        [DataMember]
        public string AccountId { get; set; }

        [DataMember]
        public Guid EncounterId { get; set; }
    }

    [DataContract]
    public class ApplicationAccessDetail : AuditDetail
    {
        [DataMember]
        public int AttemptNumber { get; set; }

        [DataMember]
        public bool SuccessfulIndicator { get; set; }

        [DataMember]
        public string InvalidPinId { get; set; }

        [DataMember]
        public string InvalidPasswordId { get; set; }

        [DataMember]
        public string InvalidLoginId { get; set; }
    }

    [DataContract]
    public class EncounterDetail : AuditDetail
    {
        [DataMember]
        public Guid EncounterId { get; set; }
    }

    [DataContract]
    public class IcsDetail : AuditDetail
    {
        [DataMember]
        public Guid DocumentId { get; set; }

        [DataMember]
        public Guid PageId { get; set; }
    }

    [DataContract]
    public class InterfaceHoldingTankDetail : AuditDetail
    {
        [DataMember]
        public string MessageType { get; set; }

        [DataMember]
        public string MatchType { get; set; }

        [DataMember]
        public string HoldingTankReason { get; set; }

        [DataMember]
        public Guid QueueEntryId { get; set; }
    }

    [DataContract]
    public class InteroperabilityDetail : AuditDetail
    {
        [DataMember]
        public string ExternalSystemId { get; set; }

        [DataMember]
        public string ExternalEnterpriseId { get; set; }

        [DataMember]
        public string ExternalPracticeId { get; set; }

        [DataMember]
        public string ExternalUserId { get; set; }

        [DataMember]
        public string ExternalPatientId { get; set; }

        [DataMember]
        public Guid? CQMProviderId { get; set; }

        [DataMember]
        public string Message { get; set; }
    }

    [DataContract]
    public class PatientEducationDetail : AuditDetail
    {
        [DataMember]
        public Guid ProviderId { get; set; }
    }

    [DataContract]
    public class RosettaDetail : AuditDetail
    {
        [DataMember]
        public string AgentName { get; set; }

        [DataMember]
        public string AgentType { get; set; }
    }

    [DataContract]
    public class TemplateDetail : AuditDetail
    {
        [DataMember]
        public int TemplateId { get; set; }

        [DataMember]
        public Guid? EncounterId { get; set; }

        [DataMember]
        public Guid? CaseId { get; set; }

        [DataMember]
        public Guid? GroupId { get; set; }

        [DataMember]
        public Guid? GroupEncounterId { get; set; }

        [DataMember]
        public Guid? ExtendedPopupId { get; set; }

        [DataMember]
        public Guid? SequenceId { get; set; }

        [DataMember]
        public string PracticeId { get; set; }
    }

    [DataContract]
    public class SystemDetail : AuditDetail
    {
    }

    [DataContract]
    public class SecurityDetail : AuditDetail
    {
    }

    [DataContract]
    public class ChartSummaryDetail : AuditDetail
    {
    }

    [DataContract]
    public class ChartDetail : AuditDetail
    {
    }

    [DataContract]
    public class PersonDetail : AuditDetail
    {
    }

    [DataContract]
    public class AllergyDetail : AuditDetail
    {
    }

    [DataContract]
    public class ProcedureDetail : AuditDetail
    {
    }

    [DataContract]
    public class DiagnosisDetail : AuditDetail
    {
    }

    [DataContract]
    public class MedicationDetail : AuditDetail
    {
    }

    [DataContract]
    public class PatientDocumentDetail : AuditDetail
    {
    }

    [DataContract]
    public class PatientImageDetail : AuditDetail
    {
    }

    [DataContract]
    public class PatientGraphDetail : AuditDetail
    {
    }

    [DataContract]
    public class PaqDetail : AuditDetail
    {
    }

    [DataContract]
    public class OrderDetail : AuditDetail
    {
    }

    [DataContract]
    public class ReferralDetail : AuditDetail
    {
    }

    [DataContract]
    public class ProblemDetail : AuditDetail
    {
    }

    [DataContract]
    public class PracticePrefsDetail : AuditDetail
    {
    }

    [DataContract]
    public class EnterprisePrefsDetail : AuditDetail
    {
    }

    [DataContract]
    public class OrderSettingsDetail : AuditDetail
    {
    }

    [DataContract]
    public class OnlinePracticeSettingsDetail : AuditDetail
    {
    }
}
