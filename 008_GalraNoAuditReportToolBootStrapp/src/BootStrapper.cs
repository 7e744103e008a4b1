/*
 * Builds one process-wide Unity dependency-injection container and fills it with
 * interface-to-class mappings for the report tool's managers, engines, repositories, database
 * contexts and helper providers. The static constructor creates the container and then calls
 * RegisterTypes, so the mappings are in place before any code can read Container. Callers resolve
 * an interface from Container, and Unity builds the mapped class, filling its constructor
 * parameters from the other registrations here. Most mappings use Unity's default transient
 * lifetime, while the time zone provider is shared as one instance and the key generator receives
 * a fixed constructor argument.
 */
using Microsoft.Practices.Unity;
using GalraNo.AuditReportTool.Model.Configuration;

namespace GalraNo.AuditReportTool.BootStrapper
{
    /// <summary>
    /// Keeps its state only in static members, so one container serves the whole application
    /// domain. Container has a public setter, so code that assigns a different container later
    /// replaces this one for every caller.
    /// </summary>
    public class BootStrapper
    {
        /// <summary>
        /// Gets or sets the container
        /// </summary>
        public static IUnityContainer Container { get; set; }

        /// <summary>
        /// Boot strapper method
        /// </summary>
        static BootStrapper()
        {
            try
            {
                // The static constructor runs once, before the first access to any static member,
                // so a new container is created here and RegisterTypes has a non-null Container to
                // register into.
                if (Container == null)
                {
                    Container = new UnityContainer();
                }

                // Must come after the container is created, because every registration call
                // dereferences Container. An interface left unmapped is only noticed later, when a
                // resolve for it fails.
                RegisterTypes();
            }
            catch(System.Exception ex)
            {
                ex.ToString();
                // A bare throw keeps the original stack trace. Because the exception escapes a
                // static constructor, the runtime wraps it in a TypeInitializationException. Every
                // later use of BootStrapper in the same application domain then fails with that
                // same exception.
                throw;
            }
        }

