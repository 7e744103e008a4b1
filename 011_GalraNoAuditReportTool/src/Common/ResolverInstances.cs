/*
 * Concrete CustomContractResolver subclasses, one per audit detail type, that rename chosen
 * properties to snake_case JSON names. Each has a private constructor that registers its mappings
 * through AddMap, so the only way to get one is its static Instance field. That field is created
 * once per type, when the class is first used. Any property left unmapped keeps the default name
 * resolution.
 */
using GalraNo.Contract.Audit.Reporting;

namespace GalraNo.AuditReportTool.Common
{

    #region AccountDetailContractResolver
    /// <summary>
    /// Renames only the account and encounter ids; other AccountDetail properties keep their
    /// default names.
    /// </summary>
    public class AccountDetailContractResolver : CustomContractResolver<AccountDetail>
    {
        /// <summary>
        /// A single shared resolver for the type. Every resolver below follows this same pattern.
        /// </summary>
        public static AccountDetailContractResolver Instance = new AccountDetailContractResolver();

        private AccountDetailContractResolver()
        {
            AddMap(x => x.AccountId, "account_id");
            AddMap(x => x.EncounterId, "encounter_id");
        }
    }
    #endregion

    #region ApplicationAccessDetailContractResolver
    /// <summary>
    /// Some JSON names here drop parts of the property name, so they cannot be derived
    /// mechanically.
    /// </summary>
    public class ApplicationAccessDetailContractResolver : CustomContractResolver<ApplicationAccessDetail>
    {
        public static ApplicationAccessDetailContractResolver Instance = new ApplicationAccessDetailContractResolver();

        private ApplicationAccessDetailContractResolver()
        {       
            AddMap(x => x.AttemptNumber, "attempt_number");
            // SuccessfulIndicator becomes successful, dropping the Indicator suffix.
            AddMap(x => x.SuccessfulIndicator, "successful");
            AddMap(x => x.InvalidPinId, "invalid_pin_id");
            // InvalidPasswordId becomes invalid_password with no _id suffix, unlike the pin and
            // login entries around it.
            AddMap(x => x.InvalidPasswordId, "invalid_password");
            AddMap(x => x.InvalidLoginId, "invalid_login_id");
        }
    }
    #endregion

    #region EncounterDetailContractResolver
    /// <summary>
    /// Only EncounterId is renamed for EncounterDetail.
    /// </summary>
    public class EncounterDetailContractResolver : CustomContractResolver<EncounterDetail>
    {
        public static EncounterDetailContractResolver Instance = new EncounterDetailContractResolver();

        private EncounterDetailContractResolver()
        {
            AddMap(x => x.EncounterId, "encounter_id");
        }
    }
    #endregion

    #region IcsDetailContractResolver
    /// <summary>
    /// Renames the document and page ids of IcsDetail.
    /// </summary>
    public class IcsDetailContractResolver : CustomContractResolver<IcsDetail>
    {
        public static IcsDetailContractResolver Instance = new IcsDetailContractResolver();

        private IcsDetailContractResolver()
        {
            AddMap(x => x.DocumentId, "document_id");
            AddMap(x => x.PageId, "page_id");
        }
    }
    #endregion

    #region InterfaceHoldingTankDetailContractResolver
    /// <summary>
    /// Renames the four holding-tank fields to their snake_case forms.
    /// </summary>
    public class InterfaceHoldingTankDetailContractResolver : CustomContractResolver<InterfaceHoldingTankDetail>
    {
        public static InterfaceHoldingTankDetailContractResolver Instance = new InterfaceHoldingTankDetailContractResolver();

        private InterfaceHoldingTankDetailContractResolver()
        {
            AddMap(x => x.MessageType, "message_type");
            AddMap(x => x.MatchType, "match_type");
            AddMap(x => x.HoldingTankReason, "holding_tank_reason");
            AddMap(x => x.QueueEntryId, "queue_entry_id");
        }
    }
    #endregion

    #region InteroperabilityDetailContractResolver
    /// <summary>
    /// Renames the external system, enterprise, practice, user and patient ids, plus the CQM
    /// provider id and the message.
    /// </summary>
    public class InteroperabilityDetailContractResolver : CustomContractResolver<InteroperabilityDetail>
    {
        public static InteroperabilityDetailContractResolver Instance = new InteroperabilityDetailContractResolver();

