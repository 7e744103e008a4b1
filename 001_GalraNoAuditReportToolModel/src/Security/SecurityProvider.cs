/*
 * Enforces permission checks against the access levels held for a user. Component checks read the
 * rights from the request context's AuthContext, while operation checks read them from the ApiUser
 * passed in. In both cases a service account that is not impersonating passes every check. Each
 * Authorize method wraps its Has counterpart and throws UnauthorizedAccessException with the
 * caller's message on failure, and passing an operation where a component is expected, or the
 * reverse, throws ArgumentException.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Model.Security
{
    public class SecurityProvider : ISecurityProvider
    {
        private readonly Context.IRequestContext m_RequestContext;

        public SecurityProvider(Context.IRequestContext requestContext)
        {
            m_RequestContext = requestContext;
        }

        public void AuthorizeUserAccess(SecurityLevels.Permission component, AccessLevel accessLevel, string exceptionMessage)
        {
            if (!HasAccessRights(component, accessLevel))
            {
                throw new UnauthorizedAccessException(exceptionMessage);
            }
        }

        /// <summary>
        /// Every requested flag must be granted: with only View held, View passes but View | Update
        /// fails, and a request for AccessLevel.None always passes.
        /// </summary>
        public bool HasAccessRights(SecurityLevels.Permission component, AccessLevel accessLevel)
        {
            if (component.IsOperation)
            {
                throw new ArgumentException("Component is an operation", "component");
            }

            if (m_RequestContext.AuthContext.AccountType == AccountType.Service && !m_RequestContext.AuthContext.IsImpersonation)
            {
                return true;
            }

            return (m_RequestContext.AuthContext.AccessRights[component] & accessLevel) == accessLevel;
        }

        public void AuthorizeUserOperation(SecurityLevels.Permission operation, string exceptionMessage, ApiUser loggedInUser)
        {
            if (!HasOperationRights(operation, loggedInUser))
            {
                throw new UnauthorizedAccessException(exceptionMessage);
            }
        }

        /// <summary>
        /// An operation counts as held only when every flag in AccessLevel.All is granted for it.
        /// </summary>
        public bool HasOperationRights(SecurityLevels.Permission operation, ApiUser loggedInUser)
        {
            if (!operation.IsOperation)
            {
                throw new ArgumentException("Permission is not an operation.", "operation");
            }

            if (loggedInUser.AccountType == AccountType.Service && !loggedInUser.IsImpersonation)
            {
                return true;
            }
            return (loggedInUser.AccessRights[operation] & AccessLevel.All) == AccessLevel.All;
        }

        public void AuthorizeUserAccess(SecurityLevels.Permission component, AccessLevel[] accessLevels, string exceptionMessage)
        {
            if (!HasAccessRights(component, accessLevels))
            {
                throw new UnauthorizedAccessException(exceptionMessage);
            }
        }

        public bool HasAccessRights(SecurityLevels.Permission component, AccessLevel[] accessLevels)
        {
            if (component.IsOperation)
            {
                throw new ArgumentException("Component is an operation", "component");
            }

            return HasAnyAccessRight(component, accessLevels);
        }

        /// <summary>
        /// Here any single requested flag is enough: with only View held, the array View, Update
        /// passes. The service bypass comes first, so only non-service callers reach Aggregate,
        /// which throws InvalidOperationException on an empty array.
        /// </summary>
        private bool HasAnyAccessRight(SecurityLevels.Permission component, params AccessLevel[] accessLevels)
        {
            if (m_RequestContext.AuthContext.AccountType == AccountType.Service && !m_RequestContext.AuthContext.IsImpersonation)
            {
                return true;
            }

            AccessLevel accessLevel = accessLevels.Aggregate((current, next) => current | next);
            return (m_RequestContext.AuthContext.AccessRights[component] & accessLevel) != AccessLevel.None;
        }
    }
}
