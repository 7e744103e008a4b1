/*
 * Query filters that narrow user, preference, phrase, resource and PAQ signee queries. Each either
 * hands the query back unchanged or adds one Where clause, so calls chain and nothing runs until
 * the caller enumerates. The list filters follow two different rules for missing input. Some treat
 * a null or empty list as no filter, while others turn it into a filter that matches no row or
 * only a placeholder value. Swapping one for another therefore changes results.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class UserExtensions
    {
        /// <summary>
        /// A null list becomes empty rather than being skipped, so Contains matches no row and the
        /// result is empty. Callers that want every user have to leave this call out.
        /// </summary>
        public static IQueryable<UserDto> WithUserIds(this IQueryable<UserDto> query, List<int> userIds)
        {
            if (userIds == null)
            {
                userIds = new List<int>();
            }

            return query.Where(a => userIds.Contains(a.user_id));
        }

        /// <summary>
        /// A row matches when the given value equals either the email login or the login id, so one
        /// input can carry either form.
        /// </summary>
        public static IQueryable<UserDto> WithEmailOrUserName(this IQueryable<UserDto> query, string username)
        {
            return query.Where(x => x.email_login_id == username || x.login_id == username);
        }

        public static IQueryable<UserDto> WithUsername(this IQueryable<UserDto> query, string username)
        {
            return query.Where(a => a.login_id == username);
        }

        public static IQueryable<UserDto> WithFirstName(this IQueryable<UserDto> query, string firstName)
        {
            return query.Where(a => a.first_name == firstName);
        }

        public static IQueryable<UserDto> WithLastName(this IQueryable<UserDto> query, string lastName)
        {
            return query.Where(a => a.last_name == lastName);
        }

        /// <summary>
        /// A null or empty list means no restriction, and the query comes back unfiltered, unlike
        /// WithUserIds, which yields nothing in that case. WithPracticeIds and the UserLookupDto
        /// WithGroupIds follow the same rule.
        /// </summary>
        public static IQueryable<UserLookupDto> WithEnterpriseIds(this IQueryable<UserLookupDto> query,
            List<string> enterpriseIds)
        {
            if (enterpriseIds == null || !enterpriseIds.Any())
            {
                return query;
            }

            return query.Where(a => enterpriseIds.Contains(a.enterprise_id));
        }

        public static IQueryable<UserLookupDto> WithPracticeIds(this IQueryable<UserLookupDto> query,
            List<string> practiceIds)
        {
            if (practiceIds == null || !practiceIds.Any())
            {
                return query;
            }

            return query.Where(a => practiceIds.Contains(a.practice_id));
        }

        public static IQueryable<UserLookupDto> WithGroupIds(this IQueryable<UserLookupDto> query,
            List<int> groupIds)
        {
            if (groupIds == null || !groupIds.Any())
            {
                return query;
            }

            return query.Where(a => groupIds.Contains(a.group_id));
        }

        /// <summary>
        /// Blank input applies no filter. Both the input and the stored name are trimmed before the
        /// prefix test, so "  Ann " matches a stored " Annabel". Rows with a null first name never
        /// match. LastNameStartsWith works the same way on last_name.
        /// </summary>
        public static IQueryable<UserLookupDto> FirstNameStartsWith(this IQueryable<UserLookupDto> query,
            string firstName)
        {
            if (string.IsNullOrWhiteSpace(firstName))
            {
                return query;
            }

            firstName = firstName.Trim();

            return query.Where(x => x.first_name != null && x.first_name.Trim().StartsWith(firstName));
        }

        public static IQueryable<UserLookupDto> LastNameStartsWith(this IQueryable<UserLookupDto> query,
            string lastName)
        {
            if (string.IsNullOrWhiteSpace(lastName))
            {
                return query;
            }

            lastName = lastName.Trim();

            return query.Where(x => x.last_name != null && x.last_name.Trim().StartsWith(lastName));
        }

        public static IQueryable<UserPreference> WithPreferenceNameLike(this IQueryable<UserPreference> query,
            string preferenceName)
        {
            // The null-conditional trim keeps a null name null instead of throwing. The stored
            // item name is trimmed too, and any name containing the trimmed text matches.
            preferenceName = preferenceName?.Trim();

            return query.Where(a => a.item_name.Trim().Contains(preferenceName));
        }

        public static IQueryable<UserPreference> WithPreferenceName(this IQueryable<UserPreference> query,
            string preferenceName)
        {
            preferenceName = preferenceName?.Trim();

            // This is an exact match after trimming both sides, so "Theme " and " Theme" count as
            // equal.
            return query.Where(a => a.item_name.Trim() == preferenceName);
        }

        public static IQueryable<UserPreference> WithEnterpriseIdOrUniversal(this IQueryable<UserPreference> query,
            string enterpriseId)
        {
            // Rows whose enterprise id is empty or only spaces count as universal and are kept
            // whatever enterpriseId is passed, so results mix the given enterprise's rows with
            // shared ones. WithPracticeIdOrUniversal below applies the same rule to practice_id.
            return query.Where(a => a.enterprise_id == enterpriseId || a.enterprise_id.Trim() == string.Empty);
        }

        public static IQueryable<UserPreference> WithPracticeIdOrUniversal(this IQueryable<UserPreference> query,
            string practiceId)
        {
            return query.Where(a => a.practice_id == practiceId || a.practice_id.Trim() == string.Empty);
        }

        public static IQueryable<UserPhraseDto> WithUserIdOrUsername(this IQueryable<UserPhraseDto> query,
            int userId, string name)
        {
            return query.Where(x => x.userId == userId || x.user_name == name);
        }

        public static IQueryable<UserResourcePreference> WithResourceIds(this IQueryable<UserResourcePreference> query,
            List<Guid> resourceIds)
        {
            // As in WithUserIds, a null list becomes empty, so every row is filtered out.
            if (resourceIds == null)
            {
                resourceIds = new List<Guid>();
            }

            return query.Where(r => resourceIds.Contains(r.resource_id));
        }

        public static IQueryable<PaqActionAdditionalSignee> WithActionId(
            this IQueryable<PaqActionAdditionalSignee> query,
            Guid actionId)
        {
            return query.Where(x => x.action_id == actionId);
        }

        public static IQueryable<PaqActionAdditionalSignee> WithActionIds(
            this IQueryable<PaqActionAdditionalSignee> query,
            List<Guid> actionIds)
        {
            return query.Where(x => actionIds.Contains(x.action_id));
        }

        public static IQueryable<UserPersonFilterDto> WithUserIds(this IQueryable<UserPersonFilterDto> query,
            List<int> userIds)
        {
            // A null list becomes empty, so no row matches, as in the UserDto overload.
            if (userIds == null)
            {
                userIds = new List<int>();
            }

            return query.Where(a => userIds.Contains(a.user_id));
        }

        public static IQueryable<UserGroupMappingDto> WithGroupIds(this IQueryable<UserGroupMappingDto> query, int[] groupIds)
        {
            // A null or empty array is replaced by {-1}. Unlike the UserLookupDto overload, the
            // filter is still applied, and only rows whose group_id is -1 come back, if any.
            if (groupIds == null || !groupIds.Any())
            {
                groupIds = new[] {-1};
            }

            return query.Where(a => groupIds.Contains(a.group_id));
        }
    }
}
