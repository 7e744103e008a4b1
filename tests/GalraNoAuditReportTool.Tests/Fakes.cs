using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Contract.MemorizedReport;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Context;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.Results;
using GalraNo.Contract.Audit.Common;
using Microsoft.Practices.Unity;

namespace GalraNoAuditReportTool.Tests
{
    internal class FakeAuditReportsManager : IAuditReportsManager
    {
        public SearchAuditEvents LastSearch;
        public List<AuditEvent> Events = new List<AuditEvent>();

        public Task<AuditReportResult> GetAuditEvents(SearchAuditEvents filterCriteria, ApiUser loggedInUser)
        {
            LastSearch = filterCriteria;
            return Task.FromResult(new AuditReportResult { ReportHash = "HASH", AuditEvents = Events });
        }

        public List<AuditDataTrailItem> Trail = new List<AuditDataTrailItem>();
        public Task<List<AuditDataTrailItem>> GetDataTrail(Guid eventId) => Task.FromResult(Trail.Where(t => t.EventId == eventId).ToList());
        public Task<AuditAccountDetail> GetAccountDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId) => throw new NotImplementedException();
        public Task<AuditApplicationAccessDetail> GetApplicationAccessDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId) => throw new NotImplementedException();
        public Task<AuditEncounterDetail> GetEncounterDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditIcsDetail> GetIcsDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditInterfaceHoldingTankDetail> GetInterfaceHoldingTankDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditInteroperabilityDetail> GetInteroperabilityDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId) => throw new NotImplementedException();
        public Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId) => throw new NotImplementedException();
        public Task<EventPaqDetails> GetEventPaqDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail) => throw new NotImplementedException();
        public Task<AuditPatientEducationDetail> GetPatientEducationDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId) => throw new NotImplementedException();
        public Task<AuditRosettaDetail> GetRosettaDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditSecurityDetail> GetSecurityDetail(Guid eventId) => throw new NotImplementedException();
        public Task<AuditTemplateDetail> GetTemplateDetail(Guid eventId) => throw new NotImplementedException();
        public Task<Guid> GetUniqueIdFromChartSummary(Guid eventId) => throw new NotImplementedException();
        public void Dispose() { }
    }

    internal class FakeMemorizedReportManager : IMemorizedReportManager
    {
        public List<MemorizedReportDTO> Saved = new List<MemorizedReportDTO>();
        public static readonly Guid ReportTypeId = Guid.NewGuid();

        public ObservableCollection<MemorizedReportDTO> GetAllReports(string practiceId) => new ObservableCollection<MemorizedReportDTO>(Saved);
        public ObservableCollection<MemorizedReportDTO> GetReportByUserId(int userId, string practiceId) => new ObservableCollection<MemorizedReportDTO>(Saved);
        public MemorizedReportDTO GetReportByReportId(Guid reportId) => Saved.FirstOrDefault(x => x.ReportId == reportId);
        public ObservableCollection<ReportTypeDTO> GetAllReportType(string practiceId) => new ObservableCollection<ReportTypeDTO> { new ReportTypeDTO { ReportTypeId = ReportTypeId, Description = "Daily" } };
        public string SaveMemorizedReport(MemorizedReportDTO report) { report.ReportId = Guid.NewGuid(); Saved.Add(report); return report.ReportId.ToString(); }
        public bool DeleteMemoirzedReport(MemorizedReportDTO report) => Saved.Remove(report);
        public bool UpdateMemorizedReport(MemorizedReportDTO report) => true;
        public bool UpdateLastRunByMemorizedReport(int userId, Guid reportId) => true;
        public void Dispose() { }
    }

    internal class FakeUserManager : IUserManager
    {
        public ApiUser User;
        public Task<IAuthContext> GetAuthContext(string username, string enterpriseOverride, string practiceOverride) => Task.FromResult<IAuthContext>(User);
        public Task<UserDto> GetUserByLoginId(string username) => throw new NotImplementedException();
        public Task<IAuthContext> GetAuthContext(int userId, string enterpriseOverride, string practiceOverride) => throw new NotImplementedException();
        public Task<LoginDefaults> GetLoginDefaults(int userId, ApiUser loggedInUser) => throw new NotImplementedException();
        public Task<bool> SetLoginDefaults(int userId, string enterpriseId, string practiceId, Guid locationId, Guid providerId, string timeZone) => throw new NotImplementedException();
        public Task<List<GalraNo.AuditReportTool.Model.Security.UserAccessPermission>> GetUserPermissions(int userId, string practiceId, string enterpriseId, ApiUser loggedInUser) => throw new NotImplementedException();
        public Task<List<UserLookupResult>> GetUserLookup(UserLookupRequest criteria) => throw new NotImplementedException();
        public Task<string> GetAuditDBConnectionString() => throw new NotImplementedException();
        public void Dispose() { }
    }

    /// <summary>
    /// Shared set-up: the program's container gets the fake managers, the exception dialog is
    /// off, and a logged-in user is set.
    /// </summary>
    internal static class TestEnvironment
    {
        public static readonly FakeAuditReportsManager Reports = new FakeAuditReportsManager();
        public static readonly FakeMemorizedReportManager MemorizedReports = new FakeMemorizedReportManager();
        public static readonly FakeUserManager Users = new FakeUserManager();

        static TestEnvironment()
        {
            var container = GalraNo.AuditReportTool.BootStrapper.BootStrapper.Container;
            container.RegisterInstance<IAuditReportsManager>(Reports);
            container.RegisterInstance<IMemorizedReportManager>(MemorizedReports);
            container.RegisterInstance<IUserManager>(Users);
        }

        public static void Init()
        {
            // Mono's WindowsFormsSynchronizationContext resumes every await through one control, made on
            // the first thread that used Windows Forms; xunit may run a later test on another thread, whose
            // awaits would then never resume. That control is made anew on the test's own thread.
            var resumer = typeof(WindowsFormsSynchronizationContext).GetField("invoke_control", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Static);
            if (resumer != null && ((Control)resumer.GetValue(null))?.InvokeRequired != false)
            {
                var control = new Control();
                control.CreateControl();
                resumer.SetValue(null, control);
            }
            GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
            GalraNo.AuditReportTool.Service.AuditServiceHelper.userId = 7;
            GalraNo.AuditReportTool.Service.AuditServiceHelper.loginId = "tester";
        }

        /// <summary>
        /// Pumps messages until the condition holds (or the time is up).
        /// </summary>
        public static bool PumpUntil(Func<bool> condition, int milliseconds = 5000)
        {
            var end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!condition() && DateTime.Now < end)
            {
                Application.DoEvents();
                System.Threading.Thread.Sleep(10);
            }
            return condition();
        }

        /// <summary>
        /// Runs the action against the first open form of type T once it appears (for dialogs
        /// shown modally by the code under test).
        /// </summary>
        public static Timer WhenOpen(Func<Form, bool> match, Action<Form> action)
        {
            var timer = new Timer { Interval = 50 };
            timer.Tick += (s, e) =>
            {
                var form = Application.OpenForms.Cast<Form>().FirstOrDefault(match);
                if (form != null && form.Visible)
                {
                    timer.Stop();
                    // A dialog can be visible before its controls are filled: try again next tick.
                    try { action(form); }
                    catch (InvalidOperationException) { timer.Start(); }
                }
            };
            timer.Start();
            return timer;
        }

        public static T Field<T>(object owner, string name) =>
            (T)owner.GetType().GetField(name, System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Public).GetValue(owner);
    }
}
