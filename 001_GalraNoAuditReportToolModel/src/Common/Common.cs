/*
 * Extension methods turn nullable Guid, int, bool, decimal and DateTime values into plain values,
 * with null giving the type's default: Guid.Empty, 0, false, 0m or DateTime.MinValue. An attribute
 * carries a value together with its type.
 */
using GalraNo.AuditReportTool.Model.Common.Enums;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace GalraNo.AuditReportTool.Model.Common
{
    public static class CommonHelperExtension
    {
        public static Guid ToGuid(this Guid? source)
        {
            return null == source ? Guid.Empty : source.Value;
        }
        public static int ToInt(this int? source)
        {
            return source.GetValueOrDefault();
        }

        public static bool ToBool(this bool? source)
        {
            return source.GetValueOrDefault();
        }
        public static decimal ToDecimal(this decimal? source)
        {
            return source.GetValueOrDefault();
        }
        public static DateTime ToDateTime(this DateTime? source)
        {
            return null == source ? DateTime.MinValue : source.GetValueOrDefault();
        }

        /// <summary>
        /// A null decimal gives 0.0; any other value is converted to double, which may round it.
        /// </summary>
        public static double ToDouble(this decimal? source)
        {
            return Convert.ToDouble(source.GetValueOrDefault());
        }
    }

    public class DatabaseValueAttribute : Attribute
    {
        /// <summary>
        /// The type is read from the value at run time, so the value must not be null here; use the
        /// two-argument constructor to give the type explicitly.
        /// </summary>
        public DatabaseValueAttribute(object value) : this(value.GetType(), value)
        {
        }

        public DatabaseValueAttribute(Type valueType, object value)
        {
            ValueType = valueType;
            Value = value;
        }

        public object Value { get; }
        public Type ValueType { get; }
    }
}
