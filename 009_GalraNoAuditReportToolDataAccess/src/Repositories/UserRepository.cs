/*
 * Reads and writes user, group, preference and configuration data through one CoreDbContext, and
 * many reads return IQueryable queries that run only when the caller enumerates them. Login
 * defaults live as JSON in user_pref rows named 'Api Defaults'. SetLoginDefaults writes them
 * through the context, GetLoginDefaults reads them through the IDataDeltaProvider cache, and
 * GetLoginDefaultByUserId queries them directly. Configuration rows supply the audit connection
 * string, the CAS mode and the CAS credentials; the connection string and the CAS password are
 * decrypted before they are returned. The repository owns the context and disposes it, after which
 * no other method can be used.
 */
using Microsoft.EntityFrameworkCore;
using Newtonsoft.Json;
using GalraNo.Audit.Cas.Authentication.Models;
using GalraNo.Audit.Client;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Interfaces;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Converters;
using GalraNo.AuditReportTool.Model.Dependencies;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Utilities;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class UserRepository : IUserRepository, IDisposable
    {
        /// <summary>
        /// Not readonly because Dispose sets it to null once the context is released.
        /// </summary>
        CoreDbContext m_Context;
        readonly IDataDeltaProvider m_DataDeltaProvider;
        public UserRepository(CoreDbContext context, IDataDeltaProvider DataDeltaProvider)
        {
            m_Context = context;

            m_DataDeltaProvider = DataDeltaProvider;
        }
        /// <summary>
        /// A deferred projection of every user row, including the stored password column. Nothing
        /// is queried until the result is enumerated.
        /// </summary>
        public IQueryable<UserDto> GetUsers()
        {
            IQueryable<UserDto> lstUsers = m_Context.UserMasterEntries
                .Select(a => new UserDto
                {
                    user_id = a.user_id,
                    first_name = a.first_name,
                    last_name = a.last_name,
                    mi = a.mi,
                    login_id = a.login_id,
                    email_login_id = a.email_login_id,
                    password = a.password,
                    enterprise_id = a.enterprise_id,
                    practice_id = a.practice_id,
                    privacy_level = a.privacy_level,
                    delete_ind = a.delete_ind,
                    employee_num = a.employee_num,
                    password_expires_ind = a.password_expires_ind,
                    date_pwd_expires = a.date_pwd_expires,
                    deact_invalid_login_user_ind = a.deact_invalid_login_user_ind
                });

            return lstUsers;
        }

        public IQueryable<UserPreference> GetUserPreferences()
        {
            return m_Context.UserPreferences;
        }

        /// <summary>
        /// The Where and OrderBy run on the projected DTO and translate to SQL. Rows come back
        /// oldest row_timestamp first, and an unknown user_id yields an empty sequence.
        /// </summary>
        public IQueryable<LoginDefaultsDto> GetLoginDefaultByUserId(int user_id)
        {

            var lstUserLoginDefault = m_Context.UserPreferences.Select(a => new LoginDefaultsDto
            {
                user_id = a.user_id,
                created_by = a.created_by,
                modified_by = a.modified_by,
                create_timestamp = a.create_timestamp,
                modify_timestamp = a.modify_timestamp,
                enterprise_id = a.enterprise_id,
                practice_id = a.practice_id,
                item_name = a.item_name,
                item_value = a.item_value,
                row_timestamp = a.row_timestamp,

            }).Where(x => x.user_id == user_id && x.item_name == "Api Defaults")
              .OrderBy(y => y.row_timestamp);

            return lstUserLoginDefault;
        }

        public List<LoginDefaultsDto> GetLoginDefaults()
        {
            // Describes the cached set under the key 'LoginDefaults_'. A load command selects all
            // 'Api Defaults' rows, an invalidation command reads their row_timestamp values newest
            // first, and a converter turns reader rows into LoginDefaultsDto.
            var cacheableData = new CacheableData
            {
                Key = $"LoginDefaults_",
                CreateLoadDataCommand =
                    m_DataDeltaProvider.BuildCommand(
                        $"SELECT * FROM [dbo].[user_pref] WHERE [item_name] = 'Api Defaults'", null),
                CreateCacheInvalidateCommand =
                    m_DataDeltaProvider.BuildCommand(
                        $"SELECT [row_timestamp] FROM [dbo].[user_pref] WHERE [item_name] = 'Api Defaults' ORDER BY row_timestamp DESC",
                        null),
                Converter = new LoginDefaultsDtoSqlReaderConverter(),
                ReturnType = typeof(LoginDefaultsDto)
            };

            // register it with the data provider
            m_DataDeltaProvider.RegisterCacheableData(cacheableData);

            // Fetches the data with the same key used at registration. The rows cover every user,
            // unlike GetLoginDefaultByUserId.
            var resultSet = m_DataDeltaProvider.GetData<LoginDefaultsDto>(cacheableData.Key, false);

            return resultSet;
        }

        public void SetLoginDefaults(LoginDefaultsDto settings)
        {
            // Looks up the user's existing 'Api Defaults' row; a null result takes the insert
            // branch below.
            var userLoginDefault = m_Context.UserPreferences.Where(us => us.user_id == settings.user_id && us.item_name == "Api Defaults").FirstOrDefault();

            // The whole DTO, including its user_id and audit fields, is serialized into
            // item_value.
            var _item_value = JsonConvert.SerializeObject(settings);

            // An existing row keeps its create stamps and gets the new JSON and modify stamps. A
            // new row takes all four stamps from the settings, with empty enterprise and practice
            // ids.
            if (userLoginDefault != null)
            {
                userLoginDefault.item_value = _item_value;
                userLoginDefault.modify_timestamp = settings.modify_timestamp;
                userLoginDefault.modified_by = settings.modified_by;
            }
            else
            {
                var new_item = new UserPreference()
                {
                    enterprise_id = string.Empty,
                    practice_id = string.Empty,
                    user_id = settings.user_id,
                    item_name = "Api Defaults",
                    item_value = _item_value,
                    create_timestamp = settings.create_timestamp,
                    created_by = settings.created_by,
                    modify_timestamp = settings.modify_timestamp,
                    modified_by = settings.modified_by
                };

                m_Context.UserPreferences.Add(new_item);
            }
            // One SaveChanges commits either the tracked update or the added row.
            m_Context.SaveChanges();
        }

        public IQueryable<UserGroupMappingDto> GetUserGroups()
        {
            // An inner join of groups to user links: a user in two groups gives two rows, and
            // groups with no users give none.
            var lstUserGroups = m_Context.SecurityGroups
                .Join(m_Context.UserGroupXrefs, a => a.group_id, b => b.group_id, (a, b) => new UserGroupMappingDto
                {
                    enterprise_id = a.enterprise_id,
                    practice_id = a.practice_id,
                    user_id = b.user_id,
                    group_id = b.group_id,
                    group_name = a.group_name
                });

            return lstUserGroups;
        }

        public IQueryable<SecurityGroup> GetSecurityGroups()
        {
            return m_Context.SecurityGroups;
        }

        public void UpdateUserPersonFilter(List<UserPersonFilter> userPersonFilterUpdateList)
        {
            foreach (var modifiedEntity in userPersonFilterUpdateList)
            {
                // Marking the entity Modified makes EF write all its columns, changed or not. An
                // empty list still reaches SaveChanges, which then has nothing to write.
                m_Context.Entry(modifiedEntity).State = EntityState.Modified;
            }
            m_Context.SaveChanges();
        }

        public bool IsLdapEnabled()
        {
            // Reads the row with user_id -1 for preference 1719. A missing row passes null to the
            // resolver, with false as its fallback.
            var ldapEnabledPreference = m_Context.Preferences
                .FirstOrDefault(p => p.preference_id == 1719 && p.user_id == -1);
            var isLdapEnabled = DatabaseValueResolver.StringToBoolean(ldapEnabledPreference?.preference_value, false);

            return isLdapEnabled;
        }
        public string GetAuditDBConnectionString()
        {
            string optionsValue = string.Empty;

            // A missing row makes the null-conditional yield null, which replaces the empty
            // string, so callers can get null as well as a blank value.
            optionsValue = m_Context.ConfigurationOptions
                .FirstOrDefault(x => x.app_name == ConfigurationOptionsHelper.AdvancedAuditProductName
                                                            && x.instance_name == ConfigurationOptionsHelper.MessagingServiceInstanceName
                                                            && x.key_name == "AUDIT CONNECTION STRING")?.option_value;


            // Only a non-blank value is decrypted; blank values are returned as read.
            if (!string.IsNullOrWhiteSpace(optionsValue))
            {
                optionsValue = Configuration.DecryptConnectionString(optionsValue);
            }
            return optionsValue;
        }
        public Dictionary<string, string> ConfigurationOptions(string appName, string instanceName)
        {
            // Loads every row for the app and instance pair in one query; if none are found, the
            // result is an empty dictionary.
            var optionValueList = m_Context.ConfigurationOptions
                .Where(x => x.app_name == appName  && x.instance_name == instanceName).ToList();

            Dictionary<string, string> keyValuePairs = new Dictionary<string, string>();
            foreach (var val in optionValueList)
            {
                // On a repeated key_name the first row read wins, so Add never throws. The default
                // comparer is case-sensitive, so 'Mode' and 'MODE' stay separate entries.
                if (!keyValuePairs.ContainsKey(val.key_name))
                {
                    keyValuePairs.Add(val.key_name, val.option_value);
                }
            }
            return keyValuePairs;
        }
        public int GetCasReleaseMode()
        {
            string modeString = m_Context.ConfigurationOptions
                .FirstOrDefault(x => x.app_name == ConfigurationOptionsHelper.AdvancedAuditProductName
                                                            && x.instance_name == "CENTRAL AUDIT SERVICE"
                                                            && x.key_name == "MODE")?.option_value;
            // TryParse leaves mode at 0 when the row is missing or the value is not an integer.
            // For example, '2' returns 2, while null or 'abc' returns 0.
            int.TryParse(modeString, out int mode);
            return mode;
        }
        public AwsSecretsModel GetCasAuthenticationSetting()
        {
            var casAdSetting = m_Context.ConfigurationOptions
                .FirstOrDefault(x => x.app_name == ConfigurationOptionsHelper.AdvancedAuditProductName
                                                            && x.instance_name == "CENTRAL AUDIT SERVICE"
                                                            && x.key_name == "CAS AUTHENTICATION SETTING")?.option_value;
            // A missing or blank setting returns null. Otherwise the JSON is deserialized and its
            // password is decrypted using the user name.
            if (!string.IsNullOrWhiteSpace(casAdSetting))
            {
                AwsSecretsModel AwsSecretModel = JsonConvert.DeserializeObject<AwsSecretsModel>(casAdSetting);
                AwsSecretModel.Password = CryptoHelper.DecryptPassword(AwsSecretModel.Password, AwsSecretModel.UserName);

                return AwsSecretModel;
            }


            return null;
        }

        /// <summary>
        /// One row per user and group, carrying the group's enterprise and practice and the ids of
        /// all the user's groups; users in no group are left out.
        /// </summary>
        public IQueryable<UserLookupDto> GetUserLookup()
        {
            // group_ids is a correlated subquery over the user's links, so a user in three groups
            // yields three rows, each listing the same three ids.
            return from u in m_Context.UserMasterEntries
                   join ugx in m_Context.UserGroupXrefs on u.user_id equals ugx.user_id
                   join sg in m_Context.SecurityGroups on ugx.group_id equals sg.group_id
                   select new UserLookupDto
                   {
                       enterprise_id = sg.enterprise_id,
                       practice_id = sg.practice_id,
                       user_id = u.user_id,
                       last_name = u.last_name,
                       first_name = u.first_name,
                       delete_ind = u.delete_ind,
                       group_id = ugx.group_id,
                       group_ids = m_Context.UserGroupXrefs.Where(x => x.user_id == u.user_id).Select(x => x.group_id).ToList(),
                       mi = u.mi,
                       employee_num = u.employee_num,
                       login_id = u.login_id
                   };
        }

        public IQueryable<UserPersonFilterDto> GetUserPersonFilter()
        {
            // The inner join on person_id drops filters whose person row is absent. excl_ind and
            // incl_ind surface as exclude_ind and include_ind.
            return from upf in m_Context.UserPersonFilters
                   join p in m_Context.Persons on upf.person_id equals p.person_id
                   select new UserPersonFilterDto
                   {
                       enterprise_id = upf.enterprise_id,
                       practice_id = upf.practice_id,
                       user_id = upf.user_id,
                       person_id = upf.person_id,
                       first_name = p.first_name,
                       last_name = p.last_name,
                       middle_name = p.middle_name,
                       exclude_ind = upf.excl_ind,
                       include_ind = upf.incl_ind
                   };
        }

        /// <summary>
        /// Runs the disposing path and tells the runtime that no finalizer work remains for this
        /// object.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Disposes the owned context once; the null check makes a second call do nothing. Later
        /// calls to the query methods would hit a null context.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (!disposing)
                return;

            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }
    }
}
