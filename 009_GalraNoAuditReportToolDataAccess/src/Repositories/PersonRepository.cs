/*
 * Provides deferred queries over people, practice associations and user person filters, plus a
 * person lookup that left-joins many scoped sources onto every person. Each query is built from
 * the injected context, which the repository disposes, so results must be enumerated first. A
 * second Dispose does nothing because the field is set to null.
 */
using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
	public class PersonRepository : IPersonRepository, IDisposable
	{
		private CoreDbContext m_Context;

		public PersonRepository(CoreDbContext context)
		{
			m_Context = context;
		}

		public IQueryable<PersonDto> GetPersons()
		{
			// person_nbr is trimmed inside the query, so the database returns it without leading
			// or trailing spaces; the other fields are copied as stored.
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
		
		/// <summary>
		/// Projects just the association and practice ids, giving one row per cross-reference row.
		/// </summary>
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
			// This is a left join from persons. A person with no filter rows appears once, with
			// the user, enterprise, practice and indicator fields null, and a person with three
			// filter rows appears three times.
			return (from p in m_Context.Persons
				join ugf in m_Context.UserPersonFilters on p.person_id equals ugf.person_id into f
				from ugf in f.DefaultIfEmpty()
				select new InclusionExclusionListDto()
				{
					user_id = ugf.user_id, person_id = p.person_id, enterprise_id = ugf.enterprise_id,
					practice_id = ugf.practice_id, include_ind = ugf.incl_ind, exclude_ind = ugf.excl_ind
				});
		}

		/// <summary>
		/// Every person with the user's patient row (its practice, or its enterprise when the
		/// enterprise chart is on), the user's inclusion/exclusion row, external ids, the
		/// association membership, the NextMD enrollment of the user's practice and the enterprise
		/// chart indicator; the lookup filters narrow this down.
		/// </summary>
		public IQueryable<PersonLookupDto> GetPersonLookup(ApiUser loggedInUser, bool isEnterpriseChartEnabled, int? associationId, bool isNextMdEnabled)
		{
			// With the enterprise chart on, patient rows from every practice of the user's
			// enterprise match, so a person registered in two of its practices yields two rows.
			// Otherwise only the user's practice counts.
			var patients = m_Context.Patients.Where(x => x.enterprise_id == loggedInUser.EnterpriseId
				&& (isEnterpriseChartEnabled || x.practice_id == loggedInUser.PracticeId));
			var filters = m_Context.UserPersonFilters.Where(x => x.user_id == loggedInUser.Id
				&& x.enterprise_id == loggedInUser.EnterpriseId && x.practice_id == loggedInUser.PracticeId);
			var associations = m_Context.PersonAssociationXrefs.Where(x => x.association_id == associationId);
			// When isNextMdEnabled is false, the where clause is false for every row, so the set
			// is empty and the enrollment fields come back null.
			var enrollments = from e in m_Context.NgWebEnrollments
							  join n in m_Context.NextMdPractices on e.nx_practice_id equals n.nx_practice_id
							  where isNextMdEnabled && n.practice_id == loggedInUser.PracticeId
							  select e;
			var charts = m_Context.PatientEnterpriseCharts.Where(x => x.enterprise_id == loggedInUser.EnterpriseId);

			// Each left join keeps persons that have no match, but it multiplies rows where
			// several match: two patient rows and two external ids give four rows for one person.
			return from p in m_Context.Persons
				   join pt in patients on p.person_id equals pt.person_id into ptGrouping
				   from pt in ptGrouping.DefaultIfEmpty()
				   join f in filters on p.person_id equals f.person_id into fGrouping
				   from f in fGrouping.DefaultIfEmpty()
				   join ext in m_Context.PersonExternalXrefs on p.person_id equals ext.person_id into extGrouping
				   from ext in extGrouping.DefaultIfEmpty()
				   join pax in associations on p.person_id equals pax.person_id into paxGrouping
				   from pax in paxGrouping.DefaultIfEmpty()
				   join en in enrollments on p.person_id equals en.person_id into enGrouping
				   from en in enGrouping.DefaultIfEmpty()
				   join pec in charts on p.person_id equals pec.person_id into pecGrouping
				   from pec in pecGrouping.DefaultIfEmpty()
				   select new PersonLookupDto
				   {
					   // The casts to nullable types let a missing patient, external id,
					   // association or enrollment show as null. A null patient_person_id
					   // therefore means the person has no patient row in the user's scope.
					   person_id = p.person_id,
					   patient_person_id = (Guid?)pt.person_id,
					   enterprise_id = pt.enterprise_id,
					   practice_id = pt.practice_id,
					   first_name = p.first_name,
					   last_name = p.last_name,
					   middle_name = p.middle_name,
					   nickname = p.nickname,
					   prior_last_name = p.prior_last_name,
					   address_line_1 = p.address_line_1,
					   address_line_2 = p.address_line_2,
					   city = p.city,
					   state = p.state,
					   zip = p.zip,
					   country = p.country,
					   home_phone = p.home_phone,
					   day_phone = p.day_phone,
					   alt_phone = p.alt_phone,
					   sec_home_phone = p.sec_home_phone,
					   cell_phone = p.cell_phone,
					   date_of_birth = p.date_of_birth,
					   sex = p.sex,
					   current_gender = p.current_gender,
					   ssn = p.ssn,
					   expired_ind = p.expired_ind,
					   person_nbr = p.person_nbr,
					   other_id_number = p.other_id_number,
					   med_rec_nbr = pt.med_rec_nbr,
					   privacy_level = pt.privacy_level,
					   incl_ind = f.incl_ind,
					   excl_ind = f.excl_ind,
					   enterprise_chart_ind = pec.enterprise_chart_ind,
					   external_id = ext.external_id,
					   external_system_id = (int?)ext.external_system_id,
					   person_association_xref_person_id = (Guid?)pax.person_id,
					   enrollment_status = en.enrollment_status,
					   nx_practice_id = (Guid?)en.nx_practice_id
				   };
		}

		/// <summary>
		/// Dispose disposes the injected context, so any query returned earlier fails if it is
		/// enumerated afterwards.
		/// </summary>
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
