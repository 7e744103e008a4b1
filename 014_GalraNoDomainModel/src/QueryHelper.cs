/*
 * Builds a typed predicate expression from a property name held as text.
 */
using System;
using System.Linq.Expressions;

namespace GalraNo.DomainModel
{
    public static class QueryHelper
    {
        /// <summary>
        /// Builds p =&gt; p.Property op value. For example,
        /// SimpleComparison&lt;UserMaster&gt;("UserId", 5, "&gt;") gives p =&gt; p.UserId &gt; 5.
        /// The value's runtime type must match the property type: passing 5L for the int UserId
        /// throws, because no comparison is defined between int and long. A misspelled property
        /// name throws from Expression.Property.
        /// </summary>
        public static Expression<Func<T, bool>> SimpleComparison<T>(string propertyName, object value, string operation = "=")
        {
            var type = typeof(T);
            var parameter = Expression.Parameter(type, "p");
            var propertyReference = Expression.Property(parameter, propertyName);
            var constant = Expression.Constant(value);

            switch (operation)
            {
                // Any string not matched below, including null or "==", lands here and builds an
                // equality.
                default:
                case "=":
                    return Expression.Lambda<Func<T, bool>>(Expression.Equal(propertyReference, constant), parameter);
                case "<":
                    return Expression.Lambda<Func<T, bool>>(Expression.LessThan(propertyReference, constant), parameter);
                case ">":
                    return Expression.Lambda<Func<T, bool>>(Expression.GreaterThan(propertyReference, constant), parameter);
                case "<=":
                    return Expression.Lambda<Func<T, bool>>(Expression.LessThanOrEqual(propertyReference, constant), parameter);
                case ">=":
                    return Expression.Lambda<Func<T, bool>>(Expression.GreaterThanOrEqual(propertyReference, constant), parameter);
                case "!=":
                    return Expression.Lambda<Func<T, bool>>(Expression.NotEqual(propertyReference, constant), parameter);
            }
        }        
    }
}
