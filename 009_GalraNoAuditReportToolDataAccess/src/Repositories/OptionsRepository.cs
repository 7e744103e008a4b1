/*
 * Reads option and configuration rows for an enterprise and practice through a caching data-delta
 * provider, and writes system preference changes through an Entity Framework Core context. Each
 * getter follows one sequence: reject blank ids, look up the SQL for its OptionType, build a load
 * command and an invalidate command, register both under a cache key, then read the cached Option
 * list back by that key. GetAllOptions calls all sixteen getters one after another and unions
 * their lists into one queryable. The context is the only field the class changes after
 * construction: Dispose releases it and sets it to null, after which UpdateSystemInformation
 * cannot be used.
 */
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Converters;
using GalraNo.AuditReportTool.Model.Dependencies;
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Interfaces;
using GalraNo.AuditReportTool.Model.Options;
using System;
using System.Collections.Generic;
using System.Linq;



namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Owns the CoreDbContext handed to its constructor, because Dispose disposes it. Code that
    /// passed the context in must not use it after the repository is disposed.
    /// </summary>
    public class OptionsRepository : IOptionsRepository, IDisposable
    {
        /// <summary>
        /// The cache every getter goes through. Each getter builds its two commands with it,
        /// registers a CacheableData entry on it and reads that entry back from it.
        /// </summary>
        private readonly IDataDeltaProvider m_DataDeltaProvider;
        /// <summary>
        /// Maps an OptionType to an OptionSql that carries a Query and an InvalidateQuery. A null
        /// result makes a getter return an empty list without touching the cache.
        /// </summary>
        private readonly IOptionSqlProvider m_OptionSqlProvider;
        /// <summary>
        /// Not readonly because Dispose sets it to null. Only UpdateSystemInformation reads it.
        /// </summary>
        private CoreDbContext m_Context;

        /// <summary>
        /// No argument is checked here. A null provider fails only on the first call that reaches
        /// it, and a getter that returns early on blank ids never reaches it.
        /// </summary>
        public OptionsRepository(CoreDbContext context, IDataDeltaProvider dataDeltaProvider, IOptionSqlProvider optionSqlProvider)
        {
            m_Context = context;
            m_DataDeltaProvider = dataDeltaProvider;
            m_OptionSqlProvider = optionSqlProvider;
        }

        /// <summary>
        /// Each source is cached on its own, so GetAllOptions merges sixteen independently cached
        /// lists. Blank ids do not fail: sources that need an id contribute empty lists.
        /// Enumerable.Union keeps the first of any equal elements, as judged by Option's default
        /// equality comparer. So when two sources return equal options, the one from the earlier
        /// source in the chain below wins, with enterprise options first. Example: if the
        /// enterprise list and the practice list hold equal options A, the result holds A once, at
        /// the enterprise list's position.
        /// </summary>
        public IQueryable<Option> GetAllOptions(string enterpriseId, string practiceId)
        {
            // All sixteen lists are fetched here, before any union. Every call therefore registers
            // every cache entry and reads it, even if the returned queryable is never enumerated.
            var enterpriseOptions = GetEnterpriseOptions(enterpriseId);
            var appointmentSchedulingPracticeOptions = GetAppointmentSchedulingPracticeOptions(practiceId);
            var practiceDefaultOptions = GetDefaultPracticeOptions(practiceId);
            var practiceOptions = GetPracticeOptions(practiceId);
            var practiceEmrOptions = GetPracticeEmrOptions(practiceId);
            var patientInfoBarOptions = GetPatientInfoBarOptions(practiceId);
            var userOptions = GetUserOptions(enterpriseId, practiceId);
            var appointmentSchedulingUserOptions = GetAppointmentSchedulingUserOptions(practiceId);
            var mrDefaultOptions = GetMrDefaults(enterpriseId, practiceId);
            // These four sources take no id, so they still load when enterpriseId and practiceId
            // are both blank.
            var epmUserOptions = GetEpmUserOptions();
            var preferences = GetPreferences();
            var systemSettings = GetSystemSettings();
            var ngKbmConfig = GetNgKbmConfig(enterpriseId, practiceId);
            var userFilters = GetUserFilter(enterpriseId, practiceId);
            var surescriptsConfig = GetSurescriptsConfig();
            var prapareConfig = GetPrapareConfig(enterpriseId, practiceId);

            // Union runs lazily over lists that are already in memory. AsQueryable only wraps that
            // in-memory sequence, so any further LINQ a caller applies runs in memory and is not
            // translated to SQL.
            return enterpriseOptions.Union(appointmentSchedulingPracticeOptions).Union(practiceDefaultOptions).Union(practiceOptions).Union(practiceEmrOptions).Union(patientInfoBarOptions).Union(userOptions).Union(appointmentSchedulingUserOptions).Union(mrDefaultOptions).Union(epmUserOptions).Union(preferences).Union(systemSettings).Union(ngKbmConfig).Union(userFilters).Union(surescriptsConfig).Union(prapareConfig).AsQueryable();
        }

        /// <summary>
        /// Public, unlike the other getters, and the first source in GetAllOptions. When
        /// enterpriseId is null, empty or whitespace, it returns a new empty list and calls neither
        /// provider.
        /// </summary>
        public List<Option> GetEnterpriseOptions(string enterpriseId)
        {
            if (string.IsNullOrWhiteSpace(enterpriseId))
            {
                return new List<Option>();
            }

            // A source with no SQL configured counts as having no options, not as an error. This
            // early return also skips cache registration.
            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.EnterprisePreference);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            // With enterpriseId "E1" the key is "EnterpriseOptions_E1", so each enterprise gets
            // its own cache entry.
            const string cacheKey = "EnterpriseOptions_";
            string key = cacheKey + enterpriseId;

            // Both commands get the same enterprise_id value, so loading and invalidation apply to
            // the same enterprise's rows.
            var enterpriseOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { enterprise_id = enterpriseId });
            var enterpriseInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { enterprise_id = enterpriseId });

            // Registration must come before GetData, which looks the entry up by this same key.
            // The converter and ReturnType describe how the loaded rows become the Option objects
            // that GetData<Option> returns. This happens on every call, not just the first.
            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = enterpriseOptionCommand,
                CreateCacheInvalidateCommand = enterpriseInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Practice-scoped: only practiceId is checked, and it goes both into the key and into the
        /// practice_id parameter of both commands.
        /// </summary>
        private List<Option> GetAppointmentSchedulingPracticeOptions(string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.PracticeAppointmentScheduling);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            // With practiceId "P7" the key is "PracticeAppointmentSchedulingPreferences_P7".
            const string cacheKey = "PracticeAppointmentSchedulingPreferences_";
            string key = cacheKey + practiceId;

            var practiceAppointmentSchedulingCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId });
            var practiceAppointmentSchedulingInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = practiceAppointmentSchedulingCommand,
                CreateCacheInvalidateCommand = practiceAppointmentSchedulingInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Same sequence as GetEnterpriseOptions, but checked, keyed and parameterised by
        /// practiceId only.
        /// </summary>
        private List<Option> GetDefaultPracticeOptions(string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.PracticeDefault);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            // Every practice-scoped getter has its own prefix, so entries for one practice stay
            // apart in the shared provider. For "P7" this gives "PracticeDefaults_P7" here and
            // "PracticeOptions_P7" in GetPracticeOptions.
            const string cacheKey = "PracticeDefaults_";
            string key = cacheKey + practiceId;

            var practiceDefaultsCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId });
            var practiceDefaultsInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = practiceDefaultsCommand,
                CreateCacheInvalidateCommand = practiceDefaultsInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Reads the PracticeMisc SQL. It returns an empty list for a blank practiceId or for
        /// missing SQL.
        /// </summary>
        private List<Option> GetPracticeOptions(string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.PracticeMisc);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "PracticeOptions_";
            string key = cacheKey + practiceId;

            var practiceOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId });
            var practiceInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = practiceOptionCommand,
                CreateCacheInvalidateCommand = practiceInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        private List<Option> GetPracticeEmrOptions(string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.PracticeEmr);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            // This prefix must stay distinct from every other getter's prefix, because all entries
            // are registered on the one m_DataDeltaProvider.
            const string cacheKey = "PracticeEmrOptions_";
            string key = cacheKey + practiceId;

            var practiceEmrOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId });
            var practiceEmrInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = practiceEmrOptionCommand,
                CreateCacheInvalidateCommand = practiceEmrInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Practice-scoped like the others. The practice_id value is passed to both the load and
        /// the invalidate query.
        /// </summary>
        private List<Option> GetPatientInfoBarOptions(string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.PatientInfoBarSetting);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "PatientInfoBarOptions_";
            string key = cacheKey + practiceId;

            var patientInfoBarCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId });
            var patientInfoBarInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = patientInfoBarCommand,
                CreateCacheInvalidateCommand = patientInfoBarInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Needs both ids. If either one is blank it returns an empty list, so a caller with only a
        /// practice gets no user options from this source.
        /// </summary>
        private List<Option> GetUserOptions(string enterpriseId, string practiceId)
        {
            if (string.IsNullOrWhiteSpace(enterpriseId) || string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.UserPreference);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "UserOptions_";
            // With enterpriseId "E1" and practiceId "P2" the key is "UserOptions_E1_P2": the
            // enterprise comes first, then an underscore, then the practice.
            string key = cacheKey + enterpriseId + "_" + practiceId;

            var userOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId, enterprise_id = enterpriseId });
            var userInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId, enterprise_id = enterpriseId });

            // Unlike most sources, this one uses OptionRowSqlReaderConverter, set up with the
            // item_name and item_value columns.
            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = userOptionCommand,
                CreateCacheInvalidateCommand = userInvalidateCommand,
                Converter = new OptionRowSqlReaderConverter(fieldName: "item_name", fieldValue: "item_value"),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Keyed by practiceId alone, so every enterprise asking about the same practice reads the
        /// same cached list.
        /// </summary>
        private List<Option> GetAppointmentSchedulingUserOptions(string practiceId)
        {
            if (string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.UserAppointmentScheduling);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "AppointmentSchedulingUserOptions_";
            string key = cacheKey + practiceId;

            var appointmentSchedulingUserOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { practice_id = practiceId });
            var appointmentSchedulingUserInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = appointmentSchedulingUserOptionCommand,
                CreateCacheInvalidateCommand = appointmentSchedulingUserInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        private List<Option> GetMrDefaults(string enterpriseId, string practiceId)
        {
            // Both ids are required, as in GetUserOptions, and both go into the key and into both
            // commands.
            if (string.IsNullOrWhiteSpace(enterpriseId) || string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.MrDefault);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "MrDefaultOptions_";
            // With "E1" and "P2" the key is "MrDefaultOptions_E1_P2".
            string key = cacheKey + enterpriseId + "_" + practiceId;

            var mrDefaultOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { enterprise_id = enterpriseId, practice_id = practiceId });
            var mrDefaultInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { enterprise_id = enterpriseId, practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = mrDefaultOptionCommand,
                CreateCacheInvalidateCommand = mrDefaultInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Takes no parameters, so one cache entry serves every enterprise and practice.
        /// </summary>
        private List<Option> GetEpmUserOptions()
        {
            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.EpmUserPreference);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string key = "EpmUserOptions";

            // A null parameter object builds commands with no parameters, which fits the constant
            // key and the parameterless method.
            var epmUserOptionCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, null);
            var epmUserInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, null);
            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = epmUserOptionCommand,
                CreateCacheInvalidateCommand = epmUserInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Global source: there is no id check, the key is constant and the commands get no
        /// parameters. It uses the row converter with the preference_name and preference_value
        /// columns.
        /// </summary>
        private List<Option> GetPreferences()
        {
            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.Preference);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string key = "Preferences";

            var preferencesCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, null);
            var preferencesInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, null);

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = preferencesCommand,
                CreateCacheInvalidateCommand = preferencesInvalidateCommand,
                Converter = new OptionRowSqlReaderConverter(fieldName: "preference_name", fieldValue: "preference_value"),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Read through the cache under the constant key "SystemSettings". UpdateSystemInformation
        /// writes through the EF context instead, so refreshing this entry after an update depends
        /// on the provider's invalidate command.
        /// </summary>
        private List<Option> GetSystemSettings()
        {
            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.SystemInformation);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string key = "SystemSettings";

            var systemSettingsCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, null);
            var systemSettingsInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, null);
            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = systemSettingsCommand,
                CreateCacheInvalidateCommand = systemSettingsInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        private List<Option> GetNgKbmConfig(string enterpriseId, string practiceId)
        {
            if (string.IsNullOrWhiteSpace(enterpriseId) || string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.NgKbmConfiguration);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            // With "E1" and "P2" the key is "NgKbm_Config_E1_P2". Both ids go into the key and
            // into both commands.
            const string cacheKey = "NgKbm_Config_";
            string key = cacheKey + enterpriseId + "_" + practiceId;

            var kbmConfigCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { enterprise_id = enterpriseId, practice_id = practiceId });
            var kbmInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { enterprise_id = enterpriseId, practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = kbmConfigCommand,
                CreateCacheInvalidateCommand = kbmInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Requires both ids. The key and the parameters follow the same two-id pattern as
        /// GetUserOptions, but it uses the default converter.
        /// </summary>
        private List<Option> GetUserFilter(string enterpriseId, string practiceId)
        {
            if (string.IsNullOrWhiteSpace(enterpriseId) || string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.UserFilter);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "UserFilter_";
            string key = cacheKey + enterpriseId + "_" + practiceId;

            var userFilterCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { enterprise_id = enterpriseId, practice_id = practiceId });
            var userFilterInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { enterprise_id = enterpriseId, practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = userFilterCommand,
                CreateCacheInvalidateCommand = userFilterInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Global source with a constant key. It uses the row converter with the config_id and
        /// config_value columns.
        /// </summary>
        private List<Option> GetSurescriptsConfig()
        {
            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.SureScriptsConfig);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string key = "SurescriptsConfig";

            var surescriptsCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, null);
            var surescriptsInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, null);
            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = surescriptsCommand,
                CreateCacheInvalidateCommand = surescriptsInvalidateCommand,
                Converter = new OptionRowSqlReaderConverter(fieldName: "config_id", fieldValue: "config_value"),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Two-id source. With "E1" and "P2" the key is "PrapareConfig_E1_P2".
        /// </summary>
        private List<Option> GetPrapareConfig(string enterpriseId, string practiceId)
        {
            if (string.IsNullOrWhiteSpace(enterpriseId) || string.IsNullOrWhiteSpace(practiceId))
            {
                return new List<Option>();
            }

            OptionSql optionSql = m_OptionSqlProvider.GetOptionSql(OptionType.PrapareConfig);
            if (optionSql == null)
            {
                return new List<Option>();
            }

            const string cacheKey = "PrapareConfig_";
            string key = cacheKey + enterpriseId + "_" + practiceId;

            var prapareConfigCommand = m_DataDeltaProvider.BuildCommand(optionSql.Query, new { enterprise_id = enterpriseId, practice_id = practiceId });
            var prapareInvalidateCommand = m_DataDeltaProvider.BuildCommand(optionSql.InvalidateQuery, new { enterprise_id = enterpriseId, practice_id = practiceId });

            m_DataDeltaProvider.RegisterCacheableData(new CacheableData
            {
                Key = key,
                CreateLoadDataCommand = prapareConfigCommand,
                CreateCacheInvalidateCommand = prapareInvalidateCommand,
                Converter = new OptionSqlReaderConverter(),
                ReturnType = typeof(Option),
            });

            return m_DataDeltaProvider.GetData<Option>(key);
        }

        /// <summary>
        /// Marks the entire passed entity as modified and saves it. It uses the context directly
        /// rather than the cache, and it must not be called after Dispose.
        /// </summary>
        public void UpdateSystemInformation(SystemPreference systemPreference)
        {
            // This check only requires the table to hold at least one row. It does not look for
            // the row matching systemPreference's key.
            if (!m_Context.SystemPreferences.Any())
            {
                throw new ArgumentException("System Information could not be found.");
            }

            // Setting the state to Modified attaches a detached entity and marks all its
            // properties as changed, so SaveChanges updates every column from systemPreference,
            // including ones the caller left at default values. If no row matches the key, EF
            // Core's SaveChanges throws DbUpdateConcurrencyException.
            m_Context.Entry(systemPreference).State = Microsoft.EntityFrameworkCore.EntityState.Modified;
            m_Context.SaveChanges();
        }

        /// <summary>
        /// After disposal, GetAllOptions still works through the providers, but
        /// UpdateSystemInformation does not. A second Dispose call finds the context null and does
        /// nothing.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            // The managed context is released only when called from Dispose(), where disposing is
            // true.
            if (!disposing)
            {
                return;
            }

            if (m_Context != null)
            {
                m_Context.Dispose();
                // Setting the field to null turns later Dispose calls into no-ops. It also makes
                // UpdateSystemInformation throw NullReferenceException rather than reach a
                // disposed context.
                m_Context = null;
            }
        }
    }
}
