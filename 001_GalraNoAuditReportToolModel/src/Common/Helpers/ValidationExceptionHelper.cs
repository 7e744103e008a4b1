/*
 * Raises validation exceptions for model checks. When a patch request touched none of the
 * properties behind a failure, the message is extended to blame existing inconsistent data and
 * point to PUT or PATCH. A null patchedProperties means no patch context, so the plain message is
 * used. Three methods always throw; UnauthorizedAccessException may return instead.
 */
using System;
using System.Collections.Generic;
using System.Linq;

// ReSharper disable once CheckNamespace

namespace GalraNo.AuditReportTool.Model.Common.Helpers
{
    public static class ValidationExceptionHelper
    {
        private const string AMENDED_MESSAGE = " This could be because the existing data is in an inconsistent state. To resolve the error, update the necessary values via a PUT or PATCH route call.";

        /// <summary>
        /// If paramName is not among the patched properties, the null value must already have been
        /// stored, so the amended text is added.
        /// </summary>
        public static void ArgumentNullException(string message, string paramName, IEnumerable<string> patchedProperties)
        {
            if (patchedProperties != null && !patchedProperties.Contains(paramName))
            {
                throw new ArgumentNullException(paramName, message + AMENDED_MESSAGE);
            }
            throw new ArgumentNullException(paramName, message);
        }

        public static void ArgumentException(string message, string paramName, IEnumerable<string> patchedProperties)
        {
            if (patchedProperties != null && !patchedProperties.Contains(paramName))
            {
                throw new ArgumentException(message + AMENDED_MESSAGE, paramName);
            }
            throw new ArgumentException(message, paramName);
        }

        /// <summary>
        /// With patched {"Name"} and affected {"Status"}, the sets share nothing, so the amended
        /// message is thrown.
        /// </summary>
        public static void InvalidOperationException(string message, IEnumerable<string> patchedProperties, params string[] affectedProperties)
        {
            // the patchProperties (if there are any) aren't the cause of the matching validation error in this case
            if (patchedProperties != null && affectedProperties != null && !patchedProperties.Intersect(affectedProperties).Any())
            {
                throw new InvalidOperationException(message + AMENDED_MESSAGE);
            }
            throw new InvalidOperationException(message);
        }

        /// <summary>
        /// Unlike the others, this one returns without throwing when the patch touched none of the
        /// affected properties. It throws only on overlap or when either list is null.
        /// </summary>
        public static void UnauthorizedAccessException(string message, IEnumerable<string> patchedProperties, params string[] affectedProperties)
        {
            // the patchProperties (if there are any) aren't the cause of the matching validation error in this case
            if (patchedProperties != null && affectedProperties != null && !patchedProperties.Intersect(affectedProperties).Any())
            {
                return;
            }
            throw new UnauthorizedAccessException(message);
        }
    }
}
