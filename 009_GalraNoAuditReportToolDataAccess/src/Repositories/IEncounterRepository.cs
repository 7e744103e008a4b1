/*
 * Gives patient encounters as PatientEncounterDto rows through a composable query.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IEncounterRepository : IDisposable
    {
        IQueryable<PatientEncounterDto> GetPatientEncounters();
    }
}
