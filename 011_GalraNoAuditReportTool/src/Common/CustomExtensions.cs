/*
 * Adds an IsNullOrEmpty extension for Guid. A Guid value cannot be null, so it returns true only
 * for Guid.Empty.
 */
using System;

namespace GalraNo.AuditReportTool.Common
{
    public static class CustomExtensions
    {
        public static bool IsNullOrEmpty(this Guid @this) 
        {
            if (@this == Guid.Empty)
            {
                return true;
            }
            return false;
        }
    }
}
