/*
 * Contract for chart data: one query over patients and one over enterprise chart indicators, both
 * DTO projections the caller can filter further.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IChartRepository : IDisposable
    {
        IQueryable<PatientDto> GetPatients();
        IQueryable<PatientEnterpriseChartDto> GetEnterpriseChartIndicators();
    }
}
