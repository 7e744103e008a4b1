/*
 * A settable per-request record that pairs an IAuthContext with a request Guid, a URL and an
 * emergency flag.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Context
{
	public interface IRequestContext
	{
		IAuthContext AuthContext { get; set; }

		Guid Id { get; set; }

		string Url { get; set; }

		bool IsEmergency { get; set; }
	}
}
