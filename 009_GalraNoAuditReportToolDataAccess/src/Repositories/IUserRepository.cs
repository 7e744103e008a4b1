/*
 * Contract for user data and login settings: queries over users, preferences, security groups,
 * group mappings, lookups and person filters. Login defaults can be read per user or as a list and
 * written back, and LDAP, CAS and configuration settings can be read. Most reads return
 * IQueryable; GetLoginDefaults and ConfigurationOptions return materialised collections.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Audit.Cas.Authentication.Models;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public interface IUserRepository : IDisposable
    {
        IQueryable<LoginDefaultsDto> GetLoginDefaultByUserId(int user_id);
        IQueryable<UserDto> GetUsers();
        IQueryable<UserPreference> GetUserPreferences();
        List<LoginDefaultsDto> GetLoginDefaults();
        void SetLoginDefaults(LoginDefaultsDto settings);
        IQueryable<SecurityGroup> GetSecurityGroups();
        IQueryable<UserGroupMappingDto> GetUserGroups();
        IQueryable<UserLookupDto> GetUserLookup();
        IQueryable<UserPersonFilterDto> GetUserPersonFilter();
        /// <summary>
        /// UserPersonFilter rows are keyed by practice_id, person_id and user_id, so each list
        /// entry identifies one such triple.
        /// </summary>
        void UpdateUserPersonFilter(List<UserPersonFilter> userPersonFilterUpdateList);
        bool IsLdapEnabled();
        string GetAuditDBConnectionString();
        AwsSecretsModel GetCasAuthenticationSetting();
        int GetCasReleaseMode();
        /// <summary>
        /// ConfigurationOptions rows are unique per app_name, instance_name and key_name, so one
        /// app and instance pair yields at most one row per key_name.
        /// </summary>
        Dictionary<string, string> ConfigurationOptions(string appName, string instanceName);
    }
}
