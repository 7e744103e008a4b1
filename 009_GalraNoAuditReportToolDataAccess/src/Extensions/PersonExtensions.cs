/*
 * Filters person rows to those whose person_id appears in a given list.
 */
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class PersonExtensions
    {
        public static IQueryable<PersonDto> WithPersonIds(this IQueryable<PersonDto> query, List<Guid> personIds)
        {
            // A null list becomes empty, so the query yields no persons rather than all of them.
            if(personIds == null)
            {
                personIds = new List<Guid>();
            }

            return query.Where(x => personIds.Contains(x.person_id));
        }
    }
}
