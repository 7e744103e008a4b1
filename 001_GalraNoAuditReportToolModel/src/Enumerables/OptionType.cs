/*
 * Names sixteen option groups, numbered 0 to 15, that IOptionSqlProvider.GetOptionSql accepts when
 * choosing an OptionSql.
 */
namespace GalraNo.AuditReportTool.Model.Enumerables
{
    public enum OptionType
    {
        /// <summary>
        /// The explicit numbers keep each member's value fixed even if members are reordered or
        /// inserted.
        /// </summary>
        UserFilter = 0,
        EnterprisePreference = 1,
        PracticeAppointmentScheduling = 2,
        PracticeDefault = 3,
        PracticeMisc = 4,
        PracticeEmr = 5,
        PatientInfoBarSetting = 6,
        MrDefault = 7,
        EpmUserPreference = 8,
        SystemInformation = 9,
        NgKbmConfiguration = 10,
        UserPreference = 11,
        UserAppointmentScheduling = 12,
        Preference = 13,
        SureScriptsConfig = 14,
        PrapareConfig = 15
    }
}
