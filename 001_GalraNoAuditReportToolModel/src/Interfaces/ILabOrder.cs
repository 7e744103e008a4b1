/*
 * Lets any type expose a Guid order_num through one shared contract.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface ILabOrder
    {
        Guid order_num { get; set; }
    }
}
