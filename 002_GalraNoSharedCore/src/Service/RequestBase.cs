using System;

namespace GalraNo.Shared.Core.Service
{
    /// <summary>
    /// T must be a class with a parameterless constructor; every new request gets a fresh
    /// RequestId, while CorrelationId and RequestedAt are left for the caller to set.
    /// </summary>
    public abstract class RequestBase<T> where T : class, new()
    {
        protected RequestBase()
        {
            RequestId = Guid.NewGuid();
        }

        /// <summary>
        /// Unique Request Id. This field gets auto-generated.
        /// </summary>
        public Guid RequestId { get; set; }

        /// <summary>
        /// An unique identifier used to correlate operation steps executed
        /// </summary>
        public string CorrelationId { get; set; }

        /// <summary>
        /// Requested date and time in UTC (Coordinated Universal Time).
        /// </summary>
        public DateTimeOffset RequestedAt { get; set; }

        /// <summary>
        /// Method input
        /// </summary>
        public T Model { get; set; }
    }
}
