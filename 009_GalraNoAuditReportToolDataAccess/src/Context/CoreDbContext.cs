/*
 * Entity Framework Core context for the core database: it exposes one DbSet per mapped table and
 * tells the model builder how each entity is keyed. The parameterless constructor takes its
 * options from ContextHelper and then applies the SQL command timeout from ConnectionHelper. The
 * internal constructor uses the options it is given and leaves the timeout at the provider
 * default. OnModelCreating runs when the model is first built and declares composite keys for
 * tables whose rows are identified by several columns, plus one keyless type. IsEncounterLocked
 * maps a database function so it can be used inside LINQ queries against these sets.
 */
using System;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.TimeZones;
using GalraNo.AuditReportTool.Model.Helpers;

namespace GalraNo.AuditReportTool.DataAccess.Context
{
    public class CoreDbContext : DbContext
    {
        /// <summary>
        /// The timeout is set after the base constructor has applied the options, so it covers
        /// every command this instance issues. A context built through the internal constructor
        /// never makes this call.
        /// </summary>
        public CoreDbContext()
            : base(ContextHelper.GetCoreDbContextOptions())
        {
            //To resolve the issue of command timeout for long running queries, command timeout is set from configuration file  
            Database.SetCommandTimeout(ConnectionHelper.SqlCommandTimeout);
        }

        /// <summary>
        /// Options given by the caller (tests). Internal, so the container, which only sees public
        /// constructors, still builds the context through the parameterless one.
        /// </summary>
        internal CoreDbContext(DbContextOptions<CoreDbContext> options)
            : base(options)
        {
        }

        /// <summary>
        /// Each set is queried through LINQ. Entity types not given a key in OnModelCreating take
        /// their key from EF Core conventions or from attributes on the model class. EF Core
        /// rejects the model when it is built if a type that needs a key has none.
        /// </summary>
        public DbSet<Enterprise> Enterprises { get; set; }
        public DbSet<GroupPermission> GroupPermissions { get; set; }
        public DbSet<LocationDefault> LocationDefaults { get; set; }
        public DbSet<LocationMasterEntry> LocationMasterEntries { get; set; }
        public DbSet<NextMdPractice> NextMdPractices { get; set; }
        public DbSet<NgWebEnrollment> NgWebEnrollments { get; set; }
        public DbSet<Patient> Patients { get; set; }
        public DbSet<PatientEnterpriseChart> PatientEnterpriseCharts { get; set; }
        public DbSet<Person> Persons { get; set; }
        public DbSet<PersonAssociationXref> PersonAssociationXrefs { get; set; }
        public DbSet<PersonExternalXref> PersonExternalXrefs { get; set; }
        public DbSet<PracticeAssociationXref> PracticeAssociationXrefs { get; set; }
        public DbSet<Practice> Practices { get; set; }
        public DbSet<PracticeLocationXref> PracticeLocationXrefs { get; set; }
        public DbSet<PracticeDefault> PracticeDefaults { get; set; }
        public DbSet<PracticeHoliday> PracticeHolidays { get; set; }
        public DbSet<PracticePreference> PracticePreferences { get; set; }
        public DbSet<Preference> Preferences { get; set; }
        public DbSet<SecurityGroup> SecurityGroups { get; set; }
        public DbSet<SecurityItem> SecurityItems { get; set; }
        public DbSet<UserFilter> UserFilters { get; set; }
        public DbSet<UserGroupXref> UserGroupXrefs { get; set; }
        public DbSet<UserMasterEntry> UserMasterEntries { get; set; }
        public DbSet<UserPersonFilter> UserPersonFilters { get; set; }
        public DbSet<UserPreference> UserPreferences { get; set; }
        public DbSet<PatientMedication> PatientMedications { get; set; }
        public DbSet<FdbMedication> FdbMedications { get; set; }
        public DbSet<EncounterNote> EncounterNotes { get; set; }
        public DbSet<ProviderMasterEntry> ProviderMasterEntries { get; set; }
        public DbSet<TimeZoneDetail> TimeZoneDetails { get; set; }
        public DbSet<ExternalSystem> ExternalSystems { get; set; }
        public DbSet<ErxProviderMasterEntry> ErxProviderMasterEntries { get; set; }
        public DbSet<ProviderLocationXref> ProviderLocationXrefs { get; set; }
        public DbSet<ProviderPracticeMasterEntry> ProviderPracticeMasterEntries { get; set; }
        public DbSet<PatientDiagnosis> PatientDiagnoses { get; set; }
        public DbSet<DiagnosisSeverity> DiagnosisSeverities { get; set; }
        public DbSet<DiagnosisStatus> DiagnosisStatuses { get; set; }
        public DbSet<PatientLabOrder> PatientLabOrders { get; set; }
        public DbSet<PaqSignoffHistory> PaqSignoffHistories { get; set; }
        public DbSet<PatientProcedure> PatientProcedures { get; set; }
        public DbSet<PracticeMasterFileEntry> PracticeMasterFileEntries { get; set; }
        public DbSet<SystemPreference> SystemPreferences { get; set; }
        public DbSet<AuditQueue> AuditQueues { get; set; }
        public DbSet<ConfigurationOptions> ConfigurationOptions { get; set; }
        public DbSet<PatientAllergy> PatientAllergies { get; set; }
        public DbSet<PatientEncounter> PatientEncounters { get; set; }
        public DbSet<AllergyMasterEntry> AllergyMasterEntries { get; set; }
        public DbSet<ExternalAllergenLink> ExternalAllergenLinks { get; set; }
        public DbSet<DurAudit> DurAudits { get; set; }
        public DbSet<FdbAllergyTypeMasterEntry> FdbAllergyTypeMasterEntries { get; set; }

