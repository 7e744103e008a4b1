/*
 * Base for Json.NET contract resolvers that rename serialized properties of T. A subclass calls
 * AddMap with a property-access lambda, and AddMap records that property's CLR name against a JSON
 * name in PropertyMappings. When Json.NET resolves a property name, the recorded name is returned.
 * A property with no entry falls back to the default resolution.
 */
using System.Collections.Generic;
using System.Linq.Expressions;
using Newtonsoft.Json.Serialization;

namespace GalraNo.AuditReportTool.Common
{
    public abstract class CustomContractResolver<T> : DefaultContractResolver
    {
        protected Dictionary<string, string> PropertyMappings { get; set; }

        /// <summary>
        /// Maps a property to its own name. If the lambda body is not a plain member access, for
        /// example one wrapped in a conversion, it is skipped without error. Mapping the same
        /// property twice makes Dictionary.Add throw ArgumentException.
        /// </summary>
        protected void AddMap<U>(Expression<System.Func<T, U>> expression)
        {
            if (PropertyMappings == null)
            {
                PropertyMappings = new Dictionary<string, string>();
            }
            var memberExpression = expression.Body as MemberExpression;
            if (memberExpression == null)
            {
                return;
            }         
            this.PropertyMappings.Add(memberExpression.Member.Name, memberExpression.Member.Name);
        }

        /// <summary>
        /// Works like the one-argument overload but stores jsonPropertyName. For example, x =&gt;
        /// x.AccountId with "account_id" stores AccountId → account_id.
        /// </summary>
        protected void AddMap<U>(Expression<System.Func<T, U>> expression, string jsonPropertyName)
        {
            if (PropertyMappings == null)
            {
                PropertyMappings = new Dictionary<string, string>();
            }
            var memberExpression = expression.Body as MemberExpression;
            if (memberExpression == null)
            {
                return;
            }

            this.PropertyMappings.Add(memberExpression.Member.Name, jsonPropertyName);
        }

        /// <summary>
        /// Relies on PropertyMappings having been created by at least one AddMap call. Lookup uses
        /// the exact, case-sensitive CLR property name.
        /// </summary>
        protected override string ResolvePropertyName(string propertyName)
        {
            string resolvedName = null;

            // Try to lookup the replacement name
            var hasReplacementName = this.PropertyMappings.TryGetValue(propertyName, out resolvedName);

            // If not found, use the default behavior.
            if (!hasReplacementName)
            {
                return base.ResolvePropertyName(propertyName);
            }

            return resolvedName;
        }
    }
}
