using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;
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

            using (var transaction = m_Context.Database.BeginTransaction())
            {
                // Remove theold practice association
                m_Context.PracticeAssociationXrefs.Remove(practiceAssociation);
                // The removal is saved before the add, so a new record with the same key does not
                // conflict with the tracked old one. The two saves share one transaction, so if the
                // second one fails the removal is rolled back.
                m_Context.SaveChanges();

                // Add the new practice association
                m_Context.PracticeAssociationXrefs.Add(newPracticeAssociation);
                m_Context.SaveChanges();

                transaction.Commit();
            }
        }
        
        /// <summary>
        /// Every practice with its defaults and association; a practice with no defaults or
        /// association row still appears, with those fields empty.
        /// </summary>
        public IQueryable<PracticeDto> GetPractices()
        {
            return from p in m_Context.Practices
                   join pd in m_Context.PracticeDefaults on p.practice_id equals pd.practice_id into pdGrouping
                   from pd in pdGrouping.DefaultIfEmpty()
                   join pax in m_Context.PracticeAssociationXrefs on p.practice_id equals pax.practice_id into paxGrouping
                   from pax in paxGrouping.DefaultIfEmpty()
                   select new PracticeDto
                   {
                       enterprise_id = p.enterprise_id,
                       practice_id = p.practice_id,
                       practice_name = p.practice_name,
                       national_provider_id = p.national_provider_id,
                       address_line_1 = p.address_line_1,
                       address_line_2 = p.address_line_2,
                       city = p.city,
                       state = p.state,
                       zip = p.zip,
                       phone = p.phone,
                       fax = p.fax,
                       delete_ind = p.delete_ind,
                       def_lab_id = pd.def_lab_id,
                       def_rad_id = pd.def_rad_id,
                       def_registry_id = pd.def_registry_id,
                       association_id = pax != null ? pax.association_id : 0,
                       practice_assoc_xref_created_by = pax != null ? pax.created_by : 0,
                       practice_assoc_xref_create_timestamp = pax != null ? pax.create_timestamp : default(DateTime)
                   };
        }

        /// <summary>
        /// One row per user and practice of each security group the user belongs to, so a user in
        /// several groups of one practice repeats it.
        /// </summary>
        public IQueryable<PracticeDto> GetUserPractices()
        {
            return from ugx in m_Context.UserGroupXrefs
                   join sg in m_Context.SecurityGroups on ugx.group_id equals sg.group_id
                   join p in m_Context.Practices on sg.practice_id equals p.practice_id
                   select new PracticeDto
                   {
                       enterprise_id = p.enterprise_id,
                       practice_id = p.practice_id,
                       practice_name = p.practice_name,
                       national_provider_id = p.national_provider_id,
                       address_line_1 = p.address_line_1,
                       address_line_2 = p.address_line_2,
                       city = p.city,
                       state = p.state,
                       zip = p.zip,
                       phone = p.phone,
                       fax = p.fax,
                       delete_ind = p.delete_ind,
                       user_id = ugx.user_id
                   };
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
