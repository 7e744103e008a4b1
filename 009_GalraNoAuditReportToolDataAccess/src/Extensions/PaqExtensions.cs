/*
 * Narrows sign-off history to one unique id; unlike the medication variant, Guid.Empty is not
 * skipped and is matched literally.
 */
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class PaqExtensions
    {
        public static IQueryable<PaqSignoffHistoryDto> WithUniqueId(this IQueryable<PaqSignoffHistoryDto> query, Guid id)
        {
            return query.Where(a => a.unique_id == id);
        }
    }
}
