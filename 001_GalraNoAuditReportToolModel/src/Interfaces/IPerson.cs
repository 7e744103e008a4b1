/*
 * Lets any type expose a Guid person_id through one shared contract.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IPerson
    {
        Guid person_id { get; set; }
    }
}
