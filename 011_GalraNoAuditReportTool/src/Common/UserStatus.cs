namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// Status of a user account (User.UserStatus); no caller names a value yet.
    /// </summary>
    public enum UserStatus
    {
    }
}
