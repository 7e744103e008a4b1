using System;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.Linq;
using System.Threading.Tasks;
using GalraNo.Core.Cryptography;
using GalraNo.Enterprise.UserLogin.Interfaces;
using GalraNo.Enterprise.UserLoginDataAccess;

namespace GalraNo.Enterprise.UserLogin
{
    public class Ldap : ILdap
    {
        private readonly ILdapDataAccess _ldapDataAccess;

        public Ldap(ILdapDataAccess ldapDataAccess)
        {
            _ldapDataAccess = ldapDataAccess;
        }

        public async Task<Enums.UserValidationErrorCodes> VerifyLdapUser(string userId, string practiceId = "0001")
        {
            if (string.IsNullOrEmpty(userId))
            {
                throw new ArgumentException("The userId cannot be empty.");
            }

            int tmpUserId = -1;
            if (!string.IsNullOrWhiteSpace(userId) && !int.TryParse(userId, out tmpUserId))
            {
                throw new ArgumentException("The userId must be valid.");
            }

            var ldapResults = await _ldapDataAccess.VerifyLdapUser(userId, practiceId);

            if (!string.IsNullOrWhiteSpace(ldapResults?.EnterpriseId))
            {
                if (!ValidateLicense(ldapResults.EnterpriseId, practiceId, tmpUserId))
                {
                    return Enums.UserValidationErrorCodes.LicenseError;
                }
            }
            else
            {
                return Enums.UserValidationErrorCodes.ValidationFailed;
            }

            if (string.IsNullOrWhiteSpace(ldapResults.LastLogonDate))
            {
                ldapResults.LastLogonDate = DateTime.Now.ToString("yyyyMMdd");
            }

            LoadSecurityAndPermissions();

            return Enums.UserValidationErrorCodes.ValidationSuccessful;
        }

        public async Task<IList<string>> GetDomains()
        {
             return await _ldapDataAccess.GetDomains();
        }

        private bool ValidateLicense(string enterpriseId, string practiceId, int userId)
        {
            return true;
           
        }

        private void LoadSecurityAndPermissions()
        {
           
        }

