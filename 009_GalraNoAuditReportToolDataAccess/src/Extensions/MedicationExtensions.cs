/*
 * Narrows medication audit report rows to one unique id.
 */
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class MedicationExtensions
    {
        public static IQueryable<PatientMedicationAuditReportDto> WithUniqueId(this IQueryable<PatientMedicationAuditReportDto> query, Guid id)
        {
            // Guid.Empty means no filter: the query comes back unchanged and keeps every row.
            if (id == Guid.Empty)
            {
                return query;
            }

            return query.Where(a => a.uniq_id == id);
        }
    }
}
