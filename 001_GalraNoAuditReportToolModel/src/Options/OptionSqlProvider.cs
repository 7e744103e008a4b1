/*
 * Builds the SQL used to load each kind of option and caches it per OptionType.
 * InitializeOptionMapping scans loaded assemblies for IOptionSet classes and groups the keys from
 * their OptionAttribute properties by OptionType. It then drops types whose tables are absent from
 * the database. For column tables it narrows the keys to columns that really exist and formats
 * them into the SELECT template. The finished map is stored in m_OptionSqlQueries, which
 * GetOptionSql reads, running initialization first when needed. Schema lookups go through
 * GetExistingTables and GetExistingColumnsInTable, which share ExecuteSingleColumnQuery on the
 * core database connection.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Collections;
using System.Data;
using System.Data.SqlClient;
using System.Reflection;

using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Configuration;

namespace GalraNo.AuditReportTool.Model.Options
{
    /// <summary>
    /// Turns the static query definitions into per-type SQL that matches the live schema, built
    /// lazily on first use.
    /// </summary>
    public class OptionSqlProvider : Interfaces.IOptionSqlProvider
    {
        /// <summary>
        /// Stays null until a full initialization pass succeeds; holds only types that have keys,
        /// existing tables and, for column tables, at least one existing column.
        /// </summary>
        private Dictionary<OptionType, OptionSql> m_OptionSqlQueries;

        private readonly IConfigManager m_ConfigManager;

        #region Sql Queries

        /// <summary>
        /// Templates with {0} receive the column list at initialization; each _INVALIDATE companion
        /// is copied unchanged into OptionSql.InvalidateQuery.
        /// </summary>
        private const string GET_USER_FILTERS = "SELECT {0} FROM [dbo].[user_filter] WITH (NOLOCK) WHERE [enterprise_id] = @enterprise_id AND [practice_id] = @practice_id";
        private const string GET_USER_FILTERS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[user_filter] WHERE [enterprise_id] = @enterprise_id AND [practice_id] = @practice_id ORDER BY [row_timestamp] DESC";

        private const string GET_ENTERPRISE_PREFS = "SELECT {0} FROM enterprise_prefs WITH (NOLOCK) WHERE enterprise_id = @enterprise_id";
        private const string GET_ENTERPRISE_PREFS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[enterprise_prefs] WHERE [enterprise_id] = @enterprise_id";

        private const string GET_PRACTICE_APPOINTMENT_SCHEDULING_DEFAULTS = "SELECT {0} FROM practice_as WITH (NOLOCK) WHERE practice_id = @practice_id";
        private const string GET_PRACTICE_APPOINTMENT_SCHEDULING_DEFAULTS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[practice_as] WHERE [practice_id] = @practice_id";

        private const string GET_PRACTICE_DEFAULTS = "SELECT {0} FROM practice_defaults WITH (NOLOCK) WHERE practice_id = @practice_id";
        private const string GET_PRACTICE_DEFAULTS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[practice_defaults] WHERE [practice_id] = @practice_id";

        private const string GET_PRACTICE_MISC = "SELECT {0} FROM practice_misc WITH (NOLOCK) WHERE practice_id = @practice_id";
        private const string GET_PRACTICE_MISC_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[practice_misc] WHERE [practice_id] = @practice_id";

        private const string GET_PRACTICE_EMR_OPTIONS = "SELECT {0} FROM practice_emr WITH (NOLOCK) WHERE practice_id = @practice_id";
        private const string GET_PRACTICE_EMR_OPTIONS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[practice_emr] WHERE [practice_id] = @practice_id";

        private const string GET_PATIENT_INFO_BAR_SETTINGS = "SELECT {0} FROM patient_info_bar_settings WITH (NOLOCK) WHERE practice_id = @practice_id";
        private const string GET_PATIENT_INFO_BAR_SETTINGS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[patient_info_bar_settings] WHERE [practice_id] = @practice_id";

        /// <summary>
        /// Only rows with both a location and a provider are read; the MrDefault column handler
        /// adds user_id, provider_id and location_id ahead of the option columns.
        /// </summary>
        private const string GET_MR_DEFAULTS = "SELECT {0} FROM mrdefaults WITH (NOLOCK) WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id AND location_id IS NOT NULL and provider_id IS NOT NULL";
        private const string GET_MR_DEFAULTS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[mrdefaults] WHERE [enterprise_id] = @enterprise_id AND [practice_id] = @practice_id AND [location_id] IS NOT NULL and [provider_id] IS NOT NULL ORDER BY [row_timestamp] DESC";

        /// <summary>
        /// Keeps the user_id -1 rows plus rows of users not marked deleted; columns get the e.
        /// prefix because user_mstr also has user_id.
        /// </summary>
        private const string GET_EPM_USER_OPTIONS = "SELECT {0} FROM epm_user_pref e WITH (NOLOCK) LEFT JOIN user_mstr u WITH (NOLOCK) on e.user_id = u.user_id WHERE (e.user_id = -1 OR u.delete_ind = 'N')";
        private const string GET_EPM_USER_OPTIONS_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[epm_user_pref] ORDER BY [row_timestamp] DESC";

        /// <summary>
        /// No filter, so every row of sys_info is returned.
        /// </summary>
        private const string GET_SYS_INFO = "SELECT {0} FROM sys_info WITH (NOLOCK)";
        private const string GET_SYS_INFO_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[sys_info]";

        private const string GET_NGKBM_CONFIG = "SELECT {0} FROM ngkbm_config_ WITH (NOLOCK) WHERE practice_id = @practice_id AND enterprise_id = @enterprise_id";
        private const string GET_NGKBM_CONFIG_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[ngkbm_config_] WHERE [enterprise_id] = @enterprise_id AND [practice_id] = @practice_id";

        /// <summary>
        /// Rows with empty enterprise_id and practice_id act as global rows. The CASE takes the
        /// value from the requested enterprise and practice's row (u2) for the same user and item
        /// when u1 is another row, and otherwise keeps u1's own value.
        /// </summary>
        private const string GET_USER_PREFERENCES = @"SELECT DISTINCT u1.user_id, u1.item_name, CASE WHEN u2.user_id IS NOT NULL AND u2.enterprise_id <> '' AND u2.practice_id <> '' THEN u2.item_value ELSE u1.item_value END AS item_value FROM user_pref u1 WITH (NOLOCK) LEFT JOIN user_mstr um WITH (NOLOCK) ON u1.user_id = um.user_id LEFT JOIN user_pref u2 WITH (NOLOCK) ON u1.user_id = u2.user_id AND u1.item_name = u2.item_name AND u1.enterprise_id <> u2.enterprise_id AND u1.practice_id <> u2.practice_id AND u2.enterprise_id = @enterprise_id AND u2.practice_id = @practice_id WHERE (u1.user_id = -1 OR um.delete_ind = 'N') AND ((u1.enterprise_id = '' AND u1.practice_id = '' ) OR (u1.enterprise_id = @enterprise_id AND u1.practice_id = @practice_id))";
        /// <summary>
        /// Covers the global rows as well as the requested enterprise and practice, matching the
        /// two row sets the main query reads.
        /// </summary>
        private const string GET_USER_PREFERENCES_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[user_pref] WHERE ([enterprise_id] = '' AND [practice_id] = '') OR ([enterprise_id] = @enterprise_id AND [practice_id] = @practice_id) ORDER BY [row_timestamp] DESC";

        /// <summary>
        /// Option columns are prefixed with a. by the column handler, since the join to user_mstr
        /// brings a second user_id.
        /// </summary>
        private const string GET_APPOINTMENT_SCHEDULING_USER_PREFERENCES = "SELECT {0} FROM as_prefs a WITH (NOLOCK) LEFT JOIN user_mstr u WITH (NOLOCK) on a.user_id = u.user_id WHERE a.practice_id = @practice_id AND (a.user_id = -1 OR u.delete_ind = 'N')";
        private const string GET_APPOINTMENT_SCHEDULING_USER_PREFERENCES_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[as_prefs] WHERE practice_id = @practice_id";

        private const string GET_PRAPARE_CONFIG = "SELECT {0} FROM p_prapare_score_conf_ WITH (NOLOCK) WHERE enterprise_id = @enterprise_id AND practice_id = @practice_id";
        private const string GET_PRAPARE_CONFIG_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[p_prapare_score_conf_] WHERE [enterprise_id] = @enterprise_id AND [practice_id] = @practice_id";

        /// <summary>
        /// Has no {0} placeholder and is flagged as not a column table, so it is used verbatim.
        /// </summary>
        private const string GET_PREFERENCES = @"SELECT a.preference_name, b.preference_value, b.user_id FROM preferences a WITH (NOLOCK) INNER JOIN preference_list b WITH (NOLOCK) ON a.preference_id = b.preference_id";
        private const string GET_PREFERENCES_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[preference_list] ORDER BY [row_timestamp] DESC";

        /// <summary>
        /// Fixed column list; its entry is flagged false, so the keys never change this text.
        /// </summary>
        private const string GET_SURESCRIPTS_CONFIG = "SELECT config_id, config_value FROM surescripts_config WITH (NOLOCK)";
        private const string GET_SURESCRIPTS_CONFIG_INVALIDATE = "SELECT [row_timestamp] FROM [dbo].[surescripts_config] ORDER BY [row_timestamp] DESC";

        #endregion

        /// <summary>
        /// Each entry holds the type, query template, invalidate query, whether keys are column
        /// names (true means {0} is formatted), and the tables it needs. Only the first table name
        /// is checked for columns. If any listed table is missing, the type is dropped; for
        /// Preference, losing either table removes it.
        /// </summary>
        private readonly OptionSqlDictionary m_OptionSqlDefinition = new OptionSqlDictionary
        {
            { OptionType.UserFilter, GET_USER_FILTERS, GET_USER_FILTERS_INVALIDATE, true, new string[] { "user_filter" } },
            { OptionType.EnterprisePreference, GET_ENTERPRISE_PREFS, GET_ENTERPRISE_PREFS_INVALIDATE, true, new string[] { "enterprise_prefs" } },
            { OptionType.PracticeAppointmentScheduling, GET_PRACTICE_APPOINTMENT_SCHEDULING_DEFAULTS, GET_PRACTICE_APPOINTMENT_SCHEDULING_DEFAULTS_INVALIDATE, true, new string[] { "practice_as" } },
            { OptionType.PracticeDefault, GET_PRACTICE_DEFAULTS, GET_PRACTICE_DEFAULTS_INVALIDATE, true, new string[] { "practice_defaults" } },
            { OptionType.PracticeMisc, GET_PRACTICE_MISC, GET_PRACTICE_MISC_INVALIDATE, true, new string[] { "practice_misc" } },
            { OptionType.PracticeEmr, GET_PRACTICE_EMR_OPTIONS, GET_PRACTICE_EMR_OPTIONS_INVALIDATE, true, new string[] { "practice_emr" } },
            { OptionType.PatientInfoBarSetting, GET_PATIENT_INFO_BAR_SETTINGS, GET_PATIENT_INFO_BAR_SETTINGS_INVALIDATE, true, new string[] { "patient_info_bar_settings" } },
            { OptionType.MrDefault, GET_MR_DEFAULTS, GET_MR_DEFAULTS_INVALIDATE, true, new string[] { "mrdefaults" } },
            { OptionType.EpmUserPreference, GET_EPM_USER_OPTIONS, GET_EPM_USER_OPTIONS_INVALIDATE, true, new string[] { "epm_user_pref" } },
            { OptionType.SystemInformation, GET_SYS_INFO, GET_SYS_INFO_INVALIDATE, true, new string[] { "sys_info" } },
            { OptionType.NgKbmConfiguration, GET_NGKBM_CONFIG, GET_NGKBM_CONFIG_INVALIDATE, true, new string[] { "ngkbm_config_" } },
            { OptionType.UserPreference, GET_USER_PREFERENCES, GET_USER_PREFERENCES_INVALIDATE, false, new string[] { "user_pref" } },
            { OptionType.UserAppointmentScheduling, GET_APPOINTMENT_SCHEDULING_USER_PREFERENCES, GET_APPOINTMENT_SCHEDULING_USER_PREFERENCES_INVALIDATE, true, new string[] { "as_prefs" } },
            { OptionType.Preference, GET_PREFERENCES, GET_PREFERENCES_INVALIDATE, false, new string[] { "preferences", "preference_list"} },
            { OptionType.SureScriptsConfig, GET_SURESCRIPTS_CONFIG, GET_SURESCRIPTS_CONFIG_INVALIDATE, false, new string[] { "surescripts_config" } },
            { OptionType.PrapareConfig, GET_PRAPARE_CONFIG, GET_PRAPARE_CONFIG_INVALIDATE, true, new string[] { "p_prapare_score_conf_" } }
        };

        /// <summary>
        /// Columns that must be renamed in the result, looked up case-insensitively; for
        /// PrapareConfig, txt_peds_age is selected as prapare_txt_peds_age.
        /// </summary>
        private static readonly Dictionary<OptionType, Dictionary<string, string>> m_ColumnAliases = new Dictionary<OptionType, Dictionary<string, string>>
        {
            {
                OptionType.PrapareConfig, new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
                    {
                        { "txt_peds_age", "prapare_txt_peds_age" }
                    }
            }
        };

        /// <summary>
        /// Only stores the dependency; no database work happens until InitializeOptionMapping or
        /// GetOptionSql runs.
        /// </summary>
        public OptionSqlProvider(IConfigManager configManager)
        {
            m_ConfigManager = configManager;
        }

        /// <summary>
        /// Rewrites matching entries in place and returns the same list; for PrapareConfig,
        /// ["score", "txt_peds_age"] becomes ["score", "txt_peds_age AS prapare_txt_peds_age"].
        /// </summary>
        private static List<string> ApplyColumnAliases(OptionType optionType, List<string> columns)
        {
            for (int i = 0; i < columns.Count; i++)
            {
                if (m_ColumnAliases.ContainsKey(optionType) && m_ColumnAliases[optionType].ContainsKey(columns[i]))
                {
                    columns[i] = $"{columns[i]} AS {m_ColumnAliases[optionType][columns[i]]}";
                }
            }

            return columns;
        }

        /// <summary>
        /// Builders for types whose column list needs extra key columns, table prefixes or aliases.
        /// Other column tables just join the names with ", ". For example,
        /// UserAppointmentScheduling with columns x and y gives "a.user_id, a.x, a.y".
        /// </summary>
        private readonly Dictionary<OptionType, Func<IEnumerable<string>, string>> m_SpecialColumnHandling = new Dictionary<OptionType, Func<IEnumerable<string>, string>>
        {
            { OptionType.UserFilter, (columns) => "user_id, " + string.Join(", ", columns) },
            { OptionType.UserAppointmentScheduling, (columns) => "a.user_id, " + string.Join(", ", columns.Select(c => $"a.{c}")) },
            { OptionType.MrDefault, (columns) => "user_id, provider_id, location_id, " + string.Join(", ", columns) },
            { OptionType.EpmUserPreference, (columns) => "e.user_id, " + string.Join(", ", columns.Select(c => $"e.{c}")) },
            { OptionType.PrapareConfig, (columns) => string.Join(", ", ApplyColumnAliases(OptionType.PrapareConfig, columns.ToList())) }
        };

        /// <summary>
        /// True once any mapping has been stored, even an empty one; false after a failed pass.
        /// </summary>
        public bool IsInitialized => m_OptionSqlQueries != null;

        /// <summary>
        /// Any exception is swallowed and leaves m_OptionSqlQueries null, so the next GetOptionSql
        /// call tries the whole pass again.
        /// </summary>
        public void InitializeOptionMapping()
        {
            try
            {
                // Stops a second successful build from replacing the cached map.
                if (m_OptionSqlQueries != null) return;

                // Abstract classes pass the filter as well, since only interfaces are excluded;
                // only their properties are read.
                var optionSetInterface = typeof(Interfaces.IOptionSet);
                // Only assemblies already loaded whose name starts with "GalraNo.AuditReportTool"
                // are scanned. Option classes in assemblies loaded later are not seen.
                List<Type> optionSetClasses = AppDomain.CurrentDomain.GetAssemblies()
                    .Where(a => a.FullName.StartsWith("GalraNo.AuditReportTool", StringComparison.OrdinalIgnoreCase))
                    .SelectMany(s => s.GetTypes())
                    .Where(a => optionSetInterface.IsAssignableFrom(a) && !a.IsInterface)
                    .ToList();

                // Key sets ignore case, so keys differing only in case on different properties
                // collapse into one column name.
                Dictionary<OptionType, HashSet<string>> optionTypeKeyMapping = new Dictionary<OptionType, HashSet<string>>();
                // Only public properties carrying OptionAttribute contribute, and one class may
                // feed several option types.
                foreach (var option in optionSetClasses.SelectMany(t => t.GetProperties()).Select(a => new { Property = a, Attribute = a.GetCustomAttribute<OptionAttribute>() }).Where(a => a.Attribute != null).Select(a => new { OptionType = a.Attribute.Type, OptionKey = a.Attribute.Key }).ToList())
                {
                    if (!optionTypeKeyMapping.ContainsKey(option.OptionType))
                    {
                        optionTypeKeyMapping.Add(option.OptionType, new HashSet<string>(StringComparer.OrdinalIgnoreCase));
                    }

                    optionTypeKeyMapping[option.OptionType].Add(option.OptionKey);
                }

                // One name list for all definitions, so existence is checked in a single query.
                var allTableNames = m_OptionSqlDefinition.SelectMany(o => o.Value.TableNames).ToArray();
                var existingTables = GetExistingTables(allTableNames);
                // Compared case-insensitively, so a table stored with different casing still
                // counts as present.
                var missingTables = allTableNames.Except(existingTables, StringComparer.OrdinalIgnoreCase);

                if (missingTables.Any())
                {
                    // Every type needing a missing table is removed from the key map, so
                    // GetOptionSql later returns null for it rather than failing in SQL.
                    foreach (var kv in m_OptionSqlDefinition.Where(kv => kv.Value.TableNames.Any(tn => missingTables.Contains(tn))).Select(kv => kv.Key).ToList())
                    {
                        optionTypeKeyMapping.Remove(kv);
                    }
                }

                Dictionary<OptionType, OptionSql> optionTypeSqlMapping = new Dictionary<OptionType, OptionSql>();

                // An OptionType found on an attribute but absent from m_OptionSqlDefinition makes
                // the indexer below throw, and the catch then leaves the whole mapping null.
                foreach (var optionType in optionTypeKeyMapping.Keys)
                {
                    if (optionTypeKeyMapping[optionType].Count <= 0) continue;

                    // Special Handling for column tables
                    if (m_OptionSqlDefinition[optionType].IsColumnOptionTable)
                    {
                        // Filter down to the columns that actually exist
                        string tableName = m_OptionSqlDefinition[optionType].TableNames.First();
                        // For column tables, the option keys are the column names to select.
                        var columnNames = optionTypeKeyMapping[optionType].ToArray();
                        var existingColumns = GetExistingColumnsInTable(tableName, columnNames);
                        var missingColumns = columnNames.Except(existingColumns, StringComparer.OrdinalIgnoreCase);

                        // When none of the keys match a real column the type gets no entry, which
                        // avoids formatting an empty SELECT list.
                        if (existingColumns.Any())
                        {
                            if (m_SpecialColumnHandling.ContainsKey(optionType))
                            {
                                // For example, MrDefault with keys a and b yields "SELECT user_id,
                                // provider_id, location_id, a, b FROM mrdefaults ...".
                                var columnList = m_SpecialColumnHandling[optionType](existingColumns);
                                optionTypeSqlMapping.Add(optionType, new OptionSql { Query = string.Format(m_OptionSqlDefinition[optionType].SqlQuery, columnList), InvalidateQuery = m_OptionSqlDefinition[optionType].InvalidateQuery });
                            }
                            else
                            {
                                // For example, PracticeMisc with existing columns a and b yields
                                // "SELECT a, b FROM practice_misc WITH (NOLOCK) WHERE practice_id
                                // = @practice_id".
                                optionTypeSqlMapping.Add(optionType, new OptionSql { Query = string.Format(m_OptionSqlDefinition[optionType].SqlQuery, string.Join(", ", existingColumns)), InvalidateQuery = m_OptionSqlDefinition[optionType].InvalidateQuery });
                            }
                        }
                    }
                    else
                    {
                        // The key set only decides whether this type is present; its query text is
                        // taken as written.
                        optionTypeSqlMapping.Add(optionType, new OptionSql { Query = m_OptionSqlDefinition[optionType].SqlQuery, InvalidateQuery = m_OptionSqlDefinition[optionType].InvalidateQuery });
                    }
                }

                // Assigned only after the whole map is built, so a failure midway never leaves a
                // partial cache.
                m_OptionSqlQueries = optionTypeSqlMapping;
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Returns null when initialization failed or the type was left out for lack of keys,
        /// tables or columns; callers must check for null.
        /// </summary>
        public OptionSql GetOptionSql(OptionType optionType)
        {
            if (m_OptionSqlQueries == null) InitializeOptionMapping();
            // Covers an initialization that threw and left the cache null.
            if (m_OptionSqlQueries == null) return null;
            if (!m_OptionSqlQueries.ContainsKey(optionType)) return null;

            return m_OptionSqlQueries[optionType];
        }

        /// <summary>
        /// Returns names as the database stores them. DISTINCT is needed because
        /// INFORMATION_SCHEMA.COLUMNS has one row per column. Empty or null input returns an empty
        /// list without querying.
        /// </summary>
        private List<string> GetExistingTables(params string[] tableNames)
        {
            var result = new List<string>();

            if (tableNames == null || tableNames.Length == 0) return result;
            // Names are written as literals with single quotes doubled; a null name becomes the
            // empty literal ''.
            var tableNamesInQuotes = tableNames.Select(tn => $"'{tn?.Replace("'", "''")}'");

            ExecuteSingleColumnQuery($"SELECT DISTINCT TABLE_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME IN ({string.Join(",", tableNamesInQuotes)})", result);

            return result;
        }

        /// <summary>
        /// Returns the subset of columnNames present on the table; an unknown table makes OBJECT_ID
        /// yield NULL, so no rows and an empty list.
        /// </summary>
        private List<string> GetExistingColumnsInTable(string tableName, params string[] columnNames)
        {
            var result = new List<string>();

            if (string.IsNullOrWhiteSpace(tableName) || columnNames == null || columnNames.Length == 0) return result;
            var columnNamesInQuotes = columnNames.Select(cn => $"'{cn?.Replace("'", "''")}'");

            ExecuteSingleColumnQuery($"SELECT NAME FROM SYS.COLUMNS WHERE OBJECT_ID = OBJECT_ID('{tableName.Replace("'", "''")}') AND NAME IN ({string.Join(",", columnNamesInQuotes)})", result);

            return result;
        }

        /// <summary>
        /// Opens a new connection per call and appends the first column of each row to the caller's
        /// list. Connection and query errors propagate to InitializeOptionMapping's catch.
        /// </summary>
        private void ExecuteSingleColumnQuery(string sqlQuery, List<string> result)
        {
            using (var connection = new SqlConnection(Helpers.ConnectionHelper.CoreDBConnectionString))
            using (var command = new SqlCommand(sqlQuery, connection) { CommandTimeout = Helpers.ConnectionHelper.SqlCommandTimeout })
            {
                connection.Open();
                using (var reader = command.ExecuteReader())
                {
                    while (reader.Read())
                    {
                        // A NULL value becomes an empty string through DBNull.ToString.
                        result.Add(reader[0].ToString());
                    }
                }
            }
        }
    }
}
