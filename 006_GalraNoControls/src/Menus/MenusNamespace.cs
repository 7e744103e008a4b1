namespace GalraNo.Controls.Menus
{
    /// <summary>
    /// Holds the GalraNo.Controls.Menus namespace, which 011 AuditReportToolForm.MemorizedReportAndLayout.cs imports;
    /// no type of it is used yet.
    /// </summary>
    internal static class MenusNamespace
    {
    }
}
