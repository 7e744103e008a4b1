/*
 * Extends the contract's DataTrail with the Guid of an audit event.
 */
using System;

using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Common
{
    public class AuditDataTrail : DataTrail
    {
        public Guid EventId { get; set; }
    }
}
