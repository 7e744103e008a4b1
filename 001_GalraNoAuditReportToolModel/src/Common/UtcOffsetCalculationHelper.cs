/*
 * Pairs a server time with an optional reference id for UTC offset work. Both types set their
 * values only in the constructor, because the setters are private.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Common
{
    public class UtcOffsetCalculationHelper
    {
        public UtcOffsetCalculationHelper(DateTime serverTime, int? referenceId)
        {
            ServerTime = serverTime;
            ReferenceId = referenceId;
        }

        public DateTime ServerTime { get; private set; }

        public int? ReferenceId { get; private set; }
    }

    /// <summary>
    /// The same pairing, but the server time itself may be missing.
    /// </summary>
    public class NullableUtcOffsetCalculationHelper
    {
        public NullableUtcOffsetCalculationHelper(DateTime? serverTime, int? referenceId)
        {
            ServerTime = serverTime;
            ReferenceId = referenceId;
        }

        public DateTime? ServerTime { get; private set; }

        public int? ReferenceId { get; private set; }       
    }
}
