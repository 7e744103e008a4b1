/*
 * Narrows a PatientAllergyDto query to rows whose uniq_id equals the given Guid, adding a deferred
 * Where clause.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class AllergyExtensions
    {
        public static IQueryable<PatientAllergyDto> WithUniqueId(this IQueryable<PatientAllergyDto> query, Guid id)
        {
            return query.Where(a => a.uniq_id == id);
        }
    }
}
