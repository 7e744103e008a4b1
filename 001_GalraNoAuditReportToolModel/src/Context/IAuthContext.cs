/*
 * A getter-only view of the signed-in user for a request. It carries identity and names, practice
 * and enterprise ids, and location and provider Guids. It also carries the time zone, privacy
 * level and IUserPermissions rights, plus account status flags such as PasswordExpired,
 * AccountLocked and IsImpersonation.
 */
using GalraNo.AuditReportTool.Model.Security;
using System;
using System.Runtime.CompilerServices;
using GalraNo.AuditReportTool.Model.Enumerables;

namespace GalraNo.AuditReportTool.Model.Context
{
    public interface IAuthContext
	{
		int Id { get; }

		string Username { get; }

		string FirstName { get; }

		string LastName { get; }

		string MiddleInitial { get; }

		string PracticeId { get; }

		string EnterpriseId { get; }

		Guid LocationId { get; }

		string Password { get; }

		Guid ProviderId { get; }

		string TimeZone { get; }

		int PrivacyLevel { get; }

		IUserPermissions AccessRights { get; }

		string FullName { get; }

		string FormattedFullName { get; }

		bool PasswordExpired { get; }

		bool AccountLocked { get; }

		AccountType AccountType { get; }

		bool IsImpersonation { get; }
	}
}
