/*
 * Records a system audit event through the audit client only when the system preferences switch
 * advanced auditing on; otherwise it writes an info log entry and stores nothing. The setting is
 * read through the injected repository on every Audit call, so a change to the preference takes
 * effect on the next event. Disposing the engine disposes that repository and drops the reference.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.Audit.Client;
using GalraNo.Contract.Audit.Common;
using GalraNo.Core.Logging;
using System;
using System.Linq;
using System.Net;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class AuditEngine : IAuditEngine, IDisposable
    {
        private ICommonRepository m_CommonRepository;

        public AuditEngine(ICommonRepository commonRepository)
        {
            m_CommonRepository = commonRepository;
        }

        public void Audit(AuditAction auditAction, ApiUser loggedInUser, string eventMessage, DataTrail[] dataTrail)
        {
            if (IsAdvancedAuditEnabled())
            {
                // The context has to be set before the event is raised so that the event carries
                // this user's enterprise, practice, id and name along with this machine's host
                // name.
                AuditLog.SetContext("ART", loggedInUser.EnterpriseId, loggedInUser.PracticeId, loggedInUser.Id, loggedInUser.Username, Dns.GetHostName());
                AuditLog.SystemAudit.SystemGeneralAuditEvent(auditAction, eventMessage, dataTrail);
                return;
            }

            Logger.Info("Advanced audit is not enabled. Audit will not be stored.");
        }

        private bool IsAdvancedAuditEnabled()
        {
            // Only the first preference row's flag is read; if there are no rows, FirstOrDefault
            // hands the resolver a null string together with false.
            return DatabaseValueResolver.StringToBoolean(m_CommonRepository.GetSystemPreferences().Select(x => x.ng_audit_enabled_ind).FirstOrDefault(), false);
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (disposing == false)
                return;

            if (m_CommonRepository != null)
            {
                ((IDisposable)m_CommonRepository).Dispose();
                // Clearing the field makes a second Dispose call skip the cast and dispose.
                m_CommonRepository = null;
            }
        }
    }
}
