/*
 * Maps one user_mstr row through NPoco: identity and login fields, password and expiry settings,
 * LDAP fields, and multi-factor contact and attempt fields. The int UserId is the key that
 * ActiveStations and UserMerchantCreditCardDevice also carry as UserId. The nullable ProviderId
 * holds a ProviderMaster key when it is set.
 */
using NPoco;
using GalraNo.DomainModel.BaseClasses;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// AutoIncrement is not given, so NPoco's default applies: on insert it leaves user_id to the
    /// database and writes the generated value back into UserId.
    /// </summary>
    [TableName("user_mstr")]
    [PrimaryKey("user_id")]
    public class UserMaster : BaseAudit
    {
        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("user_id")]
        public int UserId { get; set; }

        [Column("password")]
        public string Password { get; set; }

        [Column("employee_num")]
        public string EmployeeNumber { get; set; }


        /// <summary>
        /// (The user PIN to be trasmitted to third party reference)
        /// Gets or sets the pin identifier.
        /// </summary>
        /// <value>
        /// The pin identifier.
        /// </value>
        [Column("pin_id")]
        public string PinId { get; set; }

        [Column("last_name")]
        public string LastName { get; set; }

        [Column("first_name")]
        public string FirstName { get; set; }

        [Column("mi")]
        public string MiddleInitial { get; set; }

        [Column("phone_ext")]
        public string PhoneExt { get; set; }

        /// <summary>
        /// StartDate, EndDate, LastLogonDate and MfaLastVerificationDate are strings, unlike
        /// DatePasswordExpires. Comparing them compares text, so their order matches date order
        /// only if every value uses one fixed layout.
        /// </summary>
        [Column("start_date")]
        public string StartDate { get; set; }

        [Column("end_date")]
        public string EndDate { get; set; }

        [Column("allow_pswd_change_ind")]
        public string AllowPasswordChangeIndicator { get; set; }

        [Column("email_login_id")]
        public string EmailLoginId { get; set; }

        [Column("email_password")]
        public string EmailPassword { get; set; }

        [Column("email_profile")]
        public string EmailProfile { get; set; }

        [Column("login_id")]
        public string LoginId { get; set; }

        [Column("privacy_level")]
        public int? PrivacyLevel { get; set; }

        /// <summary>
        /// Nullable, so a user row may have no linked provider; when set, it matches
        /// ProviderMaster.ProviderId.
        /// </summary>
        [Column("provider_id")]
        public Guid? ProviderId { get; set; }

        [Column("password_expires_ind")]
        public string PasswordExpiresIndicator { get; set; }

        [Column("force_new_pwd_ind")]
        public string ForceNewPasswordIndicator { get; set; }

        /// <summary>
        /// A nullable DateTime, so a user may have no expiry date stored. PasswordExpiresIndicator
        /// above is a separate string column and is not derived from this value.
        /// </summary>
        [Column("date_pwd_expires")]
        public DateTime? DatePasswordExpires { get; set; }

        [Column("last_logon_date")]
        public string LastLogonDate { get; set; }

        [Column("auth_id")]
        public string AuthId { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("optik_user_ind")]
        public string OptikUserIndicator { get; set; }

        [Column("deact_invalid_login_user_ind")]
        public string DeactivateInvalidLoginUserIndicator { get; set; }

        [Column("credentials")]
        public string Credentials { get; set; }

        [Column("ldap_username")]
        public string LDAPUsername { get; set; }

        [Column("ldap_domain")]
        public string LDAPDomain { get; set; }

        [Column("ldap_guid")]
        public string LDAPGuid { get; set; }

        [Column("ldap_distinguished_name")]
        public string LDAPDistinguishedName { get; set; }

        [Column("ldap_upn")]
        public string LDAPUpn { get; set; }

        [Column("credentialed_staff_ind")]
        public string CredentialedStaffIndicator { get; set; }

        [Column("mfa_email")]
        public string MfaEmail { get; set; }

        [Column("mfa_country_code")]
        public int? MfaCountryCode { get; set; }

        [Column("mfa_mobile_phone")]
        public string MfaMobilePhone { get; set; }

        /// <summary>
        /// A single nullable char, so the column is read as one character, and null means nothing
        /// is recorded.
        /// </summary>
        [Column("mfa_primary")]
        public char? MfaPrimary { get; set; }

        /// <summary>
        /// An int? where the other indicators in this class are strings, so checks on it compare
        /// numbers.
        /// </summary>
        [Column("mfa_force_verification_ind")]
        public int? MfaForceVerificationInd { get; set; }

        [Column("mfa_last_verification_date")]
        public string MfaLastVerificationDate { get; set; }

        /// <summary>
        /// A nullable count, where null and 0 are distinct values, so code that increments it must
        /// handle null first.
        /// </summary>
        [Column("mfa_failed_attempt")]
        public int? MfaFailedAttempt { get; set; }

    }
}
