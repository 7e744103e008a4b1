/*
 * These flags combine with OR, so All equals 0x1F (all five rights) and None is zero.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Security
{
    [Flags]
    public enum AccessLevel
    {
        None = 0,
        Read = 0x01,
        Add = 0x02,
        Write = 0x04,
        Delete = 0x08,
        Print = 0x10,
        All = Read | Add | Write | Delete | Print
    }
}
