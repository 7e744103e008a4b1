using System;

namespace GalraNo.Data
{
    /// <summary>A database call failed; the message names the statement.</summary>
    public class SmartDBException : Exception
    {
        public SmartDBException(string message, Exception innerException) : base(message, innerException)
        {
        }
    }
}
