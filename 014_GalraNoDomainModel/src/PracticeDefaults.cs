/*
 * Maps practice_defaults rows keyed by the practice_id string, holding per-practice mfa settings
 * as plain ints.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("practice_defaults")]
    [PrimaryKey("practice_id", AutoIncrement = false)]
    public class PracticeDefaults
    {
        [Column("practice_id")]
        public string PracticeId { get; set; }

        /// <summary>
        /// Each _ind column here maps to an int rather than a string, unlike most entities in this
        /// namespace. As a result a null cannot be held, and the meaning of the values is set
        /// outside this class.
        /// </summary>
        [Column("mfa_enable_ind")]
        public int PracticeMfaEnabledInd { get; set; }

        [Column("mfa_verification_code_time")]
        public int PracticeMfaVerificationCodeTime { get; set; }

        [Column("mfa_verification_frequency")]
        public int PracticeMfaVerificationFrequency { get; set; }

        [Column("mfa_email_ind")]
        public int PracticeMfaSendToEmailInd { get; set; }

        [Column("mfa_deactivate_user_ind")]
        public int PracticeMfaUserDeactivateUserInd { get; set; }
    }
}
