using System;

namespace GalraNo.Shared.Core.Exceptions
{
    /// <summary>
    /// The base domain exception class for throwing unexpected domain exceptions
    /// </summary>
    [Serializable]
    public class DomainException : Exception
    {
        /// <summary>
        /// Constructor to instantiate the exception
        /// </summary>
        public DomainException()
        { }

        /// <summary>
        /// Constructor to instantiate the exception
        /// </summary>
        /// <param name="message"></param>
        public DomainException(string message)
            : base(message)
        { }

        /// <summary>
        /// Constructor to instantiate the an inner exception
        /// </summary>
        /// <param name="message"></param>
        /// <param name="innerException"></param>
        public DomainException(string message, Exception innerException)
            : base(message, innerException)
        { }
    }
}
