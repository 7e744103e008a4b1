using System;
using System.Reflection;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.TimeZones;
using GalraNo.Data;
using Microsoft.Data.Sqlite;
using Microsoft.EntityFrameworkCore;
using Microsoft.Practices.Unity;

namespace GalraNo.AuditReportTool.Tests
{
    /// <summary>
    /// The program's container (008) with both databases on SQLite in memory and a server clock at UTC.
    /// </summary>
    internal sealed class Backend : IDisposable
    {
        private readonly SqliteConnection m_Core = new SqliteConnection("Data Source=:memory:");
        private readonly SqliteConnection m_Audit = new SqliteConnection("Data Source=:memory:");
        public readonly IUnityContainer Container;

        static Backend()
        {
            typeof(TimeZoneProvider).GetField("m_TimeZoneDbHelper", BindingFlags.NonPublic | BindingFlags.Static)
                .SetValue(null, Activator.CreateInstance(typeof(TimeZoneDbHelper.Instance), BindingFlags.NonPublic | BindingFlags.Instance, null, new object[] { TimeSpan.Zero, true }, null));
        }

        public Backend()
        {
            m_Core.Open();
            m_Audit.Open();
            Container = BootStrapper.BootStrapper.Container.CreateChildContainer();
            Container.RegisterType<CoreDbContext>(new InjectionFactory(c => Core()));
            Container.RegisterType<AuditReportsDbContext>(new InjectionFactory(c => Audit()));
            using (var core = Core()) core.Database.EnsureCreated();
            using (var audit = Audit()) audit.Database.EnsureCreated();
        }

        public CoreDbContext Core() => new CoreDbContext(new DbContextOptionsBuilder<CoreDbContext>().UseSqlite(m_Core).Options);

        public AuditReportsDbContext Audit() => new AuditReportsDbContext(new DbContextOptionsBuilder<AuditReportsDbContext>().UseSqlite(m_Audit).Options);

        public T Resolve<T>() => Container.Resolve<T>();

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
            Container.Dispose();
            m_Core.Dispose();
            m_Audit.Dispose();
        }
    }
}
