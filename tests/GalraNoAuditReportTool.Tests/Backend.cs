using System;
using System.Reflection;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Contract.MemorizedReport;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Manager.AuditReport;
using GalraNo.AuditReportTool.Manager.MemorizedReport;
using GalraNo.AuditReportTool.Model.TimeZones;
using GalraNo.AuditReportTool.Service;
using GalraNo.Data;
using Microsoft.Data.Sqlite;
using Microsoft.EntityFrameworkCore;
using Microsoft.Practices.Unity;
using Program = GalraNo.AuditReportTool.BootStrapper.BootStrapper;

namespace GalraNoAuditReportTool.Tests
{
    /// <summary>
    /// For its lifetime the program's container (008) serves the program's own managers, engines
    /// and repositories instead of TestEnvironment's fakes, with both databases on SQLite in memory
    /// and a server clock at UTC; Dispose puts the fakes back. The real managers answer on other
    /// threads: call them through Task.Run(...).Result, so that the test ends on the thread it
    /// began on, where the Windows Forms tests after it keep their message queue.
    /// </summary>
    internal sealed class Backend : IDisposable
    {
        private readonly SqliteConnection m_Core = new SqliteConnection("Data Source=:memory:");
        private readonly SqliteConnection m_Audit = new SqliteConnection("Data Source=:memory:");
        private readonly IUnityContainer m_Fakes;

        static Backend()
        {
            typeof(TimeZoneProvider).GetField("m_TimeZoneDbHelper", BindingFlags.NonPublic | BindingFlags.Static)
                .SetValue(null, Activator.CreateInstance(typeof(TimeZoneDbHelper.Instance), BindingFlags.NonPublic | BindingFlags.Instance, null, new object[] { TimeSpan.Zero, true }, null));
        }

        public Backend()
        {
            TestEnvironment.Init();
            m_Core.Open();
            m_Audit.Open();
            m_Fakes = Program.Container;
            var container = m_Fakes.CreateChildContainer();
            container.RegisterType<IAuditReportsManager, AuditReportsManager>();
            container.RegisterType<IMemorizedReportManager, MemorizedReportManager>();
            container.RegisterType<IUserManager, UserManager>();
            container.RegisterType<CoreDbContext>(new InjectionFactory(c => Core()));
            container.RegisterType<AuditReportsDbContext>(new InjectionFactory(c => Audit()));
            Use(container);
            using (var core = Core()) core.Database.EnsureCreated();
            using (var audit = Audit()) audit.Database.EnsureCreated();
        }

        /// <summary>
        /// AuditServiceHelper keeps the container it was made with: a new one is made on the next use.
        /// </summary>
        private static void Use(IUnityContainer container)
        {
            Program.Container = container;
            AuditServiceHelper.Instance.Dispose();
        }

        public CoreDbContext Core() => new CoreDbContext(new DbContextOptionsBuilder<CoreDbContext>().UseSqlite(m_Core).Options);

        public AuditReportsDbContext Audit() => new AuditReportsDbContext(new DbContextOptionsBuilder<AuditReportsDbContext>().UseSqlite(m_Audit).Options);

        public void AddCore(params object[] rows)
        {
            using (var context = Core()) { context.AddRange(rows); context.SaveChanges(); }
        }

        public void AddAudit(params object[] rows)
        {
            using (var context = Audit()) { context.AddRange(rows); context.SaveChanges(); }
        }

        public static Person Person(Guid id, string first, string last)
        {
            var person = new Person { person_id = id, first_name = first, last_name = last, expired_ind = "N" };
            foreach (var property in typeof(Person).GetProperties())
                if (property.PropertyType == typeof(string) && property.CanWrite && property.GetValue(person) == null)
                    property.SetValue(person, string.Empty);
            return person;
        }

        public void Dispose()
        {
            var container = Program.Container;
            Use(m_Fakes);
            container.Dispose();
            m_Core.Dispose();
            m_Audit.Dispose();
        }
    }
}
