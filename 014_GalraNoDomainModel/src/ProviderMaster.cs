using NPoco;
using GalraNo.DomainModel.BaseClasses;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// Maps provider_mstr, keyed by a Guid provider_id; UserMaster.ProviderId and
    /// ActiveStations.ProviderId hold the same kind of Guid.
    /// </summary>
    [TableName("provider_mstr")]
    [PrimaryKey("provider_id", AutoIncrement = false)]
    public class ProviderMaster : BaseAudit
    {
        [Column("provider_id")]
        public Guid ProviderId { get; set; }

        [Column("first_name")]
        public string FirstName { get; set; }

        [Column("last_name")]
        public string LastName { get; set; }

        [Column("middle_name")]
        public string MiddleName { get; set; }

        /// <summary>
        /// Stored as a string indicator rather than a bool.
        /// </summary>
        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        #region MDC Properties

        /// <summary>
        /// This ID will be used when submitting Public Health Tracking
        /// CCN reporting.    
        /// This NPI will be used to submit NPI in HL7 messages.
        /// </summary>
        [Column("national_provider_id")]
        public string NationalProviderId { get; set; }

        #endregion
    }
}
