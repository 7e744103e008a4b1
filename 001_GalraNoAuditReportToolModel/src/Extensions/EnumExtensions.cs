/*
 * Maps enum members to stored values and readable text by reading attributes on the member through
 * reflection. DatabaseValue prefers a DatabaseValue attribute and otherwise falls back to the
 * member name or number; Description and DisplayName read DescriptionAttribute and
 * DisplayNameAttribute and fall back to the name.
 */
using System;
using System.ComponentModel;
using System.Linq;
using GalraNo.AuditReportTool.Model.Common;

namespace GalraNo.AuditReportTool.Model.Extensions
{
    public static class EnumExtensions
    {
        public static TResult DatabaseValue<TResult>(this Enum enumValue)
        {
            Type enumType = enumValue.GetType();
            Type resultType = typeof(TResult);
            var name = Enum.GetName(enumType, enumValue);
            // Enum.GetName returns null for a value that names no member, such as an undefined
            // cast or a combination of flags, so that case fails here with ArgumentException.
            if (name == null)
            {
                throw new ArgumentException($"Invalid enumValue. {enumValue} does not exist in the {enumType.Name} enum.", nameof(enumValue));
            }
            var memberInfo = enumType.GetMember(name).FirstOrDefault();

            if (memberInfo != null)
            {
                var attribute =
                    memberInfo.GetCustomAttributes(typeof(DatabaseValueAttribute), false).FirstOrDefault() as DatabaseValueAttribute;
                if (attribute != null)
                {
                    // The requested type must equal the attribute's ValueType exactly; a wider but
                    // different type, such as long for an int value, still throws.
                    if (resultType != attribute.ValueType)
                    {
                        throw new InvalidOperationException("The specified return type ('" + resultType.Name +
                                                            "') does not match the value type ('" +
                                                            attribute.ValueType.Name + "').");
                    }
                    return (TResult)Convert.ChangeType(attribute.Value, resultType);
                }
            }

            if (resultType != typeof(string) && resultType != typeof(int))
            {
                throw new InvalidOperationException(
                    "This enumeration only supports 'string' and 'int' return types, use the 'DatabaseValue' attribute to support other types.");
            }
            // Without an attribute, string yields the member name and int the underlying number:
            // for Red = 2, DatabaseValue<string>() gives "Red" and DatabaseValue<int>() gives 2.
            var convertType = resultType == typeof(string) ? name : (object)enumValue;
            return (TResult)Convert.ChangeType(convertType, resultType);
        }

        public static string DatabaseValue(this Enum enumValue)
        {
            return DatabaseValue<string>(enumValue);
        }

        public static string Description(this Enum enumValue, bool fallBackToEnumName = true)
        {
            var enumType = enumValue.GetType();
            var name = Enum.GetName(enumType, enumValue);
            // An undefined value gives a null name here, and GetMember then throws
            // ArgumentNullException; DisplayName behaves the same.
            var memberInfo = enumType.GetMember(name).FirstOrDefault();

            if (memberInfo != null)
            {
                var attribute =
                    memberInfo.GetCustomAttributes(typeof(DescriptionAttribute), false).FirstOrDefault() as
                        DescriptionAttribute;
                if (attribute != null)
                {
                    return attribute.Description;
                }
            }
            // With the fallback off, a member lacking the attribute yields null.
            if (!fallBackToEnumName)
            {
                return null;
            }
            return name;
        }

        public static string DisplayName(this Enum enumValue)
        {
            var enumType = enumValue.GetType();
            var name = Enum.GetName(enumType, enumValue);
            var memberInfo = enumType.GetMember(name).FirstOrDefault();
            if (memberInfo != null)
            {
                // An attribute with blank text counts as absent, so the member name is returned.
                if (memberInfo.GetCustomAttributes(typeof(DisplayNameAttribute), false).FirstOrDefault() is DisplayNameAttribute attribute && !string.IsNullOrWhiteSpace(attribute.DisplayName))
                {
                    return attribute.DisplayName;
                }
            }

            return name;
        }
    }
}
