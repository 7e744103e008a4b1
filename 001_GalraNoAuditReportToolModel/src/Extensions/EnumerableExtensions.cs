using System;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Extensions
{
    /// <summary> Extension methods for the IEnumerable interface. </summary>
    public static class EnumerableExtensions
    {
        /// <summary> Iterates over each item in the enumerable and performs the specified action on each item. </summary>
        /// <param name="items">   The enumerable. </param>
        /// <param name="action">  The action to execute. </param>
        public static void ForEach<T>(this IEnumerable<T> items, Action<T> action)
        {
            foreach (var item in items)
            {
                action(item);
            }
        }
    }
}
