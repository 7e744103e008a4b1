using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using Microsoft.Data.Sqlite;
using Microsoft.EntityFrameworkCore;
using Microsoft.Practices.Unity;
using Xunit;

namespace GalraNo.AuditReportTool.BootStrapper.Tests
{
    public class BootStrapperTests
    {
        [Fact]
        public void EveryRegisteredTypeResolvesToItsMapping()
        {
            var container = BootStrapper.Container;
            var registrations = container.Registrations.Where(r => r.RegisteredType != r.MappedToType).ToList();

            // SQL Server is not here: the two contexts are built on SQLite, everything else as registered.
            var connection = new SqliteConnection("Data Source=:memory:");
            connection.Open();
            container.RegisterType<CoreDbContext>(new InjectionFactory(c => new CoreDbContext(new DbContextOptionsBuilder<CoreDbContext>().UseSqlite(connection).Options)));
            container.RegisterType<AuditReportsDbContext>(new InjectionFactory(c => new AuditReportsDbContext(new DbContextOptionsBuilder<AuditReportsDbContext>().UseSqlite(connection).Options)));

            Assert.True(registrations.Count >= 60);
            foreach (var registration in registrations)
            {
                Assert.IsType(registration.MappedToType, container.Resolve(registration.RegisteredType, registration.Name));
            }
        }
    }
}
