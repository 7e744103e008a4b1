/*
 * Contract for practice data: all practices, the user's practices, holidays, and a change to a
 * practice's association. UpdatePracticeAssociation takes the old association id because
 * association_id is part of the PracticeAssociationXref key.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IPracticeRepository : IDisposable
    {
        IQueryable<PracticeDto> GetPractices();
        IQueryable<PracticeDto> GetUserPractices();
        IQueryable<PracticeHoliday> GetPracticeHolidays();
        void UpdatePracticeAssociation(string practiceId, int oldAssociationId, PracticeAssociationXref newPracticeAssociation);
    }
}
