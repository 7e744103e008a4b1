/*
 * Event data carrying the result of a finished audit report generation.
 */
using GalraNo.Contract.Audit.Reporting;
using System;

namespace GalraNo.AuditReportTool.Service
{
    public class GenerateReportCompletedEventArgs : EventArgs
    {
        private AuditReportResult results;
        /// <summary>
        /// Leaves Result null.
        /// </summary>
        public GenerateReportCompletedEventArgs()
        {
        }
        public GenerateReportCompletedEventArgs(AuditReportResult results)
        {
            this.results = results;
        }
        public AuditReportResult Result
        {

            get { return results; }

        }
    }
}
