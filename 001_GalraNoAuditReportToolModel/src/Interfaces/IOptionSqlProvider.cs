/*
 * Maps each OptionType to an OptionSql; InitializeOptionMapping builds the mapping and
 * IsInitialized reports its state.
 */
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Options;

namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IOptionSqlProvider
    {
        bool IsInitialized { get; }
        void InitializeOptionMapping();
        OptionSql GetOptionSql(OptionType optionType);
    }
}