        private InteroperabilityDetailContractResolver()
        {
            AddMap(x => x.ExternalSystemId, "external_system_id");
            AddMap(x => x.ExternalEnterpriseId, "external_enterprise_id");
            AddMap(x => x.ExternalPracticeId, "external_practice_id");
            AddMap(x => x.ExternalUserId, "external_user_id");
            AddMap(x => x.ExternalPatientId, "external_patient_id");
            // The whole CQM prefix is lower-cased, which gives cqm_provider_id.
            AddMap(x => x.CQMProviderId, "cqm_provider_id");
            // Message maps to message, which only changes its case.
            AddMap(x => x.Message, "message");
        }
    }
    #endregion

    #region PatientEducationDetailContractResolver
    /// <summary>
    /// Only ProviderId is renamed; other PatientEducationDetail properties keep their default
    /// names.
    /// </summary>
    public class PatientEducationDetailContractResolver : CustomContractResolver<PatientEducationDetail>
    {
        public static PatientEducationDetailContractResolver Instance = new PatientEducationDetailContractResolver();

        private PatientEducationDetailContractResolver()
        {
            AddMap(x => x.ProviderId, "provider_id");
        }
    }
    #endregion

    #region RosettaDetailContractResolver
    /// <summary>
    /// Renames the agent name and agent type of RosettaDetail.
    /// </summary>
    public class RosettaDetailContractResolver : CustomContractResolver<RosettaDetail>
    {
        public static RosettaDetailContractResolver Instance = new RosettaDetailContractResolver();

        private RosettaDetailContractResolver()
        {
            AddMap(x => x.AgentName, "agent_name");
            AddMap(x => x.AgentType, "agent_type");
        }
    }
    #endregion

    #region SecurityDetailContractResolver
    /// <summary>
    /// Maps the local SecurityDetailMap rather than a Reporting type.
    /// </summary>
    public class SecurityDetailContractResolver : CustomContractResolver<SecurityDetailMap>
    {
        public static SecurityDetailContractResolver Instance = new SecurityDetailContractResolver();

        private SecurityDetailContractResolver()
        {
            // PermPos is written under the longer name permission_position.
            AddMap(x => x.PermPos, "permission_position");
            AddMap(x => x.ItemType, "item_type");
            AddMap(x => x.GroupId, "group_id");
            AddMap(x => x.PermissionType, "permission_type");
            AddMap(x => x.AllowedIndicator, "allowed_indicator");
        }
    }
    #endregion

    #region TemplateDetailContractResolver
    /// <summary>
    /// Renames eight id properties, each to its snake_case form.
    /// </summary>
    public class TemplateDetailContractResolver : CustomContractResolver<TemplateDetail>
    {
        public static TemplateDetailContractResolver Instance = new TemplateDetailContractResolver();

        private TemplateDetailContractResolver()
        {
            AddMap(x => x.TemplateId, "template_id");
            AddMap(x => x.EncounterId, "encounter_id");
            AddMap(x => x.CaseId, "case_id");
            AddMap(x => x.GroupId, "group_id");
            AddMap(x => x.GroupEncounterId, "group_encounter_id");
            AddMap(x => x.ExtendedPopupId, "extended_popup_id");
            AddMap(x => x.SequenceId, "sequence_id");
            AddMap(x => x.PracticeId, "practice_id");
        }
    }
    #endregion

    #region EventChartSummaryDetailContractResolver
    /// <summary>
    /// The type is qualified with Model.AuditReport because this file imports only
    /// GalraNo.Contract.Audit.Reporting.
    /// </summary>
    public class EventChartSummaryDetailContractResolver : CustomContractResolver<Model.AuditReport.EventChartSummaryDetail>
    {
        /// <summary>
        /// Only UniqueId is renamed for this type.
        /// </summary>
        public static EventChartSummaryDetailContractResolver Instance = new EventChartSummaryDetailContractResolver();

        private EventChartSummaryDetailContractResolver()
        {
            AddMap(x => x.UniqueId, "unique_id");
        }
    }
    #endregion

    #region EventPaqDetailContractResolver
    /// <summary>
    /// Targets EventPaqDetails from Model.AuditReport and renames UniqueId and ProviderId.
    /// </summary>
    public class EventPaqDetailContractResolver : CustomContractResolver<Model.AuditReport.EventPaqDetails>
    {
        public static EventPaqDetailContractResolver Instance = new EventPaqDetailContractResolver();

        private EventPaqDetailContractResolver()
        {
            AddMap(x => x.UniqueId, "unique_id");
            AddMap(x => x.ProviderId, "provider_id");
        }
    }
    #endregion
}
