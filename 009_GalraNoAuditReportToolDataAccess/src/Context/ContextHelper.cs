/*
 * Builds SQL Server DbContextOptions for the core and audit contexts. The core connection string
 * comes from ConnectionHelper, while the audit one is asked of the given user repository on every
 * call, so each new audit context connects wherever that repository points at that moment.
 */
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.Helpers;

namespace GalraNo.AuditReportTool.DataAccess.Context;

public class ContextHelper
{
    private static DbContextOptions<T> GetDbContextOptions<T>(string connectionString) where T : DbContext
    {
        var builder = new DbContextOptionsBuilder<T>();
        builder.UseSqlServer(connectionString);
        return builder.Options;
    }

    public static DbContextOptions<CoreDbContext> GetCoreDbContextOptions()
    {
        return GetDbContextOptions<CoreDbContext>(ConnectionHelper.CoreDBConnectionString);
    }

    public static DbContextOptions<AuditReportsDbContext> GetAuditDbContextOptions(IUserRepository userRepository)
    {
        return GetDbContextOptions<AuditReportsDbContext>(userRepository.GetAuditDBConnectionString());
    }
}
