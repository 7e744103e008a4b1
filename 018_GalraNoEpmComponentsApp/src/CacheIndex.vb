''' <summary>
''' The matCache entry of each cache InitApp sets up, by the table it reads: the same numbers as
''' CacheNameEnum (entry 0 is unused).
''' </summary>
Public Enum CacheIndex
    PRACTICE_MSTR = CacheNameEnum.ngCacheNamePracBudgetPrefs
    PRACTICE_MSTR_AS = CacheNameEnum.ngCacheNamePracASPrefs
    PRACTICE_MSTR_ENTERPRISE = CacheNameEnum.ngCacheNamePracticePrefs
    PRACTICE_FORMSTMT = CacheNameEnum.ngCacheNamePracFormsPrefs
    PRACTICE_UD = CacheNameEnum.ngCacheNamePracUDPrefs
    PRACTICE_ALERTS = CacheNameEnum.ngCacheNamePracAlertsPrefs
    PRACTICE_TASKS = CacheNameEnum.ngCacheNamePracTasksPrefs
    PRACTICE_DEFAULTS = CacheNameEnum.ngCacheNamePracDefaultsPrefs
    PRACTICE_MISC = CacheNameEnum.ngCacheNamePracMiscPrefs
    USER_PREF = CacheNameEnum.ngCacheNameUserPrefs
    APPOINTMENT_SCHEDULER = CacheNameEnum.ngCacheNameASPrefs
    TRAN_CODE_MSTR = CacheNameEnum.ngCacheNameTranCodeMstr
    ATTENDING_PROVIDERS = CacheNameEnum.ngCacheNameRenderingProviders
    LOCATIONS = CacheNameEnum.ngCacheNameLocations
    ENTERPRISE_MSTR = CacheNameEnum.ngCacheNameEnterprise
    USER_LOCATIONS = CacheNameEnum.ngCacheNamePreferredLocations
    SCHEDULING_LOCATIONS = CacheNameEnum.ngCacheNameSchedulingLocations
    ATTENDING_PROVIDERS_ALL = CacheNameEnum.ngCacheNameRenderingProviders1
    PRACTICE_MISC2 = CacheNameEnum.ngCacheNamePracMiscPrefs2
    APPOINTMENT_SCHEDULER_TOOLTIP = CacheNameEnum.ngCacheNameASTooltipPrefs
    WATCHLIST_DISPLAYPREF = CacheNameEnum.ngCacheNameWLMgrDisplayPrefs
    PRACTICE_MISC5 = CacheNameEnum.ngCacheNamePracMiscPrefs3
    PRACTICE_MSTR_AS2 = CacheNameEnum.ngCacheNamePracASPrefs2
    PRACTICE_TAX = CacheNameEnum.ngCacheNamePracTaxPrefs
    PREFERRED_SCHEDULING_LOCATIONS = CacheNameEnum.ngCacheNamePreferredSchedulingLocations
    PRACTICE_MISC6 = CacheNameEnum.ngCacheNamePracMiscPrefs4
    USER_BASEPREF = CacheNameEnum.ngCacheNameUserPrefs2
End Enum
