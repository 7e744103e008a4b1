/*
 * Gives patient medications as PatientMedicationAuditReportDto rows for report detail through a
 * composable query.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IMedicationRepository : IDisposable
    {
        IQueryable<PatientMedicationAuditReportDto> GetMedicationsForReportDetail();
    }
}
