/*
 * Holds login defaults: enterprise and practice ids as strings, location and provider ids as
 * Guids, and a time zone string.
 */
using System;
using System.Web;

namespace GalraNo.AuditReportTool.Common
{
	public class LoginDefaults
	{
		public string EnterpriseId { get; set; }

		public string PracticeId { get; set; }

		public Guid LocationId { get; set; }

		public Guid ProviderId { get; set; }

        public string TimeZone { get; set; }
	}
}
