using System;
using System.Collections.Generic;

namespace GalraNo.Shared.Core.Service
{
    /// <summary>
    /// Carries the outcome together with a single general error and per-key errors; none of these
    /// is filled in by this base type.
    /// </summary>
    public abstract class ResponseBase
    {
        /// <summary>
        /// Successful or not.
        /// </summary>
        public bool Succeeded { get; set; }

        /// <summary>
        /// The Generic Errors.
        /// </summary>
        public Exception GenericErrors { get; set; }

        /// <summary>
        /// Specific exception list.
        /// </summary>
        public IDictionary<string, Exception> SpecificErrors { get; set; }

        /// <summary>
        /// Responded date and time in UTC (Coordinated Universal Time).
        /// </summary>
        public DateTimeOffset RespondAt { get; set; }

        /// <summary>
        /// A unique identifier used to correlate operation steps executed
        /// </summary>
        public string CorrelationId { get; set; }
    }
}
