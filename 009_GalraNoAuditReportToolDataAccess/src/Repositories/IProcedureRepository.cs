/*
 * Gives patient procedures as PatientProcedureDto rows for report detail through a composable
 * query.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IProcedureRepository : IDisposable
    {
        IQueryable<PatientProcedureDto> GetProceduresForReportDetail();
    }
}
