/*
 * Declares how permissions are translated. One delegate supplies token strings for each sequence
 * number, and another returns permission positions for each category from a filter.
 * TranslatePermissions combines both into an IUserPermissions, while GetSequenceNumber and
 * TranslateTokens handle a single position.
 */
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Security
{
    public delegate IEnumerable<string> SeqNumber2TokenString(int seqNumber);
    public delegate Dictionary<PermissionCategory, HashSet<int>> PermissionPositionsLoader(Dictionary<PermissionCategory, List<int>> filter);

    public interface IPermissionTranslator
    {
        void Register();

        IUserPermissions TranslatePermissions(SeqNumber2TokenString getPermissionTokenString, PermissionPositionsLoader loadPermissionPositions);

        int GetSequenceNumber(string securityItemType, int permissionPosition);

        AccessLevel TranslateTokens(int permissionPosition, IEnumerable<string> securityTokens);
    }
}
