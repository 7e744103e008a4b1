using System;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IAuditEngine : IDisposable
    {
        void Audit(AuditAction auditAction, ApiUser loggedInUser, string eventMessage, DataTrail[] dataTrail);
    }
}
