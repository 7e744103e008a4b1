/*
 * Contract for reading a patient's allergies as PatientAllergyDto rows, filtered by a practice id
 * and a Guid.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IAllergyRepository : IDisposable
    {
        IQueryable<PatientAllergyDto> GetPatientAllergies(string practiceId, Guid uniqueId);
    }
}
