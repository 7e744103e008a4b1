using System;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Contract.MemorizedReport;
using GalraNo.AuditReportTool.Manager.AuditReport;
using GalraNo.AuditReportTool.Manager.MemorizedReport;
using GalraNo.AuditReportTool.Service;
using Microsoft.Practices.Unity;
using Databases = GalraNo.AuditReportTool.Tests.Backend;
using Program = GalraNo.AuditReportTool.BootStrapper.BootStrapper;

namespace GalraNoAuditReportTool.Tests
{
    /// <summary>
    /// For its lifetime the program's container (008) serves the program's own managers, engines
    /// and repositories instead of TestEnvironment's fakes, over the engine tests' SQLite databases
    /// (linked from tests/GalraNoAuditReportToolEngine.Tests); Dispose puts the fakes back. The real
    /// managers answer on other threads: call them through Task.Run(...).Result, so that the test
    /// ends on the thread it began on, where the Windows Forms tests after it keep their message queue.
    /// </summary>
    internal sealed class Backend : IDisposable
    {
        private readonly IUnityContainer m_Fakes = Program.Container;
        private readonly Databases m_Databases;

        public Backend()
        {
            TestEnvironment.Init();
            m_Databases = new Databases();
            m_Databases.Container.RegisterType<IAuditReportsManager, AuditReportsManager>();
            m_Databases.Container.RegisterType<IMemorizedReportManager, MemorizedReportManager>();
            m_Databases.Container.RegisterType<IUserManager, UserManager>();
            Use(m_Databases.Container);
        }

        /// <summary>
        /// AuditServiceHelper keeps the container it was made with: a new one is made on the next use.
        /// </summary>
        private static void Use(IUnityContainer container)
        {
            Program.Container = container;
            AuditServiceHelper.Instance.Dispose();
        }

        public void AddCore(params object[] rows) => m_Databases.AddCore(rows);

        public void AddAudit(params object[] rows) => m_Databases.AddAudit(rows);

        public static GalraNo.AuditReportTool.DataAccess.Model.Person Person(Guid id, string first, string last) => Databases.Person(id, first, last);

        public void Dispose()
        {
            Use(m_Fakes);
            m_Databases.Dispose();
        }
    }
}
