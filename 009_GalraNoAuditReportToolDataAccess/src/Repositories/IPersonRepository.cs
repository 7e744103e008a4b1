/*
 * Contract for person data: persons, practice association links and inclusion and exclusion lists.
 * It also offers a person lookup shaped by the logged-in user, two feature flags and an optional
 * association id.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IPersonRepository : IDisposable
    {
        IQueryable<PersonDto> GetPersons();
        IQueryable<PracticeAssociationXrefDto> GetPracticeAssociationXrefs();
        IQueryable<PersonLookupDto> GetPersonLookup(ApiUser loggedInUser, bool isEnterpriseChartEnabled, int? associationId, bool isNextMdEnabled);

        IQueryable<InclusionExclusionListDto> GetInclusionExclusionLists();
    }
}