        /// <summary>
        /// Database function to check lock status
        /// </summary>
        /// <param name="encounterId"></param>
        /// <returns></returns>
        [DbFunction("fn_is_encounter_Locked")]
        public static string IsEncounterLocked(Guid? encounterId)
        {
            // EF Core turns a call inside a query into a call to fn_is_encounter_Locked on the
            // server. Calling the method directly in C#, or in a query part that runs on the
            // client, reaches this throw.
            throw new NotSupportedException();
        }

        /// <summary>
        /// The order of members in each anonymous type is the key's column order. The key also
        /// decides identity in the change tracker: rows loaded with equal key values resolve to one
        /// tracked instance. A key that leaves out a distinguishing column therefore makes tracking
        /// queries return the same object for distinct rows.
        /// </summary>
        protected override void OnModelCreating(ModelBuilder modelBuilder)
        {
            // Signoff history rows are read only and have no key of their own.
            modelBuilder.Entity<PaqSignoffHistory>().HasNoKey();

            modelBuilder.Entity<GroupPermission>().HasKey(e => new
            {
                e.group_id,
                e.seqno
            });

            // row_id alone is not the key here: the same row_id with a different person_id or
            // nx_practice_id is a separate entity.
            modelBuilder.Entity<NgWebEnrollment>().HasKey(e => new
            {
                e.row_id,
                e.person_id,
                e.nx_practice_id
            });

            // A person has one Patient row per practice. For example, one person_id under two
            // practice_id values gives two entities.
            modelBuilder.Entity<Patient>().HasKey(e => new
            {
                e.person_id,
                e.practice_id
            });

            modelBuilder.Entity<PatientEnterpriseChart>().HasKey(e => new
            {
                e.enterprise_id,
                e.person_id
            });

            modelBuilder.Entity<PersonAssociationXref>().HasKey(e => new
            {
                e.association_id,
                e.person_id
            });

            modelBuilder.Entity<PersonExternalXref>().HasKey(e => new
            {
                e.person_id,
                e.external_id,
                e.external_system_id
            });

            // association_id is part of this key, so moving a practice to another association
            // changes the row's key rather than a plain column. EF Core does not allow key values
            // of a tracked entity to be modified.
            modelBuilder.Entity<PracticeAssociationXref>().HasKey(e => new
            {
                e.association_id,
                e.practice_id,
            });

            modelBuilder.Entity<PracticeLocationXref>().HasKey(e => new
            {
                e.practice_id,
                e.location_id,
            });

            modelBuilder.Entity<PracticeHoliday>().HasKey(e => new
            {
                e.practice_id,
                e.holiday_id
            });

            modelBuilder.Entity<Preference>().HasKey(e => new
            {
                e.preference_id,
                e.user_id
            });

            // delete_ind is part of the key, so a deleted item and a live item with the same
            // perm_pos and item_type are two entities.
            modelBuilder.Entity<SecurityItem>().HasKey(e => new
            {
                e.perm_pos,
                e.delete_ind,
                e.item_type
            });

            modelBuilder.Entity<UserFilter>().HasKey(e => new
            {
                e.practice_id,
                e.user_id
            });

            modelBuilder.Entity<UserGroupXref>().HasKey(e => new
            {
                e.user_id,
                e.group_id
            });

            modelBuilder.Entity<UserPersonFilter>().HasKey(e => new
            {
                e.practice_id,
                e.person_id,
                e.user_id
            });

            modelBuilder.Entity<UserPreference>().HasKey(e => new
            {
                e.enterprise_id,
                e.practice_id,
                e.user_id
            });

            // One zone name can have several rows, one per UtcOffset and UntillYear pair. For
            // example, the same ZoneName with two offsets ending in different years gives two
            // entities.
            modelBuilder.Entity<TimeZoneDetail>().HasKey(e => new
            {
                e.ZoneName,
                e.UtcOffset,
                e.UntillYear
            });

            modelBuilder.Entity<ErxProviderMasterEntry>().HasKey(e => new
            {
                e.practice_id,
                e.provider_id
            });

            // Uses the same two columns as the ErxProviderMasterEntry key, listed provider first.
            // The order changes only the key's column order.
            modelBuilder.Entity<ProviderPracticeMasterEntry>().HasKey(e => new
            {
                e.provider_id,
                e.practice_id
            });

            modelBuilder.Entity<PracticeMasterFileEntry>().HasKey(e => new
            {
                e.practice_id,
                e.mstr_file_id
            });

            // Within one app_name and instance_name pair each key_name is unique, so that pair's
            // rows can be indexed by key_name without clashes.
            modelBuilder.Entity<ConfigurationOptions>().HasKey(e => new
            {
                e.app_name,
                e.instance_name,
                e.key_name
            });

            // The key spans all four vocabulary columns, so rows that differ in any one of them
            // are distinct entities.
            modelBuilder.Entity<ExternalAllergenLink>().HasKey(e => new
            {
                e.imk_fdb_vocab_no_id, e.evd_fdb_vocab_type_id, e.IMK_EXT_VOCAB_ID, e.evd_ext_vocab_type_id
            });

            // description is in the key, so rows with equal allergy_id and allergy_type_id but
            // different text load as separate entities.
            modelBuilder.Entity<AllergyMasterEntry>().HasKey(e => new
            {
                e.allergy_id,
                e.allergy_type_id,
                e.description
            });
        }
    }
}
