/*
 * Filters permission rows to those whose seqno is in a given list.
 */
using GalraNo.AuditReportTool.Model.Login;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class PermissionExtensions
    {
        public static IQueryable<PermissionDto> WithSequenceNumbers(this IQueryable<PermissionDto> query, List<int> sequenceNumbers)
        {
            // A null list becomes empty, so Contains matches nothing and the query yields no
            // permissions.
            if(sequenceNumbers == null)
            {
                sequenceNumbers = new List<int>();
            }

            return query.Where(a => sequenceNumbers.Contains(a.seqno));
        }
    }
}
