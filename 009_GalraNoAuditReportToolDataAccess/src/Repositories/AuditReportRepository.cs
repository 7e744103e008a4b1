/*
 * Exposes the audit-event tables of AuditReportsDbContext as composable queries, and adds two
 * probe methods that each run one lookup against a table under a short command timeout. Each Get
 * method returns the context's set as it is. Filtering, paging and execution happen in the caller
 * when it enumerates the result. The repository disposes the context it was given, so any query
 * taken from it must be enumerated before the repository is disposed.
 */
#region using

using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.Model.AuditReport;

#endregion

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class AuditReportRepository: IAuditReportRepository, IDisposable
    {

        #region Member variables

        /// <summary>
        /// Shared by every query this class returns. It is released by Dispose(bool), so the
        /// repository owns it from construction on.
        /// </summary>
        private readonly AuditReportsDbContext m_ArContext;

        #endregion


        #region Constructors

        public AuditReportRepository(AuditReportsDbContext arContext)
        {
            m_ArContext = arContext;
        }

        #endregion

        #region IAuditReportRepository implementation

        /// <summary>
        /// Returns the set itself, so no SQL runs until the caller enumerates it, and any Where or
        /// OrderBy the caller adds is translated into that same query. Every Get method below
        /// behaves the same way.
        /// </summary>
        public IQueryable<EventAuditMasterEntry> GetEventAudits()
        {
            return m_ArContext.EventAudits;
        }

        public IQueryable<EventApplicationAccess> GetEventApplicationAccessInstances()
        {
            return m_ArContext.EventApplicationAccessInstances;
        }

        public IQueryable<EventSecurityItem> GetEventSecurityTrail()
        {
            return m_ArContext.EventSecurityTrail;
        }

        public IQueryable<EventAccount> GetEventAccounts()
        {
            return m_ArContext.EventAccounts;
        }

        public IQueryable<EventChartSummary> GetEventChartSummaries()
        {
            return m_ArContext.EventChartSummaries;
        }

        public IQueryable<AuditDataTrailItem> GetEventDataTrail()
        {
            return m_ArContext.EventDataTrail;
        }

        public IQueryable<EventEncounter> GetEventEncounters()
        {
            return m_ArContext.EventEncounters;
        }

        public IQueryable<EventIcs> GetEventIcsSet()
        {
            return m_ArContext.EventIcsSet;
        }

        public IQueryable<EventInterfaceHoldingTank> GetEventInterfaceHoldingTanks()
        {
            return m_ArContext.EventInterfaceHoldingTanks;
        }

        public IQueryable<EventInteroperability> GetEventInteroperabilitySet()
        {
            return m_ArContext.EventInteroperabilitySet;
        }

        public IQueryable<EventPaq> GetEventPaqSet()
        {
            return m_ArContext.EventPaqSet;
        }

        public IQueryable<EventPatientEducation> GetEventPatientEducationSet()
        {
            return m_ArContext.EventPatientEducationSet;
        }

        public IQueryable<EventRosetta> GetEventRosettas()
        {
            return m_ArContext.EventRosettas;
        }

        public IQueryable<EventTemplate> GetEventTemplates()
        {
            return m_ArContext.EventTemplates;
        }

        /// <summary>
        /// Looks up a freshly generated Guid by event_id, which in practice matches no row, so the
        /// database searches without returning data. FirstOrDefault forces execution and the result
        /// is discarded. The method returns normally whether the query succeeds, times out or
        /// throws.
        /// </summary>
        public void CheckEventAuditsPerformance()
        {
            Guid randomEventId = Guid.NewGuid();
            // Kept for the finally block. Null means no timeout was set on the context, and
            // setting null again restores that state.
            int? previousTimeout = m_ArContext.Database.GetCommandTimeout();

            try
            {
                // Applies to the probe only; the earlier timeout is put back on the context
                // afterwards.
                m_ArContext.Database.SetCommandTimeout(10);

                m_ArContext.EventAudits
                    .Where(a => a.event_id == randomEventId)
                    .FirstOrDefault();
            }
            catch (Exception)
            {
            }
            finally
            {
                // Runs after success and after failure alike, so the ten-second limit never stays
                // on later queries that share this context.
                m_ArContext.Database.SetCommandTimeout(previousTimeout);
            }
        }

        /// <summary>
        /// Same probe against the data trail table, with the same ten-second timeout applied to the
        /// probe only.
        /// </summary>
        public void CheckDataTrailPerformance()
        {
            Guid randomEventId = Guid.NewGuid();
            int? previousTimeout = m_ArContext.Database.GetCommandTimeout();

            try
            { 
                m_ArContext.Database.SetCommandTimeout(10);

                // Same lookup shape as the event audit probe, keyed on the data trail entity's
                // EventId property.
                m_ArContext.EventDataTrail
                    .Where(a => a.EventId == randomEventId)
                    .FirstOrDefault();
            }
            catch (Exception)
            {
            }
            finally
            {
                m_ArContext.Database.SetCommandTimeout(previousTimeout);
            }
        }

        #endregion

        #region IDisposable implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Only the disposing path touches the context. The field is readonly and is not cleared,
        /// so it is still non-null on a later call.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing && m_ArContext != null)
            {
                m_ArContext.Dispose();
            }
        }

        #endregion
    }
}
