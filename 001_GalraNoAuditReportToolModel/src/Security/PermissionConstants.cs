/*
 * Holds a token string length of 250 and '@' as the no-permission token character.
 */
namespace GalraNo.AuditReportTool.Model.Security
{
    public static class PermissionConstants
    {
        public const int TOKEN_STRING_SIZE = 250;
        public const char NO_PERMISSION_TOKEN = '@';
    }
}
