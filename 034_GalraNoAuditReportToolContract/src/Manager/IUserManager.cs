using System;
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Context;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.Results;
using GalraNo.AuditReportTool.Model.Security;

namespace GalraNo.AuditReportTool.Contract.Manager
{
    public interface IUserManager : IDisposable
    {
        Task<UserDto> GetUserByLoginId(string username);
        Task<IAuthContext> GetAuthContext(int userId, string enterpriseOverride, string practiceOverride);
        Task<IAuthContext> GetAuthContext(string username, string enterpriseOverride, string practiceOverride);
        Task<LoginDefaults> GetLoginDefaults(int userId, ApiUser loggedInUser);
        Task<bool> SetLoginDefaults(int userId, string enterpriseId, string practiceId, Guid locationId, Guid providerId, string timeZone);
        Task<List<UserAccessPermission>> GetUserPermissions(int userId, string practiceId, string enterpriseId, ApiUser loggedInUser);
        Task<List<UserLookupResult>> GetUserLookup(UserLookupRequest criteria);
        Task<string> GetAuditDBConnectionString();
    }
}
