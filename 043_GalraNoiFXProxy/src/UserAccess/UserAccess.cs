namespace GalraNo.iFX.Proxy.UserAccess
{
    // 011 AuditReportToolForm.MemorizedReportAndLayout.cs imports this namespace and uses no type of it.
    internal static class UserAccessNamespace
    {
    }
}