        public async Task<string> GetLdapUser(string domain, string username, string password, AuthenticationMode authenticationMode, bool silentMode = false)
        {

            var authSuccess = true;
            var results = "";
            var returnValue = "";
            PrincipalContext principalContext = null;
            UserPrincipal userPrincipal = null;
            PrincipalSearcher principalSearcher = null;
            UserLoginDataAccess.Models.ProxyAccountModel proxyAccountModel = null;

          

            if (authenticationMode != AuthenticationMode.WindowsIntegrated)
            {
                try
                {
                    proxyAccountModel = await _ldapDataAccess.GetProxyAccount(domain);

                    if (!string.IsNullOrWhiteSpace(proxyAccountModel.LdapUsername) && !string.IsNullOrWhiteSpace(proxyAccountModel.LdapDistinguishedName))
                    {
                        string proxyAccountPassword;
                        try
                        {
                            proxyAccountPassword = NGEncrypt.DecryptAES(proxyAccountModel.LdapDistinguishedName, NGEncrypt.sNG_USER_KEY);

                            if (proxyAccountPassword.Contains(string.Format("-{0}-{1}-", @"AES128-", proxyAccountModel.LdapUsername)))
                            {
                                var proxyTag = string.Format("XX-{0}-{1}-", @"AES128-", proxyAccountModel.LdapUsername);
                                proxyAccountPassword = proxyAccountPassword.Substring(proxyTag.Length);

                            }
                            principalContext = new PrincipalContext(
                               ContextType.Domain,
                               domain,
                               null,
                               ContextOptions.Negotiate,
                               proxyAccountModel.LdapUsername,
                               proxyAccountPassword);
                            userPrincipal = new UserPrincipal(principalContext) { SamAccountName = username };

                        }
                        catch (Exception ex)
                        {
                            authSuccess = false;
                            results += "Error authenticating LDAP proxy user account. " + ex.Message;
                        }

                    }
                    else
                    {

                        var domainParts = domain.Split('.');
                        var dcString = "";

                        foreach (var domainPart in domainParts)
                        {
                            dcString += "dc=" + domainPart + ",";
                        }

                        //Remove the last comma
                        dcString = dcString.Substring(0, dcString.Length - 1);

                        principalContext = new PrincipalContext(ContextType.Domain, domain, dcString);
                        userPrincipal = new UserPrincipal(principalContext) { SamAccountName = username };

                    }

                    principalSearcher = new PrincipalSearcher { QueryFilter = userPrincipal };

                    var searchResultCollection = principalSearcher.FindAll();

                    if (searchResultCollection.Any() == false)
                    {
                        results += "Username not found.";
                        authSuccess = false;
                    }
                    else if (searchResultCollection.Count() > 1)
                    {
                        results += "Username not unique.";
                        authSuccess = false;
                    }
                    else
                    {
                        if (!(searchResultCollection.First() is UserPrincipal user))
                        {
                            throw new Exception("User not found.");
                        }

                        //Account Disabled?
                        if (user.Enabled == false)
                        {
                            results += "The account is disabled.";
                            authSuccess = false;
                        }

                        //Account locked out?
                        else if (user.IsAccountLockedOut() == true)
                        {
                            results += "The account is locked.";
                            authSuccess = false;
                        }

                        else if (!user.PasswordNeverExpires)
                        {
                            //Password Expired?
                            if (user.AccountExpirationDate != null && user.AccountExpirationDate < DateTime.Now)
                            {
                                results += "The account password has expired.";
                                authSuccess = false;
                            }
                            else if (user.AccountExpirationDate != null)
                            {
                                var timeSpan = user.AccountExpirationDate - DateTime.Now;
                                TimeSpan.TryParse(timeSpan.ToString(), out var expirationDate);
                                if (expirationDate.Days <= 10)
                                {
                                    results += "The account password will expire in ";
                                }
                            }

                            if (user.LastPasswordSet != null)
                            {
                                var maxPwdAge = GetMaxPwdAgeDays(domain, username, password);

                                if (maxPwdAge != 0)
                                {
                                    var timeSpan = DateTime.Now - user.LastPasswordSet;
                                    TimeSpan.TryParse(timeSpan.ToString(), out var expirationDate);
                                    var remainingDays = maxPwdAge - expirationDate.Days;

                                    if (remainingDays < 0)
                                    {
                                        results = results ?? $"The account password has expired.\n\nExpired {(remainingDays * -1)} day(s) ago.";
                                        authSuccess = false;
                                    }
                                    else if (remainingDays < 10)
                                    {
                                        results = results ?? "The account password will expire in " + remainingDays +
                                                  (remainingDays == 1 ? " day. Please reset your password as soon as possible." : " days. Please reset your password soon.");
                                    }
                                }
                            }
                        }
                    }
                }
                catch (Exception ex)
                {

                    authSuccess = false;
                    results += "Error authenticating user. " + ex.Message;
                }
                finally
                {
                    userPrincipal?.Dispose();
                    principalSearcher?.Dispose();
                    principalContext?.Dispose();
                }
            }

            if (authSuccess)
            {
                try
                {
                    //Validate credentials
                    if (authenticationMode != AuthenticationMode.WindowsIntegrated)
                    {
                        var entry = new DirectoryEntry("LDAP://" + domain, domain + "\\" + username, password, AuthenticationTypes.Secure);
                        _ = entry.NativeObject;
                    }
                }
                catch (Exception ex)
                {
                    authSuccess = false;
                    results += "Error authenticating user. " + ex.Message;
                }

                if (authSuccess)
                {
                    try
                    {
                        var ldapUsername = await _ldapDataAccess.GetLdapUser(domain, proxyAccountModel.LdapUsername);

                        switch (ldapUsername.Count)
                        {
                            case 0:
                                results += "No GalraNo user account found mapped to this directory account.";
                                break;
                            case 1:
                                returnValue = ldapUsername.First();
                                break;
                            default:
                                returnValue = "";
                                results += "Multiple GalraNo user accounts found mapped to this directory account.";
                                break;
                        }
                    }
                    catch (Exception)
                    {
                        results += "Error retrieving a GalraNo user account for this directory account.";
                    }
                }
            }

            return returnValue;
        }

        private int GetMaxPwdAgeDays(string domain, string username, string password)
        {
            DirectoryEntry directoryEntry = null;
            try
            {
                directoryEntry = string.IsNullOrWhiteSpace(password)
                    ? new DirectoryEntry($"WinNT://{domain}")
                    : new DirectoryEntry($"WinNT://{domain}", username, password);

                //Get the MaxPasswordAge value and convert it from seconds to days
                return (int)directoryEntry.InvokeGet("MaxPasswordAge") / 86400;
            }
            finally
            {
                directoryEntry?.Dispose();
            }
        }
    }
}
