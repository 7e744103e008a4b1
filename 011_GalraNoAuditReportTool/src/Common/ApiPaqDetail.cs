/*
 * A flat record of one PAQ item, holding provider names, item type and name, sign-off text and an
 * optional timestamp.
 */
using System;

namespace GalraNo.AuditReportTool.Common
{
    public class ApiPaqDetail
    {
        public Guid Id { get; set; }

        public string ProviderFirstName { get; set; }

        public string ProviderLastName { get; set; }

        /// <summary>
        /// Nullable, unlike Id, so an item can carry no provider identifier.
        /// </summary>
        public Guid? ProviderId { get; set; }

        public string Type { get; set; }

        public string ItemName { get; set; }

        public string SignoffDescription { get; set; }

        public DateTime? Timestamp { get; set; }
    }
}
