/*
 * Mutable per-request data: the caller's auth context, a request id, its URL and an emergency
 * flag.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Context
{
    public class RequestContext : IRequestContext
    {
        public IAuthContext AuthContext { get; set; }

        public Guid Id { get; set; }

        public string Url { get; set; }

        public bool IsEmergency { get; set; }
    }
}
