using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
	/// <summary>
	/// Owns the injected context and disposes it along with itself.
	/// </summary>
	public class PersonRepository : IPersonRepository, IDisposable
	{
		private CoreDbContext m_Context;

		public PersonRepository(CoreDbContext context)
		{
			m_Context = context;
		}

		public IQueryable<PersonDto> GetPersons()
		{
			// The query is deferred, so the Trim on person_nbr is translated into the SQL rather
			// than run in memory.
			return m_Context.Persons
				.Select(a => new PersonDto()
				{
					person_id = a.person_id,
					first_name = a.first_name,
					last_name = a.last_name,
					middle_name = a.middle_name,
					date_of_birth = a.date_of_birth,
					sex = a.sex,
					email_address = a.email_address,
					zip = a.zip,
					person_nbr = a.person_nbr.Trim(),
				});
		}
		
		public IQueryable<PracticeAssociationXrefDto> GetPracticeAssociationXrefs()
		{
			return m_Context.PracticeAssociationXrefs
				.Select(a => new PracticeAssociationXrefDto()
				{
					association_id = a.association_id,
					practice_id = a.practice_id,
				});
		}

		public IQueryable<InclusionExclusionListDto> GetInclusionExclusionLists()
		{
			// Left join on person_id: every person yields at least one row, and persons without a
			// filter get null user, enterprise, practice and indicator values.
			return (from p in m_Context.Persons
				join ugf in m_Context.UserPersonFilters on p.person_id equals ugf.person_id into f
				from ugf in f.DefaultIfEmpty()
				select new InclusionExclusionListDto()
				{
					user_id = ugf.user_id, person_id = p.person_id, enterprise_id = ugf.enterprise_id,
					practice_id = ugf.practice_id, include_ind = ugf.incl_ind, exclude_ind = ugf.excl_ind
				});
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
