/*
 * Holds a named setting value that may be scoped to a user, provider or location.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Common
{
    public class Option
    {
        public string Name { get; set; }

        public string Value { get; set; }

        public int? UserId { get; set; }

        public Guid? ProviderId { get; set; }

        public Guid? LocationId { get; set; }

        public override string ToString()
        {
            // Prints Name under the label "Key".
            return "{ Key=" + Name + ", Value=" + Value + " }";
        }
    }
}
