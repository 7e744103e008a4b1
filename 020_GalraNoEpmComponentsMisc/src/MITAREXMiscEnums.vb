''' <summary>
''' The application a MITAREXMisc (and 021's database objects) is working for.
''' </summary>
Public Enum SourceApplication
    ngSourceUndefined = 0
End Enum

''' <summary>
''' Icon shown by NGCustomMessageBox.
''' </summary>
Public Enum NGMessageBoxIcon
    None = 0
    Information
    Question
    Warning
    [Error]
End Enum

''' <summary>
''' Back colours GetCustomColor maps to a Color.
''' </summary>
Public Enum ControlBackColors
    mmNotePadYellow = 0
End Enum

''' <summary>
''' Claim types; the ClaimType property maps each to its billing code.
''' </summary>
Public Enum ClaimTypeEnum
    ngClaimTypeSelfpay = 0
    ngClaimTypeCentralCertification
    ngClaimTypeOtherNonFederal
    ngClaimTypePreferredProviderOrg
    ngClaimTypePointofService
    ngClaimTypeExclusiveProviderOrg
    ngClaimTypeIndemnityInsurance
    ngClaimTypeHMOMedicareRisk
    ngClaimTypeAutomobileMedical
    ngClaimTypeBlueCrossBlueShield
    ngClaimTypeChampus
    ngClaimTypeCommercialInsurance
    ngClaimTypeDisability
    ngClaimTypeHMO
    ngClaimTypeLiability
    ngClaimTypeLiabilityMedical
    ngClaimTypeMedicarePartB
    ngClaimTypeMedicaid
    ngClaimTypeOtherFederalProgram
    ngClaimTypeTitleV
    ngClaimTypeVeteranAdministrationPlan
    ngClaimTypeWorkersCompHealthClaim
    ngClaimTypeMutuallyDefined
End Enum

''' <summary>
''' Insurance types; the InsuranceType property maps each to its code.
''' </summary>
Public Enum InsuranceTypeEnum
    ngInsTypeMedigapPartB = 0
    ngInsTypeAutoInsurancePolicy
    ngInsTypeCommercial
    ngInsTypeMedicareConditionalPrimary
    ngInsTypeGroupPolicy
    ngInsTypeHMO
    ngInsTypeIndividualPolicy
    ngInsTypeLongTermPolicy
    ngInsTypeLitigation
    ngInsTypeMedicarePartB
    ngInsTypeMedicaid
    ngInsTypeMedicarePrimary
    ngInsTypeOther
    ngInsTypePersonalPayemnt
    ngInsTypeSupplementalPolicy
    ngInsTypeMedicareSecWorkingAgeBeneficiary
    ngInsTypeMedicareSecEndStageRenal
    ngInsTypeMedicareSecNoFault
    ngInsTypeMedicareSecWorkersComp
    ngInsTypeMedicareSecPublicHealth
    ngInsTypeMedicareSecBlackLung
    ngInsTypeMedicareSecVeteransAdmin
    ngInsTypeMedicareSecDisabledBene
    ngInsTypeMedicareSecOtherLiability
End Enum

''' <summary>
''' Universal preferences (preference_list.preference_id) read by GetUniversalPreference.
''' BenefitInfo's preference_id is not in this tree: 0 is a stand-in number, which matches no row,
''' so MISCDataAccess.GetUniversalPreferenceValue reports it enabled.
''' </summary>
Public Enum UniversalPreferenceKeyID
    BenefitInfo
End Enum

''' <summary>
''' Patient portal enrollment status (pxp_enrollments.enrollment_status). NoPerson is the -1
''' MISCDataAccess.GetPPEnrollmentStatus returns for no person or no portal; 0 is no enrollment row.
''' </summary>
Public Enum iEnrollmentStatus
    NoPerson = -1
    NotEnrolled = 0
    PendingUserAcct = 1
    Enrolled = 2
    Deactivated = 3
    AccountDeleted = 4
    Declined = 5
    Deferred = 6
End Enum
