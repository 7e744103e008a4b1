using System;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Helpers;

namespace GalraNo.AuditReportTool.Engine.Helper
{
    /// <summary>
    /// Database and JSON conversions of column values, called on the value itself.
    /// </summary>
    public static class StringExtensions
    {
        public static bool StringToBoolean(this string source, bool defaultValue)
        {
            return DatabaseValueResolver.StringToBoolean(source, defaultValue);
        }

        public static T JsonDeserialize<T>(this string jsonString)
        {
            return JsonHelper.JsonDeserialize<T>(jsonString);
        }

        public static TEnum? DatabaseValueToEnum<TEnum, TSource>(this TSource source, TEnum? defaultValue = default(TEnum?)) where TEnum : struct, IConvertible
        {
            return DatabaseValueResolver.DatabaseValueToEnum(source, defaultValue);
        }
    }
}
