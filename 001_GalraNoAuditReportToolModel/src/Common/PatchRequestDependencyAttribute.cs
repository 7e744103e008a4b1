/*
 * Attribute holding the names of properties a patch request depends on. Both constructors set
 * DependencyNames to a non-null array, empty when no usable name is given.
 */
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.Model.Common
{
    public class PatchRequestDependencyAttribute : Attribute
    {
        public string[] DependencyNames { get; }

        public PatchRequestDependencyAttribute(params string[] dependencyNames)
        {
            // Blank and duplicate names are dropped, so ("A", " ", "A") gives ["A"], and null
            // gives an empty array.
            dependencyNames = dependencyNames?.Where(x => !string.IsNullOrWhiteSpace(x)).Distinct().ToArray();
            if (dependencyNames == null || dependencyNames.Length == 0)
            {
                DependencyNames = new string[0];
                return;
            }
            DependencyNames = dependencyNames;
        }

        /// <summary>
        /// A blank single name gives an empty array instead of a one-element array holding it.
        /// </summary>
        public PatchRequestDependencyAttribute(string dependencyName)
        {
            if (string.IsNullOrWhiteSpace(dependencyName))
            {
                DependencyNames = new string[0];
                return;
            }
            DependencyNames = new[] { dependencyName };
        }
    }
}
