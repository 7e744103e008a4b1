/*
 * Narrows a PatientDiagnosisDto query to rows whose uniq_id equals the given Guid, adding a
 * deferred Where clause.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class DiagnosisExtensions
    {
        public static IQueryable<PatientDiagnosisDto> WithUniqueId(this IQueryable<PatientDiagnosisDto> query, Guid id)
        {
            return query.Where(a => a.uniq_id == id);
        }
    }
}
