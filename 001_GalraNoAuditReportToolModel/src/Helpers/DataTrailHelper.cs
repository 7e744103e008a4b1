/*
 * Turns an object's public property values into DataTrail entries and renders them as one readable
 * string. ToDataTrail reads each property by reflection, unwraps Nullable types, keeps only listed
 * simple types and enums, and compares each value with its type's default; ConvertToString joins
 * the entries. The default for a runtime Type comes from a cached generic method invoked through
 * reflection.
 */
using GalraNo.Contract.Audit.Common;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text;

namespace GalraNo.AuditReportTool.Model.Helpers
{
    public static class DataTrailHelper
    {
        //
        // Summary:
        //     Valid trail types.
        private static readonly Type[] m_ValidTrailTypes = new Type[12]
        {
            typeof(string),
            typeof(bool),
            typeof(short),
            typeof(int),
            typeof(long),
            typeof(double),
            typeof(ushort),
            typeof(uint),
            typeof(ulong),
            typeof(decimal),
            typeof(Guid),
            typeof(DateTime)
        };
        /// <summary>
        /// Holds the generic GetDefaultValue&lt;T&gt; MethodInfo after the first lookup; any caller
        /// that finds it null stores the same method.
        /// </summary>
        private static MethodInfo m_DefaultValueMethod;

        //
        // Summary:
        //     Converts object to DataTrail array.
        //
        // Parameters:
        //   data:
        //     Object data.
        //   omitIfNoValue:
        //     Types to ignore when there is no value for the data.
        //
        // Returns:
        //     Returns DataTrail array.
        public static DataTrail[] ToDataTrail(object data, Type[] omitIfNoValue)
        {
            List<DataTrail> list = new List<DataTrail>();
            PropertyInfo[] properties = data.GetType().GetProperties();
            foreach (PropertyInfo propertyInfo in properties)
            {
                object value = propertyInfo.GetValue(data);
                Type rawType = GetRawType(propertyInfo.PropertyType);
                // Reference types default to null, replaced by string.Empty so the ToString
                // comparison has a value; for string, an empty string therefore counts as no
                // value.
                object defaultValue = GetDefaultValue(rawType) ?? string.Empty;
                // Kept when the type is listed or an enum, the value is non-null, and it differs
                // from the default or its type is not in omitIfNoValue. With typeof(int) in
                // omitIfNoValue, an int or int? of 0 is dropped and 5 is kept as "5".
                if ((m_ValidTrailTypes.Contains(rawType) || (rawType.BaseType != null && rawType.BaseType.Name == "Enum")) && value != null && (value.ToString() != defaultValue.ToString() || !omitIfNoValue.Contains(GetRawType(rawType))))
                {
                    list.Add(new DataTrail(string.Empty, propertyInfo.Name, string.Empty, value.ToString(), string.Empty));
                }
            }
            return list.ToArray();
        }

        public static string ConvertToString(DataTrail[] dataTrail)
        {
            StringBuilder stringBuilder = new StringBuilder();
            bool isFirst = true;
            foreach (DataTrail trail in dataTrail)
            {
                // Separators go between entries only, giving "(Count): 5, (Code): X1"; an empty
                // array yields an empty string.
                if (!isFirst)
                {
                    stringBuilder.Append(", ");
                }
                else
                {
                    isFirst = false;
                }
                stringBuilder.Append("(");
                stringBuilder.Append(trail.Field);
                stringBuilder.Append("): ");
                stringBuilder.Append(trail.NewValue);
            }
            return stringBuilder.ToString();
        }

        private static Type GetRawType(Type type)
        {
            if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Nullable<>))
            {
                return type.GenericTypeArguments.First();
            }
            return type;
        }

        private static object GetDefaultValue(this Type type)
        {
            if (m_DefaultValueMethod == null)
            {
                m_DefaultValueMethod = typeof(DataTrailHelper).GetMethods(BindingFlags.Static | BindingFlags.NonPublic).Where(delegate (MethodInfo method)
                {
                    // Only the generic overload contains generic parameters, which keeps this from
                    // returning the non-generic GetDefaultValue(Type).
                    if (method.ContainsGenericParameters)
                    {
                        return method.Name == "GetDefaultValue";
                    }
                    return false;
                }).First();
            }
            return m_DefaultValueMethod.MakeGenericMethod(type).Invoke(null, null);
        }

        private static T GetDefaultValue<T>()
        {
            return default(T);
        }
    }
}
