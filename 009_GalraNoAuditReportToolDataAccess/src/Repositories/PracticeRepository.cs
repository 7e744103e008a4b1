using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Owns the injected context and disposes it along with itself.
    /// </summary>
    public class PracticeRepository : IPracticeRepository, IDisposable
    {
        private CoreDbContext m_Context;

        public PracticeRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        public IQueryable<PracticeHoliday> GetPracticeHolidays()
        {
            return m_Context.PracticeHolidays;
        }

        /// <summary>
        /// Replaces rather than edits the association record, removing the old row and then adding
        /// the new one.
        /// </summary>
        public void UpdatePracticeAssociation(string practiceId, int oldAssociationId, 
            PracticeAssociationXref newPracticeAssociation)
        {
            // Find the old practice association
            var practiceAssociation = m_Context.PracticeAssociationXrefs.FirstOrDefault(x =>
                x.practice_id == practiceId && x.association_id == oldAssociationId);
            // Throws InvalidOperationException when no row matches the given practice and old
            // association id, and leaves the database unchanged.
            if (practiceAssociation == null)
            {
                throw new System.InvalidOperationException("Practice Association record could not be found.");
            }

            // Remove theold practice association
            m_Context.PracticeAssociationXrefs.Remove(practiceAssociation);
            // The removal is saved before the add, so a new record with the same key does not
            // conflict with the tracked old one. The two saves are separate, so if the second one
            // fails the old association is already gone.
            m_Context.SaveChanges();
            
            // Add the new practice association
            m_Context.PracticeAssociationXrefs.Add(newPracticeAssociation);
            m_Context.SaveChanges();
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
