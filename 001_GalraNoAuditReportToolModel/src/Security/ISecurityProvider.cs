/*
 * Declares authorization checks in pairs. Each Authorize method takes an exception message, and
 * each Has method returns a bool. Component checks take either one access level or an array of
 * them. Operation checks take the logged-in ApiUser instead.
 */
using GalraNo.AuditReportTool.Model.Login;
using static GalraNo.AuditReportTool.Model.Security.SecurityLevels;

namespace GalraNo.AuditReportTool.Model.Security
{
    public interface ISecurityProvider
    {
        void AuthorizeUserAccess(Permission component, AccessLevel accessLevel, string exceptionMessage);

        bool HasAccessRights(Permission component, AccessLevel accessLevel);

        void AuthorizeUserOperation(Permission operation, string exceptionMessage, ApiUser loggedInUser);

        bool HasOperationRights(Permission operation, ApiUser loggedInUser);

        void AuthorizeUserAccess(Permission component, AccessLevel[] accessLevels, string exceptionMessage);

        bool HasAccessRights(Permission component, AccessLevel[] accessLevels);
    }
}
