/*
 * Declares one string-to-string Reverse operation, whose meaning each implementer defines.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IReversable
    {
        string Reverse(string value);
    }
}
