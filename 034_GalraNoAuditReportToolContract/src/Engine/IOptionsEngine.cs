using System;
using GalraNo.AuditReportTool.Model.Interfaces;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Contract.Engine
{
    public interface IOptionsEngine : IDisposable
    {
        T Populate<T>(ApiUser loggedInUser, int? userId, bool forceUser, bool catchException) where T : IOptionSet, new();
    }
}
