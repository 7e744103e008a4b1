/*
 * Backs the login screen: after construction it loads enterprises, practices, release and database
 * names, then reads preferences and the INI file to pick an authentication mode and restore the
 * last user and enterprise. Login checks the entered credentials according to the current
 * AuthenticationMode, through LDAP, through a direct login-id lookup when enterprise and practice
 * selection is bypassed, or through IUserAccessToken, and it counts failures across calls in
 * _loginAttempts. On success it writes the user name and mode back to the INI file and publishes
 * LoginSuccessFulEvent, while exceeding an attempt limit publishes ExitEvent. Errors are reported
 * by adding ErrorPanelItem entries to Exceptions rather than by propagating.
 */
using GalraNo.Enterprise.UserLogin.Events;
using GalraNo.Enterprise.UserLogin.Interfaces;
using GalraNo.Enterprise.UserLoginDataAccess;
using Prism.Commands;
using Prism.Events;
using Prism.Mvvm;
using Prism.Regions;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Threading;
using GalraNo.Enterprise.UserLoginDataAccess.Models;
using GalraNo.Solaire.Components.Controls;

namespace GalraNo.Enterprise.UserLogin
{
    public class UserLoginViewModel : BindableBase
    {
        #region Constants

        /// <summary>
        /// Preference key passed to GetPreferenceValue; a value of "1" offers Active Directory and
        /// enables the rest of SetUp.
        /// </summary>
        private const int AllowLdap = 1719;
        private const int AllowWia = 1721;
        private const int WiaComputerGroup = 1722;

        #endregion

        #region Private Fields

        /// <summary>
        /// Set true by SetUp when the AllowLdap preference is "1"; nothing resets it.
        /// </summary>
        private bool _allowAdAuth;
        /// <summary>
        /// Failed-attempt counter kept across Login calls; it returns to 0 only when
        /// IUserAccessToken.VerifyUser succeeds.
        /// </summary>
        private int _loginAttempts;

        /// <summary>
        /// Holds the invalid-login limit and deactivation flag used on the bypass path of Login; it
        /// is assigned only in SetUp, inside the AllowLdap branch.
        /// </summary>
        InvalidLoginRequestModel _invalidLoginRequestModel;
        private readonly IUserLoginDataAccess _userLoginDataAccess;
        private readonly IUserAccessToken _userAccessToken;
        private readonly ILdap _ldap;
        private readonly IEventAggregator _eventAggregator;

        #endregion

        #region Public Fields

        /// <summary>
        /// Plain property without change notification. It is true while the constructor's queued
        /// LoadData runs, and AuthenticationChange returns at once while it is true.
        /// </summary>
        public bool IsLoading { get; set; }
        private List<EnterpriseModel> _enterprises;
        /// <summary>
        /// Starts empty; LoadDomains appends to whatever it already holds.
        /// </summary>
        private List<string> _domains = new();

        public List<EnterpriseModel> Enterprises
        {
            get => _enterprises;
            set => SetProperty(ref _enterprises, value);
        }

        private List<PracticeModel> _practices;

        public List<PracticeModel> Practices
        {
            get => _practices;
            set => SetProperty(ref _practices, value);
        }

        public List<string> Domains
        {
            get => _domains;
            set => SetProperty(ref _domains, value);
        }

        private ObservableCollection<string> _authenticationModes = new();

        /// <summary>
        /// Display strings; AuthenticationChange switches on these exact texts, so entries added in
        /// SetUp must match its case labels.
        /// </summary>
        public ObservableCollection<string> AuthenticationModes
        {
            get => _authenticationModes;
            set => SetProperty(ref _authenticationModes, value);
        }

        private string _userName;

        public string UserName
        {
            get => _userName;
            set => SetProperty(ref _userName, value);
        }

        private string _password;

        public string Password
        {
            get => _password;
            set => SetProperty(ref _password, value);
        }

        private string _release;

        public string Release
        {
            get => _release;
            set => SetProperty(ref _release, value);
        }

        private string _database;

        public string Database
        {
            get => _database;
            set => SetProperty(ref _database, value);
        }

        private EnterpriseModel? _enterpriseSelectedItem;

        public EnterpriseModel? EnterpriseSelectedItem
        {
            get => _enterpriseSelectedItem;
            set => SetProperty(ref _enterpriseSelectedItem, value);
        }

        private PracticeModel? _practiceSelectedItem;

