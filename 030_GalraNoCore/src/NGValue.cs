using System;
using System.Globalization;

namespace GalraNo.Core
{
    /// <summary>
    /// A value read from a database column or a configuration entry, with DBNull and null read as empty.
    /// </summary>
    public class NGValue
    {
        public NGValue(object value)
        {
            Value = value;
        }

        public object Value { get; set; }

        public bool IsDBNull => Value == null || Value is DBNull;

        public bool IsNullOrEmpty => IsDBNull || Convert.ToString(Value, CultureInfo.CurrentCulture).Length == 0;

        public string GetString()
        {
            return IsDBNull ? string.Empty : Convert.ToString(Value, CultureInfo.CurrentCulture);
        }

        public object GetValue()
        {
            return Value;
        }

        public DateTime GetDateTime()
        {
            return Convert.ToDateTime(Value, CultureInfo.CurrentCulture);
        }

        public int GetInt32()
        {
            return Convert.ToInt32(Value, CultureInfo.CurrentCulture);
        }

        /// <summary>Zero for null, DBNull or a value that is not a number.</summary>
        public int GetInt32Safe()
        {
            if (IsDBNull) return 0;
            try
            {
                return Convert.ToInt32(Value, CultureInfo.CurrentCulture);
            }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException || ex is OverflowException)
            {
                return 0;
            }
        }

        public override string ToString()
        {
            return GetString();
        }
    }
}
