/*
 * Converts raw database values such as flag strings, integers, compact date strings and enum codes
 * into CLR booleans, dates, integers and enums, and converts booleans back. Boolean parsing
 * matches a fixed list of true tokens, so any other non-null input is false. Date parsing strips
 * separators and then picks a layout from the length and leading digits. Enum parsing first looks
 * for a DatabaseValueAttribute match and then falls back to member names.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;

namespace GalraNo.AuditReportTool.Model.Common
{
    public class DatabaseValueResolver
    {
        /// <summary>
        /// Strings are trimmed and upper-cased before matching. Integers are matched through
        /// ToString, so only 1 counts as true and 2 gives false.
        /// </summary>
        private static readonly List<string> m_TrueValues = new List<string> { "Y", "T", "YES", "TRUE", "1" };
        /// <summary>
        /// Source types whose values may fall back to the enum-name lookup in DatabaseValueToEnum.
        /// </summary>
        private static IEnumerable<TypeCode> EnumTypeCodes { get; } = new[] { TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32, TypeCode.Int64, TypeCode.UInt64, TypeCode.String };

        /// <summary>
        /// " yes " gives true, "N" or "" gives false, and null gives null.
        /// </summary>
        public static bool? StringToNullableBoolean(string source)
        {
            return source == null ? default(bool?) : (m_TrueValues.Contains(source.Trim().ToUpper()));
        }

        public static bool StringToBoolean(string source, bool defaultValue = false)
        {
            return StringToNullableBoolean(source) ?? defaultValue;
        }

        public static bool IntegerToBoolean(int source)
        {
            return m_TrueValues.Contains(source.ToString());
        }

        public static bool? NullableIntegerToNullableBoolean(int? source)
        {
            return source == null ? default(bool?) : (m_TrueValues.Contains(source.ToString()));
        }

        public static DateTime StringToDateTime(string source, DateTime defaultDateTime)
        {
            return StringToNullableDateTime(source) ?? defaultDateTime;
        }

        public static DateTime? StringToNullableDateTime(string source)
        {
            if (string.IsNullOrWhiteSpace(source))
            {
                return null;
            }
            // Separators are removed, so "12/31/2020" becomes "12312020".
            source = source.Trim().Replace(@"/", string.Empty).Replace("-", string.Empty);
            // Dates made only of zeros mean no date.
            if (source == "00000000" || source == "000000")
            {
                return null;
            }
            DateTime date;
            if (source.Length == 6) // MMYYYY
            {
                // "032021" parses as 1 March 2021.
                if (DateTime.TryParseExact(source, "MMyyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out date))
                {
                    return date;
                }
            }
            else if (source.Length == 8)
            {
                // This value needs its own branch: its first four digits, 1, are at most 1231, so
                // the MMddyyyy parse with month 00 would fail and return null.
                if (source == "00010101")
                {
                    return DateTime.MinValue;
                }
                int year;
                if (!int.TryParse(source.Substring(0, 4), out year))
                {
                    return null;
                }
                // The first four digits decide the layout. "12312020" starts with 1231, so it
                // parses as MMddyyyy and gives 31 Dec 2020. "20201231" starts with 2020, above
                // 1231, so it parses as yyyyMMdd.
                if (year <= 1231)
                {
                    if (DateTime.TryParseExact(source, "MMddyyyy", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out date))
                    {
                        return date;
                    }
                }
                else
                {
                    if (DateTime.TryParseExact(source, "yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out date))
                    {
                        return date;
                    }
                }
            }
            // Any other length, or any failed parse, gives null.
            return null;
        }

        public static int StringToInteger(string source)
        {
            int value;
            // Both null and unparsable input give 0, so a stored "0" can't be told apart from bad
            // data; the nullable variant below keeps that difference.
            return int.TryParse(source?.Trim(), out value) ? value : 0;
        }

        public static int? StringToNullableInteger(string source)
        {
            int value;
            return int.TryParse(source?.Trim(), out value) ? value : (int?)null;
        }

        public static string NullableBooleanToString(bool? source)
        {
            return source == null ? (string) null : source.Value ? "Y" : "N";
        }

        public static string BooleanToString(bool source)
        {
            return source ? "Y" : "N";
        }

        public static int BooleanToInteger(bool source)
        {
            return source ? 1 : 0;
        }

        public static int? NullableBooleanToNullableInteger(bool? source)
        {
            return source == null ? (int?) null : source.Value ? 1 : 0;
        }

        /// <summary>
        /// A null source returns defaultValue directly. Otherwise the source is matched, with
        /// object.Equals, against each public member's DatabaseValueAttribute value. If nothing
        /// matches, strings are compared case-insensitively with member names and integers are
        /// looked up by underlying value. Unmatched input gives defaultValue.
        /// </summary>
        public static TEnum? DatabaseValueToEnum<TEnum, TSource>(TSource source, TEnum? defaultValue = default(TEnum?)) where TEnum : struct, IConvertible
        {
            var sourceType = typeof(TSource);
            var enumType = typeof(TEnum);
            if (!enumType.IsEnum)
            {
                throw new InvalidOperationException("TEnum must be an enumerated type.");
            }
            TEnum? returnValue = defaultValue;
            if (null != source)
            {
                // search for DatabaseValue attributed members
                var enumValue = enumType.GetFields(BindingFlags.Public | BindingFlags.Static).Select(f => new { f, a = f.GetCustomAttribute<DatabaseValueAttribute>(false) }).Where(a => a.a != null && Equals(a.a.Value, source))
                    .Select(a => a.f.Name).FirstOrDefault();

                if (enumValue == null)
                {
                    var typeCode = Type.GetTypeCode(source.GetType());
                    if (EnumTypeCodes.Any(t => t == typeCode))
                    {
                        var value = source as string;
                        enumValue = value != null ? Enum.GetNames(enumType).FirstOrDefault(n => string.Equals(n, value, System.StringComparison.CurrentCultureIgnoreCase)) : Enum.GetName(enumType, source);
                    }
                }
                TEnum enumTypeValue;
                // The resolved member name is parsed back into TEnum.
                if (!string.IsNullOrWhiteSpace(enumValue) && Enum.TryParse(enumValue, out enumTypeValue))
                {
                    returnValue = enumTypeValue;
                }
                else
                {
                    // default value 
                    returnValue = defaultValue;
                }
            }
            return returnValue;
        } 
    }
}