        public PracticeModel? PracticeSelectedItem
        {
            get => _practiceSelectedItem;
            set => SetProperty(ref _practiceSelectedItem, value);
        }

        private string _domainSelectedItem;

        /// <summary>
        /// Required for Active Directory login; Login returns without a message when it is blank.
        /// </summary>
        public string DomainSelectedItem
        {
            get => _domainSelectedItem;
            set => SetProperty(ref _domainSelectedItem, value);
        }

        private string _systemMessage;

        public string SystemMessage
        {
            get => _systemMessage;
            set => SetProperty(ref _systemMessage, value);
        }

        private string _domain;

        public string Domain
        {
            get => _domain;
            set => SetProperty(ref _domain, value);
        }

        #endregion

        #region Private Properties

        /// <summary>
        /// INI path, resolved lazily through IniHelper.GetNgConfigIniFileName by whichever method
        /// needs it first.
        /// </summary>
        private string IniFile { get; set; }
        /// <summary>
        /// Defaults to GalraNoClientDb, the enum's zero value, until SetUp or AuthenticationChange
        /// assigns it.
        /// </summary>
        private AuthenticationMode AuthenticationMode { get; set; }
        /// <summary>
        /// True when preference 189 is "1"; Login then looks the user up by login id instead of
        /// requiring an enterprise and a practice.
        /// </summary>
        private bool BypassEnterprisePractice { get; set; }
        private bool CchitEnabled { get; set; }

        #endregion

        #region Commands

        private DelegateCommand _exitCommand;

        public DelegateCommand ExitCommand
        {
            get => _exitCommand;
            set => SetProperty(ref _exitCommand, value);
        }

        private DelegateCommand _loginCommand;

        public DelegateCommand LoginCommand
        {
            get => _loginCommand;
            set => SetProperty(ref _loginCommand, value);
        }

        private DelegateCommand _authenticationChangeCommand;

        public DelegateCommand AuthenticationChangeCommand
        {
            get => _authenticationChangeCommand;
            set => SetProperty(ref _authenticationChangeCommand, value);
        }

        #endregion

        #region Properties

        private string _authenticationSelectedItem;

        public string AuthenticationSelectedItem
        {
            get => _authenticationSelectedItem;
            set => SetProperty(ref _authenticationSelectedItem, value);
        }

        private bool _isDomainVisible;

        public bool IsDomainVisible
        {
            get => _isDomainVisible;
            set => SetProperty(ref _isDomainVisible, value);
        }

        private ObservableCollection<ErrorPanelItem> _exceptions = new();

        /// <summary>
        /// Login and loading report their errors here as ErrorPanelItem entries tagged "Login"
        /// instead of throwing.
        /// </summary>
        public ObservableCollection<ErrorPanelItem> Exceptions
        {
            get => _exceptions;
            set => SetProperty(ref _exceptions, value);
        }

        #endregion

        #region Constructor
        public UserLoginViewModel(IEventAggregator eventAggregator, IUserLoginDataAccess userLoginDataAccess, IUserAccessToken userAccessToken, ILdap ldap)
        {
            _eventAggregator = eventAggregator;
            _userLoginDataAccess = userLoginDataAccess;
            _userAccessToken = userAccessToken;
            _ldap = ldap;

            ExitCommand = new DelegateCommand(Exit);
            // DelegateCommand does not await these async handlers; the command returns once the
            // handler reaches its first incomplete await.
            LoginCommand = new DelegateCommand(async () => await Login());
            AuthenticationChangeCommand = new DelegateCommand(async () => await AuthenticationChange());
            // Dispatcher of the constructing thread; BeginInvoke queues the load so it runs after
            // construction returns, at DataBind priority.
            var dispatcher = Dispatcher.CurrentDispatcher;
            // The dispatcher does not wait for the task this async lambda returns, so LoadData's
            // failures have to be caught inside it.
            dispatcher.BeginInvoke(DispatcherPriority.DataBind, new Func<Task>(async () =>
            {
                IsLoading = true;
                try
                {
                    await LoadData();
                }
                catch (Exception ex)
                {
                    Exceptions.Add(new ErrorPanelItem(ex, "Login"));
                }
                finally
                {
                    IsLoading = false;
                }
            }));

        }

        #endregion

        #region Public Methods

