/*
 * Adds reusable filters to queries over any entity that exposes a deletion flag, enterprise,
 * practice, person, user or lab order field through shared interfaces. Each method appends one
 * Where clause and returns the new query, so calls chain in any order and nothing runs until the
 * query is enumerated.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class GenericExtensions
    {
        public static IQueryable<TSource> IsNotDeleted<TSource>(this IQueryable<TSource> query) where TSource : class, IDeleteIndicator
        {
            // A row counts as live when its flag is null, "0" or "N"; any other value, such as
            // "1", drops it.
            return query.Where(m => m.delete_ind == null || m.delete_ind == "0" || m.delete_ind == "N");
        }

        public static IQueryable<TSource> WithEnterpriseId<TSource>(this IQueryable<TSource> query, string enterpriseId) where TSource : class, IEnterprise
        {
            return query.Where(m => m.enterprise_id == enterpriseId);
        }

        public static IQueryable<TSource> WithPracticeId<TSource>(this IQueryable<TSource> query, string practiceId, bool force = false) where TSource : class, IPractice
        {
            // A blank practiceId skips the filter and keeps every practice; force makes it compare
            // against the blank value instead.
            if (!force && string.IsNullOrWhiteSpace(practiceId))
            {
                return query;
            }

            return query.Where(m => m.practice_id == practiceId);
        }

        public static IQueryable<TSource> WithPersonId<TSource>(this IQueryable<TSource> query, Guid personId) where TSource : class, IPerson
        {
            return query.Where(m => m.person_id == personId);
        }

        public static IQueryable<TSource> WithUserId<TSource>(this IQueryable<TSource> query, int userId) where TSource : class, IUser
        {
            return query.Where(m => m.user_id == userId);
        }

        public static IQueryable<TSource> WithOrderIds<TSource>(this IQueryable<TSource> query, params Guid[] orderIds) where TSource : class, ILabOrder
        {
            return query.Where(m => orderIds.Contains(m.order_num));
        }

        public static IQueryable<TSource> WithEnterpriseIds<TSource>(this IQueryable<TSource> query, string[] enterpriseIds) where TSource : class, IEnterprise
        {
            // A null array becomes empty, so Any is false for every row and the result holds no
            // rows rather than all of them.
            if(enterpriseIds == null)
            {
                enterpriseIds = new string[0];
            }
            return query.Where(a => enterpriseIds.Any(id => id == a.enterprise_id));
        }
    }
}
