using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using GalraNo.AuditReportTool.DataAccess.MemorizedReport;
using GalraNo.AuditReportTool.Model.MemorizedReport;
using GalraNo.Core.Configuration;
using GalraNo.Core.ExceptionHandling;
using Xunit;

namespace GalraNo.AuditReportTool.DataAccess.Tests
{
    public class MemorizedReportDataAccessTests
    {
        // A new report goes to SQL Server through SqlClient in one TransactionScope, as the program
        // saves it: the report, its access row and its filter row are committed together.
        [Fact]
        public void NewReportIsCommittedWithItsAccessAndFilterRowsAndItsIdReturned()
        {
            using var server = new TdsResponder();
            string ini = Path.GetTempFileName();
            File.WriteAllLines(ini, new[] { "[Data Sources]", "Source1=NGProd", "[NGProd]", "ADODBServer=" + server.Server, "ADODBName=NGProd", "UID=sa", "PWD=pw" });
            string before = AppConfig.Instance.INI_FileName;
            var shown = new ShownErrors();
            ExceptionHandler.ExceptionForm = shown;
            AppConfig.Instance.INI_FileName = ini;
            try
            {
                var now = new DateTime(2026, 12, 15, 9, 0, 0);
                var report = new MemorizedReportDTO
                {
                    PracticeId = "P1", Description = "Weekly check", ReportType = "Compliance", CreatedDate = now, ModifiedDate = now,
                    UserAccess = new List<MemorizedReportUserAccessDTO> { new MemorizedReportUserAccessDTO { UserId = 7, AllowToRun = true } },
                    Filter = new ReportFiltersDTO { SelectedActions = "1001", FilterStartDate = now.AddDays(-7), FilterStopDate = now, ResultLimit = 500 }
                };

                string reportId = new MemorizedReportDataAccess().SaveMemorizedReport(report);

                Assert.Null(shown.ErrorMessage);
                Assert.True(Guid.TryParse(reportId, out _));
                Assert.Equal(new[] { "mem_rpt", "mem_rpt_user_acc", "mem_rpt_filter" }, server.Committed.Select(sql => sql.Split(' ')[2]));
            }
            finally
            {
                AppConfig.Instance.INI_FileName = before;
                ExceptionHandler.ExceptionForm = null;
                ExceptionHandler.ShowGUI = false;
                File.Delete(ini);
            }
        }

        private class ShownErrors : IExceptionForm
        {
            public string TitleCaption { get; set; }
            public string CustomMessage { get; set; }
            public string ErrorMessage { get; set; }
            public string ErrorDetails { get; set; }
            public DialogResult ShowDialog() => DialogResult.OK;
        }
    }
}