        /// <summary>
        /// Checks the fields, resolves a user id as the mode and bypass setting require, verifies
        /// the user, then either records the login in the INI file and publishes
        /// LoginSuccessFulEvent or adds an error. It returns without a message when a domain, LDAP
        /// user id, enterprise or practice is missing.
        /// </summary>
        private async Task Login()
        {
            var userId = "";
            var validationCode = Enums.UserValidationErrorCodes.ValidationFailed;

            try
            {
                // Throwing into the local catch turns this check into an Exceptions entry, and the
                // method then stops.
                if (string.IsNullOrWhiteSpace(UserName) || string.IsNullOrWhiteSpace(Password))
                    throw new Exception("User and Password fields cannot be blank!");
            }
            catch (Exception ex)
            {
                Exceptions.Add(new ErrorPanelItem(ex, "Login"));
                return;
            }

            if (AuthenticationMode == AuthenticationMode.ActiveDirectory)
            {
                if (string.IsNullOrWhiteSpace(DomainSelectedItem))
                    return;

                // An empty id from LDAP ends the attempt here without counting it or adding a
                // message.
                userId = await _ldap.GetLdapUser(DomainSelectedItem, UserName, Password,
                    AuthenticationMode.ActiveDirectory);

                if (string.IsNullOrWhiteSpace(userId))
                    return;
            }

            // With bypass on, the user id comes from a login-id lookup, replacing any id obtained
            // from LDAP above, and no enterprise or practice is required.
            if (BypassEnterprisePractice)
            {
                if (AuthenticationMode == AuthenticationMode.GalraNoClientDb && (string.IsNullOrWhiteSpace(UserName) || string.IsNullOrWhiteSpace(Password)))
                    return;

                userId = await _userLoginDataAccess.GetUserFromLoginId(UserName, Password);

                if (string.IsNullOrWhiteSpace(userId))
                {
                    // This path uses the configured limit from _invalidLoginRequestModel and
                    // deactivates the user when InvalidLoginDeactivate is "Y"; it returns whether
                    // or not the user stays active.
                    _loginAttempts++;
                    var userIsActive = await ValidateLoginAttempts(_loginAttempts, _invalidLoginRequestModel.InvalidLoginAttempts, UserName, _invalidLoginRequestModel.InvalidLoginDeactivate =="Y");
                    if (!userIsActive)
                        Exit();
                    return;
                }
            }
            else
            {
                // Without bypass, both an enterprise and a practice must be selected.
                if (string.IsNullOrWhiteSpace(EnterpriseSelectedItem?.EnterpriseName) ||
                    string.IsNullOrWhiteSpace(PracticeSelectedItem?.PracticeName))
                    return;
            }

            // LDAP-based modes verify the resolved userId with the service's default practice id,
            // and every call here adds to the attempt count whatever the result.
            if (AuthenticationMode is AuthenticationMode.WindowsIntegrated or AuthenticationMode.ActiveDirectory)
            {
                _loginAttempts++;
                validationCode = await _ldap.VerifyLdapUser(userId);
            }
            else if (!string.IsNullOrWhiteSpace(UserName) && !string.IsNullOrWhiteSpace(Password))
            {
                // In bypass mode PracticeSelectedItem may be null, in which case a null practice
                // id is passed.
                validationCode =
                    await _userAccessToken.VerifyUser(UserName, Password, PracticeSelectedItem?.PracticeId);
                if (validationCode != Enums.UserValidationErrorCodes.ValidationSuccessful)
                {
                    _loginAttempts++;
                    // Fixed limit of 3 with no deactivation: the fourth failure since the last
                    // success publishes ExitEvent and stops before any error message is added.
                    var userIsActive = await ValidateLoginAttempts(_loginAttempts, 3, UserName, false);
                    if (!userIsActive)
                    {
                        _eventAggregator.GetEvent<ExitEvent>().Publish();
                        return;
                    }
                }
                else
                {
                    _loginAttempts = 0;
                }
            }
            else
            {
                _loginAttempts++;
                var userIsActive = await ValidateLoginAttempts(_loginAttempts, 3, UserName, false);
                if (!userIsActive)
                {
                    _eventAggregator.GetEvent<ExitEvent>().Publish();
                    return;
                }
            }

            // Resolved here as well, because SetUp only sets IniFile when Active Directory is
            // allowed.
            if (string.IsNullOrWhiteSpace(IniFile))
                IniFile = IniHelper.GetNgConfigIniFileName();

            if (validationCode == Enums.UserValidationErrorCodes.ValidationSuccessful)
            {
                // Last_Auth_Mode is stored as the enum's integer, which SetUp parses back to
                // restore the mode; SetUpEnterprise restores Last_UserName.
                IniHelper.WriteString("LOGON", "Pin_Usage", "N", IniFile);
                IniHelper.WriteString("LOGON", "Last_UserName", UserName?.ToUpper(), IniFile);
                IniHelper.WriteString("LOGON", "Last_Auth_Mode", ((int)AuthenticationMode).ToString(), IniFile);
                _eventAggregator.GetEvent<LoginSuccessFulEvent>().Publish();
            }
            else
            {
                 // Any code other than ValidationSuccessful, including LicenseError, gets the same
                 // generic message.
                 try
                            {
                                throw new Exception("Invalid login attempt. Please try again.");
                            }
                            catch (Exception ex)
                            {
                                Exceptions.Add(new ErrorPanelItem(ex, "Login"));
                            }
            }
        }