        /// <summary>
        /// Registers the types in the container for dependency injection
        /// </summary>
        private static void RegisterTypes()
        {
            // Memorized Reports registrations
            Container.RegisterType<Contract.MemorizedReport.IMemorizedReportEngine, Engine.MemorizedReport.MemorizedReportEngine>();
            // No lifetime manager is given, so Unity uses a transient lifetime and each resolve of
            // these interfaces builds a new instance. The same holds for every plain RegisterType
            // call below.
            Container.RegisterType<Contract.MemorizedReport.IMemorizedReportManager, Manager.MemorizedReport.MemorizedReportManager>();
            Container.RegisterType<Contract.MemorizedReport.IMemorizedReportDataAccess, DataAccess.MemorizedReport.MemorizedReportDataAccess>();

            // Context registrations
            Container.RegisterType<Microsoft.EntityFrameworkCore.DbContext, DataAccess.Context.CoreDbContext>(
                new TransientLifetimeManager());
            // Both context lines map the same unnamed DbContext key, and Unity keeps the latest
            // unnamed mapping for a key. Resolving DbContext therefore yields
            // AuditReportsDbContext. The transient lifetime manager still gives a new context on
            // each resolve.
            Container.RegisterType<Microsoft.EntityFrameworkCore.DbContext, DataAccess.Context.AuditReportsDbContext>(
                new TransientLifetimeManager());

            // Config manager
            Container.RegisterType<IConfigManager, ConfigManager>();

            // Manager registrations
            Container.RegisterType<Contract.Manager.ITimeZoneManager, Manager.AuditReport.TimeZoneManager>();
            // Registration order between different interfaces does not matter, because Unity looks
            // up a mapping only when a resolve needs it. Only repeated keys, such as the DbContext
            // pair above, depend on which call comes last.
            Container.RegisterType<Contract.Manager.IAuditReportsManager, Manager.AuditReport.AuditReportsManager>();
            Container.RegisterType<Contract.Manager.IUserManager, Manager.AuditReport.UserManager>();
            Container.RegisterType<Contract.Manager.IEnterpriseManager, Manager.AuditReport.EnterpriseManager>();
            Container.RegisterType<Contract.Manager.IPracticeManager, Manager.AuditReport.PracticeManager>();
            Container.RegisterType<Contract.Manager.IUserGroupManager, Manager.AuditReport.UserGroupManager>();
            Container.RegisterType<Contract.Manager.IExternalSystemsManager, Manager.AuditReport.ExternalSystemsManager>();
            Container.RegisterType<Contract.Manager.IPersonManager, Manager.AuditReport.PersonManager>();
            Container.RegisterType<Contract.Manager.IEncounterManager, Manager.AuditReport.EncounterManager>();
            Container.RegisterType<Contract.Manager.ICasAuditReportsManager, Manager.AuditReport.CasAuditReportsManager>();

            // Engine registrations
            Container.RegisterType<Contract.Engine.ITimeZoneEngine, Engine.AuditReport.TimeZoneEngine>();
            Container.RegisterType<Contract.Engine.IAuditReportsEngine, Engine.AuditReport.AuditReportsEngine>();
            Container.RegisterType<Contract.Engine.IEnterpriseEngine, Engine.AuditReport.EnterpriseEngine>();
            Container.RegisterType<Contract.Engine.IUserEngine, Engine.AuditReport.UserEngine>();
            Container.RegisterType<Contract.Engine.IPracticeEngine, Engine.AuditReport.PracticeEngine>();
            Container.RegisterType<Contract.Engine.IUserGroupEngine, Engine.AuditReport.UserGroupEngine>();
            Container.RegisterType<Contract.Engine.IExternalSystemsEngine, Engine.AuditReport.ExternalSystemsEngine>();
            Container.RegisterType<Contract.Engine.IAuditEngine, Engine.AuditReport.AuditEngine>();
            Container.RegisterType<Contract.Engine.IPersonEngine, Engine.AuditReport.PersonEngine>();
            Container.RegisterType<Contract.Engine.IOptionsEngine, Engine.AuditReport.OptionsEngine>();
            Container.RegisterType<Contract.Engine.IEncounterEngine, Engine.AuditReport.EncounterEngine>();
            Container.RegisterType<Contract.Engine.IChartEngine, Engine.AuditReport.ChartEngine>();
            Container.RegisterType<Contract.Engine.ICasAuditReportsEngine, Engine.AuditReport.CasAuditReportsEngine>();

            // Repository registrations
            Container.RegisterType<DataAccess.Repositories.IAuditReportRepository, DataAccess.Repositories.AuditReportRepository>();
            Container.RegisterType<DataAccess.Repositories.IDiagnosisRepository, DataAccess.Repositories.DiagnosisRepository>();
            Container.RegisterType<DataAccess.Repositories.IAllergyRepository, DataAccess.Repositories.AllergyRepository>();
            Container.RegisterType<DataAccess.Repositories.IMedicationRepository, DataAccess.Repositories.MedicationRepository>();
            Container.RegisterType<DataAccess.Repositories.ILabOrderRepository, DataAccess.Repositories.LabOrderRepository>();
            Container.RegisterType<DataAccess.Repositories.IPaqRepository, DataAccess.Repositories.PaqRepository>();
            Container.RegisterType<DataAccess.Repositories.IProcedureRepository, DataAccess.Repositories.ProcedureRepository>();
            Container.RegisterType<DataAccess.Repositories.IProviderRepository, DataAccess.Repositories.ProviderRepository>();
            Container.RegisterType<DataAccess.Repositories.IUserRepository, DataAccess.Repositories.UserRepository>();
            Container.RegisterType<DataAccess.Repositories.IEnterpriseRepository, DataAccess.Repositories.EnterpriseRepository>();
            Container.RegisterType<DataAccess.Repositories.IPracticeRepository, DataAccess.Repositories.PracticeRepository>();
            Container.RegisterType<DataAccess.Repositories.ILocationRepository, DataAccess.Repositories.LocationRepository>();
            Container.RegisterType<DataAccess.Repositories.IPersonRepository, DataAccess.Repositories.PersonRepository>();
            Container.RegisterType<DataAccess.Repositories.ITimeZoneRepository, DataAccess.Repositories.TimeZoneRepository>();
            Container.RegisterType<DataAccess.Repositories.IPermissionsRepository, DataAccess.Repositories.PermissionsRepository>();
            // Repeats the IPracticeRepository mapping made a few lines earlier with the same
            // class, so resolving that interface gives a PracticeRepository either way.
            Container.RegisterType<DataAccess.Repositories.IPracticeRepository, DataAccess.Repositories.PracticeRepository>();
            Container.RegisterType<DataAccess.Repositories.IUserGroupRepository, DataAccess.Repositories.UserGroupRepository>();
            Container.RegisterType<DataAccess.Repositories.IExternalSystemsRepository, DataAccess.Repositories.ExternalSystemsRepository>();
            Container.RegisterType<DataAccess.Repositories.IAuditRepository, DataAccess.Repositories.AuditRepository>();
            Container.RegisterType<DataAccess.Repositories.ICommonRepository, DataAccess.Repositories.CommonRepository>();
            Container.RegisterType<DataAccess.Repositories.IOptionsRepository, DataAccess.Repositories.OptionsRepository>();
            Container.RegisterType<DataAccess.Repositories.IChartRepository, DataAccess.Repositories.ChartRepository>();
            Container.RegisterType<DataAccess.Repositories.IEncounterRepository, DataAccess.Repositories.EncounterRepository>();

            // Base provider dependencies
            Container.RegisterType<Model.TimeZones.ITimeZoneProvider, Model.TimeZones.TimeZoneProvider>(
                new ContainerControlledLifetimeManager());
            // The TimeZoneProvider registration just above uses
            // ContainerControlledLifetimeManager, so the container creates it once and hands that
            // same instance to every resolve for the container's life. The providers from here on
            // are transient again.
            Container.RegisterType<Model.Common.Cryptography.IHashProvider, Model.Common.Cryptography.DefaultHashProvider>();
            Container.RegisterType<Model.TimeZones.IDateTimeProvider, Model.TimeZones.DateTimeProvider>();
            Container.RegisterType<Model.Dependencies.IDataDeltaProvider, Model.Dependencies.SqlDependencyDataDeltaProvider>();
            Container.RegisterType<Model.Common.Cryptography.IEncryptionProvider, Model.Common.Cryptography.EncryptionProvider>();
            Container.RegisterType<Model.Security.ISecurityProvider, Model.Security.SecurityProvider>();
            Container.RegisterType<Model.Interfaces.IOptionSqlProvider, Model.Options.OptionSqlProvider>();
            // InjectionConstructor makes Unity pick the DefaultKeyGenerator constructor that takes
            // a single string and pass it this literal, instead of resolving that parameter from
            // the container. If no constructor matches, Unity throws.
            Container.RegisterType<Model.Common.Cryptography.IKeyGenerator, Model.Common.Cryptography.DefaultKeyGenerator>(
                new InjectionConstructor("key"));

            // RequestContext is transient like the others, so each resolve, including each one
            // made while building a dependent class, gets its own instance.
            Container.RegisterType<Model.Context.IRequestContext, Model.Context.RequestContext>();
            Container.RegisterType<Model.Security.IPermissionTranslator, Model.Security.PermissionTranslator>();

            // Option factories.
            Container.RegisterType<Contract.Option.IOptionsFactory<Model.Options.PersonManagerOptionSet>, Engine.Options.OptionsFactory<Model.Options.PersonManagerOptionSet>>();
            // Each option set needs its own closed generic mapping. An option set type without a
            // line here has no registration for its IOptionsFactory, and Unity cannot construct an
            // interface, so resolving that factory fails.
            Container.RegisterType<Contract.Option.IOptionsFactory<Model.Options.UserManagerOptionSet>, Engine.Options.OptionsFactory<Model.Options.UserManagerOptionSet>>();
            Container.RegisterType<Contract.Option.IOptionsFactory<Model.Options.EncounterOptionSet>, Engine.Options.OptionsFactory<Model.Options.EncounterOptionSet>>();
        }
    }
}
