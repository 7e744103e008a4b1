namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    using Microsoft.EntityFrameworkCore;
    using GalraNo.AuditReportTool.Contract.Engine;
    using GalraNo.AuditReportTool.DataAccess.Extensions;
    using GalraNo.AuditReportTool.DataAccess.Model;
    using GalraNo.AuditReportTool.DataAccess.Repositories;
    using GalraNo.AuditReportTool.Engine.Helper;
    using GalraNo.AuditReportTool.Model.AuditReport;
    using GalraNo.AuditReportTool.Model.Common;
    using GalraNo.AuditReportTool.Model.Configuration;
    using GalraNo.AuditReportTool.Model.Context;
    using GalraNo.AuditReportTool.Model.Dto;
    using GalraNo.AuditReportTool.Model.Extensions;
    using GalraNo.AuditReportTool.Model.Helpers;
    using GalraNo.AuditReportTool.Model.Login;
    using GalraNo.AuditReportTool.Model.Requests;
    using GalraNo.AuditReportTool.Model.Results;
    using GalraNo.AuditReportTool.Model.Security;
    using GalraNo.AuditReportTool.Model.TimeZones;
    using System;
    using System.Collections.Generic;
    using System.Diagnostics.CodeAnalysis;
    using System.Linq;
    using System.Threading.Tasks;


    /// <summary>
    /// The user engine provides methods to support users.
    /// </summary>
    public class UserEngine : IUserEngine, IDisposable
    {
        /// <summary>
        /// Provider of the server date and time.
        /// </summary>
        private readonly IDateTimeProvider m_DateTimeProvider;

        /// <summary>
        /// Translator of permissions.
        /// </summary>
        private readonly IPermissionTranslator m_Translator;

        /// <summary>
        /// Permission repository.
        /// </summary>
        private IPermissionsRepository m_PermissionRepository;

        /// <summary>
        /// User repository.
        /// </summary>
        private IUserRepository m_UserRepository;

        /// <summary>
        /// Provider repository.
        /// </summary>
        private IProviderRepository m_ProviderRepository;

        /// <summary>
        /// Location repository.
        /// </summary>
        private ILocationRepository m_LocationRepository;

        /// <summary>
        /// Time zone repository.
        /// </summary>
        private ITimeZoneRepository m_TimeZoneRepository;

        /// <summary>
        /// Practice repository.
        /// </summary>
        private IPracticeRepository m_PracticeRepository;

        /// <summary>
        /// Person repository.
        /// </summary>
        private IPersonRepository m_PersonRepository;

        /// <summary>
        /// Lazy initialized variable to check for existence of LDAP, so that we can prevent the password lockout for certain set of users when LDAP is enabled, when 
        /// multiple attempts have been made. Password lock out will be handle by the respective LDAP provider.
        /// </summary>
        private static bool? m_LdapEnabled;

        /// <summary>
        /// Initializes a new instance of the <see cref="UserEngine"/> class.
        /// </summary>
        /// <param name="userRepository">Instance of user repository.</param>
        /// <param name="permissionRepository">Instance of permission repository.</param>
        /// <param name="providerRepository">Instance of provider repository.</param>
        /// <param name="locationRepository">Instance of location repository.</param>
        /// <param name="timeZoneRepository">Instance of time zone repository.</param>
        /// <param name="practiceRepository">Instance of practice repository.</param>        
        /// <param name="translator">Instance of permission translator.</param>
        /// <param name="dateTimeProvider">Instance of date time provider.</param>
        /// <param name="personRepository">PersonRepository Repository.</param>
        public UserEngine(
            IUserRepository userRepository,
            IPermissionsRepository permissionRepository,
            IProviderRepository providerRepository,
            ILocationRepository locationRepository,
            ITimeZoneRepository timeZoneRepository,
            IPracticeRepository practiceRepository,
            IPermissionTranslator translator,
            IDateTimeProvider dateTimeProvider,
            IPersonRepository personRepository
            )
        {
            this.m_UserRepository = userRepository;
            this.m_PermissionRepository = permissionRepository;
            this.m_ProviderRepository = providerRepository;
            this.m_LocationRepository = locationRepository;
            this.m_TimeZoneRepository = timeZoneRepository;
            this.m_PracticeRepository = practiceRepository;
            this.m_Translator = translator;
            this.m_DateTimeProvider = dateTimeProvider;
            this.m_PersonRepository = personRepository;
        }


        /// <summary>
        /// Returns dto user based on username.
        /// </summary>
        /// <param name="username">username.</param>
        /// <returns>Returns User dto.</returns>
        public async Task<UserDto> GetUserByLoginId(string username)
        {
            // Returns null when no undeleted user matches the name, which is compared against both
            // the email and the login name.
            UserDto userDto = await (this.m_UserRepository.GetUsers()
                .WithEmailOrUserName(username)
                .IsNotDeleted()).FirstOrDefaultAsync();
            return userDto;
        }


        /// <summary>
        /// Returns auth context based on username.
        /// </summary>
        /// <param name="username">username.</param>
        /// <param name="enterpriseOverride">Enterprise override.</param>
        /// <param name="practiceOverride">Practice override.</param>
        /// <returns>Returns auth context.</returns>
        public async Task<IAuthContext> GetAuthContext(string username, string enterpriseOverride, string practiceOverride)
        {
            // This lookup runs synchronously on the calling thread. Only the preference and
            // permission work in PopulateAuthContext runs on a separate task. Unknown or deleted
            // users yield null rather than an exception.
            UserDto user = this.m_UserRepository.GetUsers()
                .WithEmailOrUserName(username)
                .IsNotDeleted().FirstOrDefault();

            if (user == null)
            {
                return null;
            }

            ApiUser authContext = new ApiUser()
            {
                Id = user.user_id,
                Password = user.password,
                FirstName = user.first_name,
                LastName = user.last_name,
                MiddleInitial = user.mi,
                Username = user.login_id,
                PrivacyLevel = user.privacy_level.GetValueOrDefault(),
                AccountLocked = user.deact_invalid_login_user_ind == "Y"
            };

            // The user's stored enterprise and practice are passed along as the fallback when
            // neither the last preferences nor the overrides supply a value.
            return await this.PopulateAuthContext(user, authContext, enterpriseOverride, practiceOverride);
        }


        /// <summary>
        /// Returns auth context based on user id.
        /// </summary>
        /// <param name="userId">UserId.</param>
        /// <param name="enterpriseOverride">Enterprise override.</param>
        /// <param name="practiceOverride">Practice override.</param>
        /// <returns>Returns auth context.</returns>
        public async Task<IAuthContext> GetAuthContext(int userId, string enterpriseOverride, string practiceOverride)
        {
            // Same as the username overload, but matched by id. Deleted users are excluded, so a
            // deleted id also yields null.
            UserDto user = this.m_UserRepository.GetUsers()
                .WithUserId(userId)
                .IsNotDeleted().FirstOrDefault();

            if (user == null)
            {
                return null;
            }

            ApiUser authContext = new ApiUser()
            {
                Id = user.user_id,
                Password = user.password,
                FirstName = user.first_name,
                LastName = user.last_name,
                MiddleInitial = user.mi,
                Username = user.login_id,
                PrivacyLevel = user.privacy_level.GetValueOrDefault(),
                AccountLocked = user.deact_invalid_login_user_ind == "Y"
            };

            return await this.PopulateAuthContext(user, authContext, enterpriseOverride, practiceOverride);
        }


        /// <summary>
        /// Returns login defaults for given user's last selection.
        /// </summary>
        /// <param name="userId">Id of the user for whom login defaults is required.</param>
        /// <param name="loggedInUser">User logging in.</param>
        /// <returns>Login Default</returns>
        public Task<LoginDefaults> GetLoginDefaults(int userId, ApiUser loggedInUser)
        {
            // The work runs on a thread-pool task, so any repository exception is surfaced when
            // the returned task is awaited.
            return Task.Factory.StartNew(() =>
            {
                // Only the first stored "Api Defaults" preference is used.
                var dtoUserPref = GetuserPrefListByUserId(userId).FirstOrDefault();
                // When the user has no stored preference, the values of the user logging in are
                // used instead. The returned Id is still the requested userId.
                if (dtoUserPref != null)
                    return new LoginDefaults
                    {
                        EnterpriseId = dtoUserPref.enterprise_id,
                        PracticeId = dtoUserPref.practice_id,
                        ProviderId = dtoUserPref.provider_id,
                        Id = dtoUserPref.user_id,
                        LocationId = dtoUserPref.location_id,
                        TimeZone = dtoUserPref.timezone
                    };
                else
                {
                    return new LoginDefaults
                    {
                        Id = userId,
                        EnterpriseId = loggedInUser.EnterpriseId,
                        PracticeId = loggedInUser.PracticeId,
                        ProviderId = loggedInUser.ProviderId,
                        LocationId = loggedInUser.LocationId,
                        TimeZone = loggedInUser.TimeZone
                    };
                }
            });
        }

        /// <summary>
        /// This does a task parallel and stores the last login defaults preferences.
        /// </summary>
        /// <param name="userId">Id of the user whose last login prefs need to be udpated.</param>
        /// <param name="enterpriseId">Login Enterprise Id</param>
        /// <param name="practiceId">Login Practice Id</param>
        /// <param name="locationId">Login practice location Id</param>
        /// <param name="providerId">Login Provider Id. This will be populated only if the user is a provider.</param>
        /// <param name="timeZone">Defaulted timezone value.</param>
        /// <param name="checkProviderPracticeAccess">if set to <c>true</c> [check provider practice access].</param>
        /// <returns>
        /// Returns success or error message.
        /// </returns>
        public Task SetLoginDefaults(int userId,
            string enterpriseId,
            string practiceId,
            Guid locationId,
            Guid providerId,
            string timeZone, bool checkProviderPracticeAccess)
        {
            // The argument checks run inside the task. A null or blank enterprise or practice
            // therefore faults the returned task rather than throwing synchronously to the caller.
            return Task.Factory.StartNew(() =>
            {
                Check.Argument.IsNotNullOrWhiteSpace(enterpriseId, "enterpriseId");
                Check.Argument.IsNotNullOrWhiteSpace(practiceId, "practiceId");

                // The trimmed values are both validated and stored, so padded input is saved
                // without its padding.
                enterpriseId = enterpriseId.Trim();
                practiceId = practiceId.Trim();
                practiceId = practiceId.Trim();
                // A blank or whitespace-only time zone is stored as null and skips the time-zone
                // check below.
                timeZone = string.IsNullOrWhiteSpace(timeZone) ? null : timeZone.Trim();

                // Validate if the user has access to the practice.
                // If it is null, then system wide preferences are been set it is fine too but the values for other parameters needs to be null too.
                if (this.m_UserRepository.GetUserGroups()
                .WithUserId(userId)
                .WithEnterpriseId(enterpriseId)
                .WithPracticeId(practiceId)
                .FirstOrDefault() == null)
                {
                    throw new InvalidOperationException("The user provided does not have access to the enterprise/practice provided.");
                }

                // Validate provider's access to practice
                if (providerId != Guid.Empty)
                {
                    // The flag chooses between the practice-scoped and the global provider query.
                    // Either way, the result is narrowed to the same enterprise and practice and
                    // to undeleted rows.
                    var providerDto = (checkProviderPracticeAccess ?
                    this.m_ProviderRepository.GetProviderDetails(providerId) :
                    this.m_ProviderRepository.GetGlobalProviderDetails(providerId))
                    .IsNotDeleted()
                    .WithEnterpriseId(enterpriseId)
                    .WithPracticeId(practiceId)
                    .FirstOrDefault();


                    if (providerDto == null)
                    {
                        throw new InvalidOperationException(
                            string.Format("The  provider ({0}) does not exist or does not have access to the current practice. Check the enterprise preference for providers having practice access and verify that the provider has access to the current practice.", providerId));
                    }

                    // The attending indicator must read as true. An unreadable or missing value
                    // counts as false, so the provider is rejected.
                    if (!providerDto.attending_ind.StringToBoolean(false))
                    {
                        throw new InvalidOperationException(string.Format("This provider ({0}) is not rendering at this practice.", providerId));
                    }
                }

                // Validate location
                if (locationId != Guid.Empty && this.m_LocationRepository.GetPracticeLocations()
                    .IsNotDeleted()
                    .WithLocationId(locationId)
                    .WithPracticeId(practiceId)
                    .FirstOrDefault() == null)
                {
                    throw new InvalidOperationException(
                        string.Format("Invalid Location Id. Location ({0}) not found.", locationId));
                }

                // Validate timezone
                if ((timeZone != null) &&
                    this.m_TimeZoneRepository.GetZones()
                         .IsNotExpired()
                         .WithZoneName(timeZone)
                         .OrderBy(z => z.UntillYear)
                         .FirstOrDefault() == null)
                {
                    throw new InvalidOperationException(
                        "Invalid time zone. Time zone ('" + timeZone + "') not found.");
                }

                // One timestamp is used for both created and modified, so a freshly written
                // preference has both values equal.
                var utcNow = this.m_DateTimeProvider.ServerNow;

                var puserPrefDto = new LoginDefaultsDto
                {
                    enterprise_id = enterpriseId,
                    practice_id = practiceId,
                    location_id = locationId,
                    provider_id = providerId,
                    timezone = timeZone,
                    user_id = userId,
                    created_by = userId,
                    create_timestamp = utcNow,
                    modified_by = userId,
                    modify_timestamp = utcNow
                };

                // The write happens only after every validation above has passed. A failed check
                // throws before anything is stored.
                this.m_UserRepository.SetLoginDefaults(puserPrefDto);
            });
        }

        /// <summary>
        /// Returns detail user based on user id.
        /// </summary>
        /// <param name="userId">userId.</param>        
        /// <returns>Returns User.</returns>
        public async Task<User> GetUser(int userId)
        {
            return await Task.Factory.StartNew(() =>
            {
                var userDto = this.m_UserRepository.GetUsers()
                .WithUserId(userId)
                .IsNotDeleted().FirstOrDefault();

                // Deleted users are filtered out above, so IsDeleted on the returned User is
                // always false here.
                if (userDto == null)
                {
                    return null;
                }

                return new User
                {
                    Id = userDto.user_id,
                    LoginId = userDto.login_id,
                    EnterpriseId = userDto.enterprise_id,
                    PracticeId = userDto.practice_id,
                    FirstName = userDto.first_name,
                    LastName = userDto.last_name,
                    Mi = userDto.mi,
                    EmployeeNum = userDto.employee_num,
                    IsDeleted = userDto.delete_ind == "Y"
                };
            });
        }


        /// <summary>
        /// Fetches the access permissions of a user for a given enterprise and practice.
        /// </summary>
        /// <param name="userId">Login user id.</param>
        /// <param name="practiceId">Practice Id</param>
        /// <param name="enterpriseId">Enterprise Id</param>
        /// <param name="loggedInUser">User logging in</param>
        /// <returns>
        /// Returns the list of permissions of the user.
        /// </returns>
        public Task<List<UserAccessPermission>> GetUserPermissions(int userId, string practiceId, string enterpriseId, ApiUser loggedInUser)
        {
            return Task.Factory.StartNew(() =>
            {
                // The system category's database code, used to pick out one item for the sort
                // below.
                string practiceSystemOperations = PermissionCategory.System.DatabaseValue();

                // The system item at position 802 is placed first. All other items follow in
                // description order. The returned list keeps this order.
                var securityItems = this.m_PermissionRepository.GetSecurityItems()
                    .IsNotDeleted()
                    .OrderBy(p => p.perm_pos == 802
                                   && p.item_type == practiceSystemOperations
                                    ? 0 : 1)
                    .ThenBy(p => p.description).ToList();

                // Each security item maps to the sequence number the translator derives from its
                // type and position. The items themselves are the dictionary keys.
                var systemSecurityItems = securityItems.ToDictionary(
                    k => k, v => this.m_Translator.GetSequenceNumber(v.item_type, v.perm_pos));

                // Only the distinct sequence numbers are sent to the permission query, so several
                // items sharing one number cost a single lookup.
                var seqNumbers = systemSecurityItems.Values.Distinct().ToList();

                // Granted permission rows are grouped by sequence number. Each group's info tokens
                // are later translated together into one access level.
                var grantedRights = this.m_PermissionRepository.GetPermissions()
                    .WithUserId(userId)
                    .WithEnterpriseId(enterpriseId)
                    .WithPracticeId(practiceId)
                    .WithSequenceNumbers(seqNumbers)
                    .AsEnumerable<PermissionDto>().GroupBy(x => x.seqno)
                    .Select(gp => new
                    {
                        seqno = gp.Key,
                        tokens = gp.Select(x => x.info)
                    }).ToDictionary(p => p.seqno, p => p.tokens);

                var sequence = new List<UserAccessPermission>();

                // The item type codes S, D and T map to the system, document and template
                // categories. The lookup is done after upper-casing, and any other or blank type
                // leaves Category null.
                Dictionary<string, string> categories = new Dictionary<string, string>() { { "S", PermissionCategory.System.ToString() }, { "D", PermissionCategory.Document.ToString() }, { "T", PermissionCategory.Template.ToString() } };

                foreach (var entry in securityItems)
                {
                    // The operation flag compares "B" after upper-casing, so "b" also counts. A
                    // blank value is not an operation.
                    var p = new UserAccessPermission()
                    {
                        Name = entry.description,
                        Position = entry.perm_pos,
                        IsOperation = !string.IsNullOrWhiteSpace(entry.operation_item) && entry.operation_item.ToUpper() == "B",
                        Category = !string.IsNullOrWhiteSpace(entry.item_type?.ToUpper()) && categories.ContainsKey(entry.item_type?.ToUpper())
                                     ? categories[entry.item_type?.ToUpper()]
                                     : null
                    };

                    int seqno = systemSecurityItems[entry];

                    // Items with no granted rows keep every right false but are still listed.
                    if (grantedRights.ContainsKey(seqno))
                    {
                        AccessLevel level = this.m_Translator.TranslateTokens(p.Position, grantedRights[seqno]);

                        // Each right is set when all bits of its flag are present in the
                        // translated level.
                        p.View = ((int)level & (int)AccessLevel.Read) == (int)AccessLevel.Read;
                        p.Add = ((int)level & (int)AccessLevel.Add) == (int)AccessLevel.Add;
                        p.Remove = ((int)level & (int)AccessLevel.Delete) == (int)AccessLevel.Delete;
                        p.Update = ((int)level & (int)AccessLevel.Write) == (int)AccessLevel.Write;
                        p.Print = ((int)level & (int)AccessLevel.Print) == (int)AccessLevel.Print;
                        // Execute requires an operation item and all five low bits (31 =
                        // 1+2+4+8+16) set in the level. A level missing any one of them yields
                        // false.
                        p.Execute = p.IsOperation && ((int)level & (int)AccessLevel.All) == (int)AccessLevel.All;
                    }

                    sequence.Add(p);
                }

                return sequence;
            });
        }

        /// <summary>
        /// Releases the repositories.
        /// </summary>
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            // Dispose(true) releases the repositories. Suppressing finalization keeps the runtime
            // from calling a finalizer afterwards.
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// This allows a single call to fetch the last login preference for the user.
        /// Environment wide and group level preferences are ignored.
        /// Reason:
        /// System Manager - We do not support individual users having ability to override the system wide settings so ignored.
        /// Group Level preferences - Temporary changes made by users with special acces will be just that a temp overriden preference.
        /// </summary>
        /// <param name="user_id">Id of the user for whom last login detail are required.</param>
        /// <returns>Returns the lastest login user preferences record for the user (single value).</returns>
        private IQueryable<LoginDefaultsDto> GetuserPrefListByUserId(int user_id)
        {
            // Rows are matched by user and the "Api Defaults" item name, then sorted by ascending
            // row_timestamp. Callers use the first element of the result.
            List<UserPreference> dlstUserPref = (from s in this.m_UserRepository.GetUserPreferences()
                                                 where s.user_id == user_id && s.item_name == "Api Defaults"
                                                 orderby s.row_timestamp
                                                 select s).ToList();

            List<LoginDefaultsDto> dtoUserPrefList = new List<LoginDefaultsDto>();
            LoginDefaultsDto preference = new LoginDefaultsDto();

            foreach (var prefs in dlstUserPref)
            {
                // Each stored item_value is JSON holding the enterprise, practice, location,
                // provider and time zone. The row's own columns supply the user and audit fields.
                preference = prefs.item_value.JsonDeserialize<LoginDefaultsDto>();

                dtoUserPrefList.Add(new LoginDefaultsDto
                {
                    user_id = prefs.user_id,
                    created_by = prefs.created_by,
                    modified_by = prefs.created_by,
                    create_timestamp = prefs.create_timestamp,
                    modify_timestamp = prefs.modify_timestamp,
                    enterprise_id = preference.enterprise_id,
                    practice_id = preference.practice_id,
                    location_id = preference.location_id,
                    provider_id = preference.provider_id,
                    timezone = preference.timezone,
                    item_name = prefs.item_name,
                    item_value = prefs.item_value,
                    row_timestamp = prefs.row_timestamp
                });
            }
            // The list is already fully loaded in memory. Queryable is only the return shape, and
            // further operators run in memory.
            return dtoUserPrefList.AsQueryable();
        }


        /// <summary>
        /// Populated the auth context object.
        /// </summary>
        /// <param name="user">User dto.</param>
        /// <param name="authContext">Auth context object to be populated.</param>
        /// <param name="enterpriseOverride">Enterprise override.</param>
        /// <param name="practiceOverride">Practice override.</param>
        /// <returns>Returns a task of auth context.</returns>
        private Task<ApiUser> PopulateAuthContext(UserDto user, ApiUser authContext, string enterpriseOverride, string practiceOverride)
        {
            return Task.Factory.StartNew(() =>
            {
                // The flag is static, so the repository is asked at most once per process in the
                // normal case. All instances then share the answer, and a later change is not seen
                // until restart.
                if (m_LdapEnabled == null)
                {
                    m_LdapEnabled = this.m_UserRepository.IsLdapEnabled();
                }

                // A password counts as expired only when LDAP is off, the expiry indicator reads
                // true, and an expiry date exists. Today must also be strictly later than that
                // date. For example, a password set to expire on day 10 still works on day 10 and
                // is expired from day 11.
                authContext.PasswordExpired = (!m_LdapEnabled.Value && user.password_expires_ind.StringToBoolean(false) && (user.date_pwd_expires.HasValue && DateTime.Today > user.date_pwd_expires));
                LoginDefaultsDto lastloginDefaults = GetuserPrefListByUserId(user.user_id).FirstOrDefault();

                // With no stored preference, the context keeps whatever enterprise, practice,
                // provider, location and time zone it already held.
                if (lastloginDefaults != null)
                {
                    authContext.EnterpriseId = lastloginDefaults.enterprise_id;
                    authContext.PracticeId = lastloginDefaults.practice_id;
                    authContext.ProviderId = lastloginDefaults.provider_id;
                    authContext.LocationId = lastloginDefaults.location_id;
                    authContext.EnterpriseId = lastloginDefaults.enterprise_id;
                    authContext.TimeZone = lastloginDefaults.timezone;
                }

                // If there are overrides then the effective enterprises and practices will be overridden.
                string enterprise = string.IsNullOrWhiteSpace(enterpriseOverride) ? (lastloginDefaults?.enterprise_id ?? user.enterprise_id) : enterpriseOverride;
                string practice = string.IsNullOrWhiteSpace(practiceOverride) ? (lastloginDefaults?.practice_id ?? user.practice_id) : practiceOverride;

                // The rows are loaded once and ordered by group and sequence number. The
                // translator's callback below then filters this in-memory list for each sequence
                // number it asks about.
                var permissions = (this.m_PermissionRepository.GetPermissions().WithUserId(user.user_id)
                   .WithEnterpriseId(enterprise)
                   .WithPracticeId(practice, false))
                   .OrderBy(x => x.group_id)
                   .ThenBy(x => x.seqno).ToList();

                // The translator pulls the tokens for each sequence number through the first
                // delegate. It gets the positions per category from GetPermissionPositions.
                authContext.AccessRights = this.m_Translator.TranslatePermissions(seqno =>
                     permissions.Where(gp => gp.seqno == seqno)
                     .Select(gp => gp.info),
                     this.GetPermissionPositions);
                return authContext;
            });
        }


        /// <summary>
        /// Handles the calls to fetch the system operation positions, pack Id txn positions and enterprise
        /// and practice permission positions.
        /// </summary>
        /// <param name="filter">If not <c>null</c> only the positions defined inside the array for the specified category will be returned.</param>
        /// <returns>A dictionary containing the position for all operations per permission category.</returns>
        private Dictionary<PermissionCategory, HashSet<int>> GetPermissionPositions(Dictionary<PermissionCategory, List<int>> filter)
        {
            // default implementation that simply groups the results as needed.
            return this.m_PermissionRepository.GetSecurityItems().IsNotDeleted().ToList()
                .GroupBy(si => si.item_type)
                .ToDictionary(g => g.Key.DatabaseValueToEnum<PermissionCategory, string>().Value, g => new HashSet<int>(g.Select(si => si.perm_pos)));
        }


        /// <summary>
        /// Fetches user for given search criteria.
        /// </summary>
        /// <param name="criteria">User lookup criteria</param>
        /// <returns>List of users meeting the lookup criteria</returns>
        public Task<List<UserLookupResult>> GetUserLookup(UserLookupRequest criteria)
        {
            return Task.Factory.StartNew(() =>
            {
                // A null request faults the returned task instead of throwing to the caller.
                Check.Argument.IsNotNull(criteria, "criteria");

                // Each filter narrows by enterprise, practice, group, or first and last name
                // prefix.
                IQueryable<UserLookupDto> queryResult = this.m_UserRepository.GetUserLookup()
                    .WithEnterpriseIds(criteria.EnterpriseIds)
                    .WithPracticeIds(criteria.PracticeIds)
                    .WithGroupIds(criteria.GroupIds)
                    .FirstNameStartsWith(criteria.FirstName)
                    .LastNameStartsWith(criteria.LastName);

                // Deleted users are kept only when the request asks for them.
                if(!criteria.IncludeDeletedUsers)
                {
                    // filter out the deleted users
                    queryResult = queryResult.IsNotDeleted();
                }

                // All security groups are loaded once. Each user's enterprises and practices are
                // then derived in memory from the groups that user belongs to.
                List<SecurityGroup> secGrp = this.m_UserRepository.GetSecurityGroups().ToList();
                List<UserLookupResult> mappedUsers = new List<UserLookupResult>();

                queryResult.ForEach(x =>
                {
                    mappedUsers.Add(new UserLookupResult
                    {
                        FirstName = x.first_name,
                        LastName = x.last_name,
                        UserId = x.user_id,
                        IsDeleted = x.delete_ind.Equals("Y", StringComparison.OrdinalIgnoreCase),
                        GroupIds = x.group_ids,
                        EnterpriseIds = secGrp.Where(y => x.group_ids.Contains(y.group_id)).Select(z => z.enterprise_id).Distinct().ToList(),
                        PracticeIds = secGrp.Where(y => x.group_ids.Contains(y.group_id)).Select(z => z.practice_id).Distinct().ToList(),
                        EmployeeNum = x.employee_num,
                        LoginId = x.login_id,
                        MiddleName = x.mi
                    });
                });

                if (mappedUsers == null)
                {
                    return null;
                }

                // A user can appear once per matching row. Grouping by UserId keeps only the first
                // mapped entry for each user.
                return mappedUsers.GroupBy(p => new { p.UserId })
                    .Select(g => g.First())
                    .ToList();
            });
        }

        /// <summary>
        /// Returns the Audit DB connection string.
        /// </summary>
        /// <returns>Audit DB connection string.</returns>
        public Task<string> GetAuditDBConnectionString()
        {
            // The repository call runs on a thread-pool task. Its result is returned unchanged.
            return Task.Factory.StartNew(() =>
            {
                return this.m_UserRepository.GetAuditDBConnectionString();
            });
        }

        /// <summary>
        /// Releases the repositories.
        /// </summary>
        /// <param name="disposing">Whether this method is called by Dispose.</param>
        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            // Repositories are released only on the explicit Dispose path.
            if (!disposing)
            {
                return;
            }

            if (this.m_UserRepository != null)
            {
                this.m_UserRepository.Dispose();
                // Clearing each field after disposing it makes a repeated Dispose call skip that
                // repository.
                this.m_UserRepository = null;
            }

            if (this.m_PermissionRepository != null)
            {
                this.m_PermissionRepository.Dispose();
                this.m_PermissionRepository = null;
            }

            if (this.m_ProviderRepository != null)
            {
                this.m_ProviderRepository.Dispose();
                this.m_ProviderRepository = null;
            }

            if (this.m_LocationRepository != null)
            {
                this.m_LocationRepository.Dispose();
                this.m_LocationRepository = null;
            }

            if (this.m_PracticeRepository != null)
            {
                this.m_PracticeRepository.Dispose();
                this.m_PracticeRepository = null;
            }

            if (this.m_PersonRepository != null)
            {
                this.m_PersonRepository.Dispose();
                this.m_PersonRepository = null;
            }
        }
    }
}
