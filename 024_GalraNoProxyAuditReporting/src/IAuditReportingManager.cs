/*
 * Extends the shared reporting contract and IService with an asynchronous form of the report
 * operation.
 */
using System;
using System.Collections.Generic;
using System.ServiceModel;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.iFX.Contract;

namespace GalraNo.Proxy.Audit.Reporting
{
    /// <summary>
    /// The inherited contract is named in full because this interface has the same simple name.
    /// </summary>
    [ServiceContract(Namespace = "http://www.galrano.com")]
    public interface IAuditReportingManager : GalraNo.Contract.Audit.Reporting.IAuditReportingManager, IService
    {

        #region Methods

        #region Service Contract Methods

        /// <summary>
        /// AsyncPattern with Name "GenerateReport" makes WCF treat this method and
        /// EndGenerateReport as one asynchronous GenerateReport operation.
        /// </summary>
        [OperationContract(Name = "GenerateReport", AsyncPattern = true)]
        IAsyncResult BeginGenerateReport(IEnumerable<string> enterpriseNames, IEnumerable<string> practiceNames,
            IEnumerable<int> userIds, IEnumerable<Guid> personIds, IEnumerable<Guid> locationIds,
            IEnumerable<AuditAction> actions, DateTime startDate, DateTime endDate, int restrictReportBy,
            AsyncCallback asyncCallBack, object state);


        /// <summary>
        /// Has no OperationContract attribute because WCF pairs it with BeginGenerateReport by
        /// name.
        /// </summary>
        AuditReportResult EndGenerateReport(IAsyncResult result);


        #endregion

        #endregion
    }
}
