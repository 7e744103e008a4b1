/*
 * Restricts a practice query to the given practice ids.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class PracticeExtensions
    {
        public static IQueryable<PracticeDto> WithPracticeIds(this IQueryable<PracticeDto> query, List<string> practiceIds)
        {
            if (practiceIds == null)
            {
                // A null list is replaced by an empty one, so the query then returns no practices
                // instead of all of them.
                practiceIds = new List<string>();  
            }
            return query.Where(a =>  practiceIds.Contains(a.practice_id));
        }
    }
}
