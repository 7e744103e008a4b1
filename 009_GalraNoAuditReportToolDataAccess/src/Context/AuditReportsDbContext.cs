/*
 * Entity Framework Core context for the audit report database, with one set per audited event
 * table. The public constructor asks the injected user repository for the audit connection string,
 * builds SQL Server options from it through ContextHelper and then applies the shared command
 * timeout. The internal constructor uses the options it is handed as they are and sets no timeout.
 */
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Helpers;

namespace GalraNo.AuditReportTool.DataAccess.Context;

public class AuditReportsDbContext : DbContext
{
    public AuditReportsDbContext(IUserRepository userRepository)
        : base(ContextHelper.GetAuditDbContextOptions(userRepository))
    {
        // This runs after the base constructor has taken the options, so the timeout covers every
        // command this instance issues. Contexts built through the internal constructor keep the
        // provider's default timeout.
        Database.SetCommandTimeout(ConnectionHelper.SqlCommandTimeout);
    }

    /// <summary>
    /// Options given by the caller (tests); internal, so the container keeps using the constructor
    /// above.
    /// </summary>
    internal AuditReportsDbContext(DbContextOptions<AuditReportsDbContext> options)
        : base(options)
    {
    }

    public DbSet<EventAccount> EventAccounts { get; set; }

    public DbSet<EventApplicationAccess> EventApplicationAccessInstances { get; set; }

    public DbSet<EventAuditMasterEntry> EventAudits { get; set; }

    public DbSet<EventChartSummary> EventChartSummaries { get; set; }

    public DbSet<AuditDataTrailItem> EventDataTrail { get; set; }

    public DbSet<EventEncounter> EventEncounters { get; set; }

    public DbSet<EventIcs> EventIcsSet { get; set; }

    public DbSet<EventInterfaceHoldingTank> EventInterfaceHoldingTanks { get; set; }

    public DbSet<EventInteroperability> EventInteroperabilitySet { get; set; }

    public DbSet<EventPaq> EventPaqSet { get; set; }

    public DbSet<EventPatientEducation> EventPatientEducationSet { get; set; }

    public DbSet<EventRosetta> EventRosettas { get; set; }

    public DbSet<EventSecurityItem> EventSecurityTrail { get; set; }

    public DbSet<EventTemplate> EventTemplates { get; set; }
}
