/*
 * Carries a person's demographic and contact fields for the patient demographics tab as settable
 * properties: names, two addresses, several phones and email, birth and death details, lookup
 * references and flags. Nearly all members are plain auto-properties. The exceptions are the
 * obsolete NotApplicable properties, each paired with a nullable Enabled property and a private
 * backing field. Each getter returns the Enabled value when it has one and otherwise falls back to
 * the field, so setting a NotApplicable property only shows in its getter while its Enabled
 * partner is null.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Requests
{
    /// <summary>
    /// Contains person information related to the patient demographics tab.
    /// </summary>
    public class PersonRequest
    {
        public string OtherIdNumber { get; set; }
        public string LastName { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string PriorLastName { get; set; }
        public string AddressLine1 { get; set; }
        public string AddressLine2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string Zip { get; set; }
        /// <summary>
        /// Lookup references are nullable Guids, so an unset reference is null rather than
        /// Guid.Empty. RaceId and EthnicityId below are strings instead.
        /// </summary>
        public Guid? CountryId { get; set; }
        public Guid? CountyId { get; set; }
        public string HomePhone { get; set; }
        public string HomePhoneComment { get; set; }
        /// <summary>
        /// Unlike the other Enabled properties, this one is itself marked Obsolete. It is still
        /// read by IsHomePhoneNotApplicable and overrides that getter whenever it is non-null.
        /// </summary>
        [Obsolete]
        public bool? IsHomePhoneEnabled { get; set; }
        /// <summary>
        /// This backing field starts false and is returned only while IsHomePhoneEnabled is null.
        /// </summary>
        private bool m_IsHomePhoneNotApplicable = false;
        [Obsolete]
        public bool IsHomePhoneNotApplicable
        {
            // For example, IsHomePhoneEnabled = true with the field false returns true.
            // IsHomePhoneEnabled = null returns the field instead.
            get { return IsHomePhoneEnabled ?? m_IsHomePhoneNotApplicable; }
            // Only the field is written, never IsHomePhoneEnabled, so a non-null
            // IsHomePhoneEnabled hides this assignment from the getter.
            set { m_IsHomePhoneNotApplicable = value; }
        }
        public string AlternatePhone { get; set; }
        public string AlternatePhoneComment { get; set; }
        public string AlternatePhoneDescription { get; set; }
        public string AlternatePhoneExtension { get; set; }
        public bool? IsAlternatePhoneEnabled { get; set; }
        private bool m_IsAlternatePhoneNotApplicable = false;
        [Obsolete]
        public bool IsAlternatePhoneNotApplicable
        {
            // Setting IsAlternatePhoneNotApplicable = true reads back true only if
            // IsAlternatePhoneEnabled has been left null.
            get { return IsAlternatePhoneEnabled ?? m_IsAlternatePhoneNotApplicable; }
            set { m_IsAlternatePhoneNotApplicable = value; }
        }
        public string SecondaryHomePhone { get; set; }
        public string SecondaryHomePhoneComment { get; set; }
        public bool? IsSecondaryHomePhoneEnabled { get; set; }
        private bool m_IsSecondaryHomePhoneNotApplicable = false;
        [Obsolete]
        public bool IsSecondaryHomePhoneNotApplicable
        {
            // For example, IsSecondaryHomePhoneEnabled = false with the field set to true returns
            // false, because ?? falls back only on null and not on false.
            get { return IsSecondaryHomePhoneEnabled ?? m_IsSecondaryHomePhoneNotApplicable; }
            set { m_IsSecondaryHomePhoneNotApplicable = value; }
        }

        public string EmailAddress { get; set; }
        public string EmailAddressComment { get; set; }
        public bool? IsEmailEnabled { get; set; }
        private bool m_IsEmailNotApplicable = false;
        [Obsolete]
        public bool IsEmailNotApplicable
        {
            // With IsEmailEnabled left at its default of null, this returns whatever was last
            // assigned here, or false if nothing was.
            get { return IsEmailEnabled ?? m_IsEmailNotApplicable; }
            set { m_IsEmailNotApplicable = value; }
        }
        public string CellPhone { get; set; }
        public string CellPhoneComment { get; set; }
        public bool? IsCellPhoneEnabled { get; set; }
        private bool m_IsCellPhoneNotApplicable = false;
        [Obsolete]
        public bool IsCellPhoneNotApplicable
        {
            // A value of IsCellPhoneEnabled = true makes this read true even after assigning false
            // here.
            get { return IsCellPhoneEnabled ?? m_IsCellPhoneNotApplicable; }
            set { m_IsCellPhoneNotApplicable = value; }
        }

        public string DayPhone { get; set; }
        public string DayPhoneExt { get; set; }
        public string DayPhoneComment { get; set; }
        public bool? IsDayPhoneEnabled { get; set; }
        private bool m_IsDayPhoneNotApplicable = false;
        [Obsolete]
        public bool IsDayPhoneNotApplicable
        {
            // The getter never reads DayPhone, DayPhoneExt or DayPhoneComment, so the result does
            // not depend on whether a number is filled in.
            get { return IsDayPhoneEnabled ?? m_IsDayPhoneNotApplicable; }
            set { m_IsDayPhoneNotApplicable = value; }
        }

        public string InternationalHomePhone { get; set; }
        /// <summary>
        /// InternationalWorkPhone below has no Enabled or NotApplicable companion of its own.
        /// </summary>
        public bool? IsInternationalPhoneEnabled { get; set; }
        private bool m_IsInternationalPhoneNotApplicable = false;
        [Obsolete]
        public bool IsInternationalPhoneNotApplicable
        {
            // This follows the same fallback as the other pairs: the non-null
            // IsInternationalPhoneEnabled value wins, otherwise the backing field is returned.
            get { return IsInternationalPhoneEnabled ?? m_IsInternationalPhoneNotApplicable; }
            set { m_IsInternationalPhoneNotApplicable = value; }
        }

        public string InternationalWorkPhone { get; set; }
        public string InternationalZip { get; set; }
        public string SecondaryAddressLine1 { get; set; }
        public string SecondaryAddressLine2 { get; set; }
        public string SecondaryCity { get; set; }
        public string SecondaryState { get; set; }
        public string SecondaryZip { get; set; }
        public Guid? SecondaryCountryId { get; set; }
        public Guid? SecondaryCountyId { get; set; }
        public System.DateTime? DateOfBirth { get; set; }
        public string Sex { get; set; }
        public string SocialSecurityNumber { get; set; }
        public string MaritalStatus { get; set; }
        /// <summary>
        /// Death details are held as a flag, a date, a time and a short value set independently.
        /// IsExpired is a plain bool and is not derived from ExpiredDate.
        /// </summary>
        public bool IsExpired { get; set; }
        public System.DateTime? ExpiredDate { get; set; }
        public System.DateTime? ExpiredTime { get; set; }
        public short? ExpiredTimeTz { get; set; }
        public bool IsSmoker { get; set; }
        public bool IsVeteran { get; set; }
        public string RaceId { get; set; }
        public Guid? LanguageId { get; set; }
        public Guid? ReligionId { get; set; }
        public Guid? ChurchId { get; set; }
        public string StudentStatus { get; set; }
        public Guid? PrimaryCareProviderId { get; set; }
        public string ExternalId { get; set; }
        public string Nickname { get; set; }
        public Guid? UdsHomelessStatusId { get; set; }
        public Guid? UdsMigrantWorkerStatusId { get; set; }
        public Guid? UdsLanguageBarrierId { get; set; }
        public Guid? UdsPrimaryMedicalCoverageId { get; set; }
        public string ContactSequence { get; set; }
        public Guid? ContactPreferenceId { get; set; }
        public bool ShowContactInfoOnAlert { get; set; }
        public bool IsEnterpriseChart { get; set; }
        public Guid? UdsPublicHousingPrimaryCareId { get; set; }
        public Guid? UdsSchoolBasedHealthCenterId { get; set; }
        public bool IsSelfPayer { get; set; }
        public Guid? UdsTribalAffiliationId { get; set; }
        public Guid? UdsBloodQuantumId { get; set; }
        public string UdsVeteranStatus { get; set; }
        public bool UdsHasConsentToTreat { get; set; }
        public string MothersMaidenName { get; set; }
        public Guid? UdsIhsEligibilityStatusId { get; set; }
        public Guid? UdsTribalClassId { get; set; }
        public Guid? UdsDecendancyId { get; set; }
        public DateTime? UdsConsentToTreatDate { get; set; }
        public Guid? CommunityCodeId { get; set; }
        public string EthnicityId { get; set; }
        public Guid? PrimaryDentalProviderId { get; set; }
        public Guid? AddressTypeId { get; set; }
        public Guid? SecondaryAddressTypeId { get; set; }
        public Guid? PrefixId { get; set; }
        public Guid? SuffixId { get; set; }
        public string BirthMothersLastName { get; set; }
        public string BirthMothersFirstName { get; set; }
        public string BirthMothersMiddleName { get; set; }
        /// <summary>
        /// These contact flags are independent bools and none is computed from the email or phone
        /// values above, so HasEmail can be false while EmailAddress is filled.
        /// </summary>
        public bool HasEmail { get; set; }
        public bool HasPhoneNumber { get; set; }
        public bool UsesPortal { get; set; }
        public bool UsesSms { get; set; }
        public bool HasVoice { get; set; }
        public bool IsOptOut { get; set; }
        public bool ExemptFromPersonMerge { get; set; }
        public string SexualOrientation { get; set; }
        public string PreferredPronoun { get; set; }
        public string GenderIdentityCode { get; set; }
        public string CurrentGender { get; set; }
        public string PreviousFirstName { get; set; }
        public string OtherReasonSexualOrientation { get; set; }
        public string OtherReasonGenderIdentity { get; set; }
        public Guid? PatientStatusId { get; set; }
        public Guid? PatientStatusChangeReasonId { get; set; }
        /// <summary>
        /// There are fourteen numbered user-defined demographic references, each an independent
        /// nullable Guid with no shared validation.
        /// </summary>
        public Guid? UserDefinedDemographic1Id { get; set; }
        public Guid? UserDefinedDemographic2Id { get; set; }
        public Guid? UserDefinedDemographic3Id { get; set; }
        public Guid? UserDefinedDemographic4Id { get; set; }
        public Guid? UserDefinedDemographic5Id { get; set; }
        public Guid? UserDefinedDemographic6Id { get; set; }
        public Guid? UserDefinedDemographic7Id { get; set; }
        public Guid? UserDefinedDemographic8Id { get; set; }
        public Guid? UserDefinedDemographic9Id { get; set; }
        public Guid? UserDefinedDemographic10Id { get; set; }
        public Guid? UserDefinedDemographic11Id { get; set; }
        public Guid? UserDefinedDemographic12Id { get; set; }
        public Guid? UserDefinedDemographic13Id { get; set; }
        public Guid? UserDefinedDemographic14Id { get; set; }
        public bool IgnoreDuplicatePersons { get; set; }
    }
}
