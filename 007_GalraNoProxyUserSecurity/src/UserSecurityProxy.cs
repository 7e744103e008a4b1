/*
 * Forwards user-security calls to a remote IUserSecurityManager service through the
 * IntranetProxyBase channel. The constructors open the channel, and every method afterwards relies
 * on it. Each method passes an operation name string and its arguments to Invoke and returns the
 * typed result. The only local work is wrapping raw permission strings in a PermissionSet.
 */
using System.Collections.Generic;
using GalraNo.Contract.UserSecurity;
using GalraNo.iFX.Proxy;
using GalraNo.iFX.PermissionSets;

namespace GalraNo.Proxy.UserSecurity
{
	public class UserSecurityProxy : IntranetProxyBase<IUserSecurityManager>
	{
		/// <summary>
		/// Passes null credentials, so the channel is opened with a base address only.
		/// </summary>
		public UserSecurityProxy (string baseAddress) : this (baseAddress, null) {
		}

		public UserSecurityProxy (string baseAddress, ServerCredentials credentials)
		{
			OpenChannel (baseAddress, credentials);
		}

		/// <summary>
		/// All four Login overloads send the same operation name, "Login", so the calls differ only
		/// in the number and order of their arguments.
		/// </summary>
		public bool Login(string loginId, string encryptedPassword, string enterpriseId, string practiceId)
		{
			return Invoke<bool>("Login", loginId, encryptedPassword, enterpriseId, practiceId);
		}

        public bool Login(string encryptedPinId, string enterpriseId, string practiceId)
		{
            return Invoke<bool>("Login", encryptedPinId, enterpriseId, practiceId);
		}
        public bool Login(string loginId, string encryptedPassword)
		{
            return Invoke<bool>("Login", loginId, encryptedPassword);
		}

        public bool Login(string encryptedPinId)
		{
            return Invoke<bool>("Login", encryptedPinId);
		}

		public IEnumerable<EnterpriseOption> GetEnterpriseOptions()
		{
			return Invoke<IEnumerable<EnterpriseOption>>("GetEnterpriseOptions");
		}

		public bool SelectEnterprisePractice(string enterpriseId, string practiceId)
		{
			return Invoke<bool>("SelectEnterprisePractice", enterpriseId, practiceId);
		}

		public bool VerifyLogin(string userId, string stationId, string enterpriseId, string practiceId)
		{
			return Invoke <bool>("VerifyLogin", userId, stationId, enterpriseId, practiceId);
		}

        public bool TokenLogin(string token, string enterpriseId, string practiceId)
		{
			return Invoke <bool>("TokenLogin", token, enterpriseId, practiceId);
		}

        private string[] RawPermissions()
		{
            return Invoke<string[]>("RawPermissions");
		}

		/// <summary>
		/// Each call fetches the strings from the service again and builds a new PermissionSet,
		/// since nothing is cached here.
		/// </summary>
		public PermissionSet Permissions()
		{
			return new PermissionSet( RawPermissions() );
		}

		public void Logout()
		{
			// The returned value is discarded.
			Invoke<object> ("Logout");
		}

		public void UpdatePassword(string originalEncryptedPassword, string updatedEncryptedPassword)
		{
			Invoke ("UpdatePassword", originalEncryptedPassword, updatedEncryptedPassword);
		}

		public bool OperationAllowed(PermissionType permType, PermissionTokenType permTokenType, int permPos)
		{
			return Invoke<bool>("OperationAllowed", permType, permTokenType, permPos);
		}
	}
}
