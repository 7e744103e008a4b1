/*
 * Filters patient procedures to the one whose unique id equals the given Guid.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class ProcedureExtensions
    {
        public static IQueryable<PatientProcedureDto> WithUniqueId(this IQueryable<PatientProcedureDto> query, Guid id)
        {
            return query.Where(a => a.uniq_id == id); 
        }
    }
}
