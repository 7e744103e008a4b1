/*
 * A flat medication record. It ties a drug's brand and generic names to a location, a prescribing
 * provider, an encounter and prescription details. Every field is settable, and nothing is
 * validated.
 */
using System;

namespace GalraNo.AuditReportTool.Common
{
    public class ApiMedicationDetail
    {
        public Guid Id { get; set; }

        public string LocationName { get; set; }

        public string ProviderFirstName { get; set; }

        public string ProviderLastName { get; set; }

        public string ProviderDegree { get; set; }

        public string BrandName { get; set; }

        public string GenericName { get; set; }

        public string EncounterDescription { get; set; }

        /// <summary>
        /// Null when no start date is present. DateStopped is likewise nullable, so either date may
        /// be absent.
        /// </summary>
        public DateTime? StartDate { get; set; }

        public DateTime? DateStopped { get; set; }

        public string SigDescription { get; set; }

        /// <summary>
        /// Quantity, refills and units are kept as strings, so values that are not numeric pass
        /// through unchanged.
        /// </summary>
        public string RxQuantity { get; set; }

        public string RxRefills { get; set; }

        public string RxUnits { get; set; }

        public string RxComment { get; set; }
    }
}
