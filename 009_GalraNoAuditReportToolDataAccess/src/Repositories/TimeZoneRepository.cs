/*
 * Exposes the time zone detail table as a queryable over the context this repository owns, and
 * disposes that context once when the repository is disposed.
 */
using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.TimeZones;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class TimeZoneRepository : ITimeZoneRepository, IDisposable
    {
        private CoreDbContext m_Context;

		public TimeZoneRepository(CoreDbContext context)
		{
			m_Context = context;
		}

        public IQueryable<TimeZoneDetail> GetZones()
        {
            // Returns the set itself, so filters that callers compose onto it run in the database
            // when the result is enumerated.
            return m_Context.TimeZoneDetails;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }
			
            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }
    }
}
