using GalraNo.Core;

namespace GalraNo.Data
{
    /// <summary>A value read from the database.</summary>
    public class SmartValue : NGValue
    {
        public SmartValue(object value) : base(value)
        {
        }
    }
}
