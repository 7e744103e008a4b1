/*
 * Holds one medication row for an audit report: location, provider, drug names, encounter
 * description, dates and prescription figures. Each string has a MaxLength cap, and both dates are
 * nullable, so either one may be absent in the JSON.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditMedicationDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("locationName")]
        [MaxLength(40)]
        public string LocationName { get; set; }

        [DataMember]
        [JsonProperty("providerFirstName")]
        [MaxLength(25)]
        public string ProviderFirstName { get; set; }

        /// <summary>
        /// This is capped at 15 characters, shorter than the 25 allowed for each provider name.
        /// </summary>
        [DataMember]
        [JsonProperty("providerDegree")]
        [MaxLength(15)]
        public string ProviderDegree { get; set; }

        [DataMember]
        [JsonProperty("providerLastName")]
        [MaxLength(25)]
        public string ProviderLastName { get; set; }

        [DataMember]
        [JsonProperty("brandName")]
        [MaxLength(35)]
        public string BrandName { get; set; }

        [DataMember]
        [JsonProperty("genericName")]
        [MaxLength(35)]
        public string GenericName { get; set; }

        [DataMember]
        [JsonProperty("encounterDescription")]
        [MaxLength(255)]
        public string EncounterDescription { get; set; }

        [DataMember]
        [JsonProperty("startDate")]
        public DateTime? StartDate { get; set; }

        [DataMember]
        [JsonProperty("dateStopped")]
        public DateTime? DateStopped { get; set; }

        [DataMember]
        [JsonProperty("sigDescription")]
        [MaxLength(255)]
        public string SigDescription { get; set; }

        /// <summary>
        /// Quantity, refills and units are kept as text, so a value such as "30" is stored as
        /// written. Quantity allows at most eleven characters and refills three, so "999" fits as
        /// refills but "1000" does not.
        /// </summary>
        [DataMember]
        [JsonProperty("rxQuantity")]
        [MaxLength(11)]
        public string RxQuantity { get; set; }

        [DataMember]
        [JsonProperty("rxRefills")]
        [MaxLength(3)]
        public string RxRefills { get; set; }

        [DataMember]
        [JsonProperty("rxUnits")]
        [MaxLength(32)]
        public string RxUnits { get; set; }

        /// <summary>
        /// This is capped at 250 characters, just under the 255 allowed for the sig and encounter
        /// descriptions.
        /// </summary>
        [DataMember]
        [JsonProperty("rxComment")]
        [MaxLength(250)]
        public string RxComment { get; set; }
    }
}
