/*
 * Filters an EnterpriseDto query to rows whose enterprise_id is in the given list.
 */
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class EnterpriseExtensions
    {
        public static IQueryable<EnterpriseDto> WithEnterpriseIds(this IQueryable<EnterpriseDto> query, List<string> ids)
        {
            // A null list becomes empty, so Contains matches nothing and the query returns no
            // rows.
            if(ids == null)
            {
                ids = new List<string>(); 
            }
            return query.Where(a => ids.Contains(a.enterprise_id));
        }
    }
}
