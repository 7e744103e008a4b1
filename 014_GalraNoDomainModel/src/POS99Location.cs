using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// Carries no mapping attributes, so it is a plain data holder and is not bound to a table
    /// here.
    /// </summary>
    public class POS99Location
    {
        /// <summary>
        /// Unique Identifier for POS99 Location Entities
        /// </summary>
        public Guid POS99LocationID { get; set; }

        /// <summary>
        /// POS99LocationName
        /// </summary>
        public string POS99LocationName { get; set; }

        /// <summary>
        /// POS99LocationAddressLine1
        /// </summary>
        public string POS99LocationAddressLine1 { get; set; }

        /// <summary>
        /// POS99LocationAddressLine2
        /// </summary>
        public string POS99LocationAddressLine2 { get; set; }

        /// <summary>
        /// POS99LocationCity
        /// </summary>
        public string POS99LocationCity { get; set; }

        /// <summary>
        /// POS99LocationState
	    /// </summary>
        public string POS99LocationState { get; set; }

        /// <summary>
        /// POS99LocationZIP
        /// </summary>
        public string POS99LocationZIP { get; set; }

        /// <summary>
        /// POS99LocationCountry
        /// </summary>
        public string POS99LocationCountry { get; set; }

        /// <summary>
        /// POS99LocationCounty
        /// </summary>
        public string POS99LocationCounty { get; set; }
    }
}
