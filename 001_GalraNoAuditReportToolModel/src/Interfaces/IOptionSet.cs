namespace GalraNo.AuditReportTool.Model.Interfaces
{
    /// <summary>
    /// Marks a class whose [Option] properties are read from the option tables.
    /// </summary>
    public interface IOptionSet
    {
    }
}