        /// <summary>
        /// Returns false once the limit is exceeded; when deactivation is requested and the user
        /// name resolves to a user code, that user is marked inactive first. A maxLoginAttempts of
        /// 0 or less disables the limit. With a max of 3, attempts 1 to 3 return true and the 4th
        /// returns false.
        /// </summary>
        private async Task<bool> ValidateLoginAttempts(int loginAttempts, int maxLoginAttempts, string userName, bool deactivateAfterInvalidAttempts)
        {
            if (maxLoginAttempts <= 0 || loginAttempts <= maxLoginAttempts)
                return true;

            if (deactivateAfterInvalidAttempts && !string.IsNullOrWhiteSpace(userName))
            {
                // GetUser maps the name to a user code; a blank code skips deactivation, but the
                // result is still false.
                var userCode = await _userLoginDataAccess.GetUser(userName);

                if (!string.IsNullOrWhiteSpace(userCode))
                {
                    // asynchronous set inactive
                    await _userLoginDataAccess.UpdateInactiveInvalidUser(userCode);
                    return false;
                }
            }
            return false;
        }

        /// <summary>
        /// Only publishes the event, from ExitCommand and from the bypass lockout in Login; any
        /// handling is left to its subscribers.
        /// </summary>
        private void Exit()
        {
            _eventAggregator.GetEvent<ExitEvent>().Publish();
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Selects the first enterprise and loads its practices before SetUp, so a selection exists
        /// even when Active Directory is not allowed and SetUpEnterprise never runs. When
        /// SetUpEnterprise does run, it fetches the enterprise list again.
        /// </summary>
        public async Task LoadData()
        {
            var enters = await _userLoginDataAccess.Enterprises();
            Enterprises = new List<EnterpriseModel>(enters);
            EnterpriseSelectedItem = Enterprises.FirstOrDefault();

            await LoadPracticesOfSelectedEnterprise();

            Release = await _userLoginDataAccess.Release();
            Database = await _userLoginDataAccess.Database();
            await SetUp();
        }

        /// <summary>
        /// "GalraNo Database" is always offered. Everything after the AllowLdap check runs only
        /// when that preference is "1": restoring the saved mode, bypass, system message,
        /// enterprise and invalid-login settings.
        /// </summary>
        private async Task SetUp()
        {
            AuthenticationModes.Add("GalraNo Database");

            var allowLdapVal = await _userLoginDataAccess.GetPreferenceValue(AllowLdap, "");
            if (allowLdapVal == "1")
            {
                _allowAdAuth = true;
                // Must equal the "Active Directory" case label in AuthenticationChange.
                AuthenticationModes.Add("Active Directory");
            }

            if (_allowAdAuth)
            {
                if (string.IsNullOrWhiteSpace(IniFile))
                    IniFile = IniHelper.GetNgConfigIniFileName();

                var setAuthenticationValue = IniHelper.ReadString("LOGON", "Last_Auth_Mode", "", IniFile);

                // An empty value becomes -1, which matches no mode, so the final else selects
                // Active Directory. A non-numeric value fails TryParse and leaves 0, which
                // restores GalraNoClientDb.
                if (string.IsNullOrWhiteSpace(setAuthenticationValue))
                    setAuthenticationValue = "-1";

                int.TryParse(setAuthenticationValue, out var savedModeNumber);

                // Windows Integrated sets only the mode and domain visibility; no selected item is
                // set and no domains are loaded here.
                if (savedModeNumber == (int)AuthenticationMode.WindowsIntegrated)
                {
                    AuthenticationMode = AuthenticationMode.WindowsIntegrated;
                    IsDomainVisible = true;
                }
                else
                if (savedModeNumber is (int)AuthenticationMode.ActiveDirectory && _allowAdAuth)
                {
                    AuthenticationMode = AuthenticationMode.ActiveDirectory;
                    IsDomainVisible = true;
                    AuthenticationSelectedItem = "Active Directory";
                    // Domains are loaded directly, because when SetUp runs from the constructor's
                    // load IsLoading is true and AuthenticationChange would return early.
                    await LoadDomains();
                }
                else
                if (savedModeNumber is (int)AuthenticationMode.GalraNoClientDb)
                {
                    AuthenticationMode = AuthenticationMode.GalraNoClientDb;
                    AuthenticationSelectedItem = "GalraNo Database";
                }
                else
                {
                    AuthenticationMode = AuthenticationMode.ActiveDirectory;
                    AuthenticationSelectedItem = "Active Directory";
                }

                // SetUpEnterprise reads AuthenticationMode to decide whether to restore
                // Last_UserName, so it has to run after the mode is chosen.
                await SetBypassEnterprisePractice();
                await SetSystemMessage();
                await SetUpEnterprise();
                _invalidLoginRequestModel = await _userLoginDataAccess.GetInvalidLoginRequests();
            }
        }

        /// <summary>
        /// Shows only the practices of the selected enterprise and selects the first of them.
        /// </summary>
        private async Task LoadPracticesOfSelectedEnterprise()
        {
            var practs = await _userLoginDataAccess.Practices();
            Practices = practs.Where(x => x.EnterpriseId == EnterpriseSelectedItem?.EnterpriseId).ToList();
            PracticeSelectedItem = Practices.FirstOrDefault();
        }

        /// <summary>
        /// Appends non-blank domains to the current list and selects the first entry. Calling it
        /// twice duplicates entries, so AuthenticationChange calls it only while the list is empty.
        /// Example: an empty list and results A, blank, B give Domains A, B with A selected.
        /// </summary>
        private async Task LoadDomains()
        {
            var doms = await _ldap.GetDomains();
            Domains = Domains.Concat(doms.Where(d => !string.IsNullOrWhiteSpace(d))).ToList();
            DomainSelectedItem = Domains.FirstOrDefault();
        }

        /// <summary>
        /// Restores the last user name, except for Windows Integrated, and picks the enterprise:
        /// the only one if there is just one, otherwise the /ent: command-line id, otherwise the
        /// Last_Enterprise name from the INI file. A value that matches nothing leaves
        /// EnterpriseSelectedItem null. Practices are then reloaded for that selection, and any
        /// exception is swallowed, keeping whatever was set so far.
        /// </summary>
        private async Task SetUpEnterprise()
        {
            try
            {
                if (string.IsNullOrWhiteSpace(IniFile))
                    IniFile = IniHelper.GetNgConfigIniFileName();

                var lastEnterprise = IniHelper.ReadString("LOGON", "Last_Enterprise", "", IniFile);

                if (AuthenticationMode != AuthenticationMode.WindowsIntegrated)
                    UserName = IniHelper.ReadString("LOGON", "Last_UserName", "", IniFile);

                var ents = await _userLoginDataAccess.Enterprises();
                Enterprises = new List<EnterpriseModel>(ents);

                if (Enterprises.Count == 1)
                {
                    EnterpriseSelectedItem = Enterprises.FirstOrDefault();
                }
                else
                {
                    var commandLineValue = Environment.CommandLine;
                    var ent = GetCommandLineValue(commandLineValue, "/ent:", "/");
                    var enterprise = ent.Trim();
                    if (!string.IsNullOrWhiteSpace(enterprise))
                    {
                        // Matched by id with plain Equals, unlike the case-insensitive name match
                        // below.
                        EnterpriseSelectedItem = Enterprises.FirstOrDefault(x => x.EnterpriseId.Equals(enterprise));

                    }
                    else
                    {
                        EnterpriseSelectedItem = Enterprises.FirstOrDefault(x => x.EnterpriseName.Equals(lastEnterprise, StringComparison.InvariantCultureIgnoreCase));
                    }
                }

                await LoadPracticesOfSelectedEnterprise();
            }
            catch (Exception)
            {
                // no need to handle issue
            }
        }

        /// <summary>
        /// Maps the selected display string to AuthenticationMode and domain visibility. An unknown
        /// string hides the domain but keeps the current mode; Active Directory fetches domains
        /// only when none are loaded yet.
        /// </summary>
        public async Task AuthenticationChange()
        {
            if (IsLoading)
                return;

            switch (AuthenticationSelectedItem)
            {
                default:
                    IsDomainVisible = false;
                    break;
                case "GalraNo Database":
                    IsDomainVisible = false;
                    AuthenticationMode = AuthenticationMode.GalraNoClientDb;
                    break;
                case "Active Directory":
                    AuthenticationMode = AuthenticationMode.ActiveDirectory;
                    IsDomainVisible = true;

                    if (!Domains.Any())
                        await LoadDomains();

                    break;
            }
        }

        /// <summary>
        /// Picks a practice from all practices, not only those of the selected enterprise. Each
        /// later rule overrides the earlier one: a single practice, then the /prac: id, then the
        /// Last_Provider name, so a non-blank Last_Provider that matches nothing leaves the
        /// selection null. Exceptions are swallowed.
        /// </summary>
        private async Task SetUpPractice()
        {
            try
            {
                if (EnterpriseSelectedItem is null)
                {
                    return;
                }

                var lastPractice = IniHelper.ReadString("LOGON", "Last_Provider", "", IniFile);
                var commandLineValue = Environment.CommandLine;
                var icsPractice = GetCommandLineValue(commandLineValue, "/prac:", "/").Trim();
                var pracs = await _userLoginDataAccess.Practices();
                Practices = pracs.ToList();
                if (Practices.Count == 1)
                {
                    PracticeSelectedItem = Practices.FirstOrDefault();
                }
                if (!string.IsNullOrWhiteSpace(icsPractice))
                {
                    PracticeSelectedItem = Practices.FirstOrDefault(x =>
                        x.PracticeId.Equals(icsPractice, StringComparison.InvariantCultureIgnoreCase));
                }

                if (!string.IsNullOrWhiteSpace(lastPractice))
                {
                    PracticeSelectedItem = Practices.FirstOrDefault(x =>
                        x.PracticeName.Equals(lastPractice, StringComparison.InvariantCultureIgnoreCase));
                }
            }
            catch (Exception)
            {
                // no need to handle issue
            }
        }

        /// <summary>
        /// Returns the text between the first case-insensitive occurrence of begin and the next
        /// occurrence of end. Example: "app.exe /ent:ABC /x" with "/ent:" and "/" finds begin at 8,
        /// keeps "ABC /x", cuts at index 4 and returns "ABC ", which callers trim. A begin found at
        /// index 0, or a value with no end after it, yields an empty string.
        /// </summary>
        private string GetCommandLineValue(string commandLine, string begin, string end)
        {
            var retVal = "";

            if (string.IsNullOrWhiteSpace(commandLine))
                return retVal;

            try
            {
                var beginPos = commandLine.IndexOf(begin, StringComparison.InvariantCultureIgnoreCase);
                if (beginPos > 0)
                {
                    retVal = commandLine.Substring(beginPos + begin.Length,
                        commandLine.Length - beginPos - begin.Length);
                    var endPos = retVal.IndexOf(end, StringComparison.InvariantCultureIgnoreCase);
                    if (endPos > 0)
                    {
                        retVal = retVal.Substring(0, endPos);
                    }
                    else
                    {
                        retVal = "";
                    }
                }
            }
            catch (Exception)
            {
                // no need to handle issue
                return "";
            }

            return retVal;
        }

        private async Task SetBypassEnterprisePractice()
        {
            // Resets the flag first, so that only a current preference value of "1" turns bypass
            // on.
            BypassEnterprisePractice = false;
            var bypass = await _userLoginDataAccess.GetPreferenceValue(189, "");

            if (bypass == "1")
                BypassEnterprisePractice = true;
        }

        /// <summary>
        /// Uses preference 1505 as the login banner; only when it is blank is the Cchit indicator
        /// checked for the default notice.
        /// </summary>
        private async Task SetSystemMessage()
        {
            SystemMessage = await _userLoginDataAccess.GetPreferenceValue(1505, "");

            if (string.IsNullOrWhiteSpace(SystemMessage))
            {
                CchitEnabled = await _userLoginDataAccess.GetCchitIndicator();

                if (CchitEnabled)
                {
                    SystemMessage = "This system should only be accessed by authorized users";
                }
            }
        }

        #endregion
    }
}
