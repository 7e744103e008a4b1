using System;

namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// Marks an audit action added in a release; AuditVersion is that release's version text.
    /// </summary>
    [AttributeUsage(AttributeTargets.Field)]
    public class ReleaseVersionAttribute : Attribute
    {
        public ReleaseVersionAttribute(string auditVersion)
        {
            AuditVersion = auditVersion;
        }

        public string AuditVersion { get; }
    }
}
