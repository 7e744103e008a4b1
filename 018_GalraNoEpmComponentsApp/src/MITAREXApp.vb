' Holds configuration for a partial class: a settable misc helper, numbered base constants for
' preference groups, 1-based column positions for transaction code, rendering provider and
' location records, and a timestamp key. Callers must assign MMMisc before code relies on mcMisc,
' since nothing here sets it otherwise.
Option Explicit On

Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXApp


    Private mcMisc As GalraNo.Epm.Components.Misc.MITAREXMisc
    ''' <summary>
    ''' Bases from 1000 to 2200 step by 100, so an offset below 100 added to one base stays below
    ''' the next (1000 + 99 = 1099, under 1100).
    ''' </summary>
    Private Const mmBasePracBudgetPref As Short = 1000

    Private Const mmBasePracASPref As Short = 1100
    Private Const mmBasePracticePref As Short = 1200

    Private Const mmBasePracFormsPref As Short = 1300
    Private Const mmBasePracUDPref As Short = 1400
    Private Const mmBasePracAlertsPref As Short = 1500

    Private Const mmBasePracDefaultsPref As Short = 1600
    Private Const mmBasePracMiscPref As Short = 1700
    Private Const mmBasePracTasksPref As Short = 1800

    Private Const mmBasePracMiscPref2 As Short = 1900
    Private Const mmBaseUserPref As Short = 2000
    Private Const mmBasePracMiscPref3 As Short = 2100
    Private Const mmBasePracMiscPref4 As Short = 2200
    ''' <summary>
    ''' This second user base is far from the first (2000) and sits out of numeric order among the
    ''' other bases.
    ''' </summary>
    Private Const mmBaseUserPref2 As Short = 14000
    Private Const mmBaseASPref As Short = 3000

    Private Const mmBasePracASPref2 As Short = 3500
    Private Const mmBaseEnterprise As Short = 4000


    Private Const mmBaseASTooltipPref As Short = 6000
    Private Const mmBaseUserWLMgrDisplayPrefs As Short = 7000
    Private Const mmBasePracTaxPref As Short = 8000



    ''' <summary>
    ''' Transaction code master positions are 1-based and contiguous, 1 through 15, with no gaps or
    ''' repeats.
    ''' </summary>
    Private Const mmTranCodeMstrDesc40 As Short = 1
    Private Const mmTranCodeMstrType As Short = 2
    Private Const mmTranCodeMstrSource As Short = 3
    Private Const mmTranCodeMstrTranCodeID As Short = 4
    Private Const mmTranCodeMstrSignType As Short = 5
    Private Const mmTranCodeMstrAllowSignOverrideInd As Short = 6
    Private Const mmTranCodeMstrDeleteInd As Short = 7
    Private Const mmTranCodeMstrBadDebtOnlyInd As Short = 8
    Private Const mmTranCodeMstrDiscountInd As Short = 9
    Private Const mmTranCodeMstrInProgressInd As Short = 10
    Private Const mmTranCodeMstrContractedPayerInd As Short = 11
    Private Const mmTrancodeMstrPaymentEntryInd As Short = 12
    Private Const mmTranCodeMstrNonContractedPayerInd As Short = 13
    Private Const mmTranCodeMstrDiscNoneInd As Short = 14
    Private Const mmTranCodeMstrOptikInd As Short = 15


    ''' <summary>
    ''' Rendering provider positions are 1 and 2; location positions below run 1 through 8.
    ''' </summary>
    Private Const mmRenderingProvidersDesc30 As Short = 1
    Private Const mmRenderingProvidersProviderID As Short = 2


    Private Const mmLocationsDesc40 As Short = 1
    Private Const mmLocationsLocationID As Short = 2
    Private Const mmLocationsPos As Short = 3
    Private Const mmLocationsZip As Short = 4
    Private Const mmLocationsAddress As Short = 5
    Private Const mmLocationsPhone As Short = 6
    Private Const mmLocationsDirections As Short = 7
    Private Const mmLocationSearchAheadInd As Short = 8

    ''' <summary>
    ''' Fixed string key, kept as a constant so every use spells it the same way.
    ''' </summary>
    Private Const mmInitTimestamp As String = "INITTS"

    ''' <summary>
    ''' Both properties expose msPracticeID and msUserID read-only.
    ''' </summary>
    Public ReadOnly Property PracticeID() As String
        Get
            PracticeID = Me.msPracticeID
        End Get
    End Property
    Public ReadOnly Property UserID() As String
        Get
            UserID = Me.msUserID
        End Get
    End Property

    ''' <summary>
    ''' Write-only injection point; until it is set, mcMisc stays Nothing.
    ''' </summary>
    Public WriteOnly Property MMMisc() As MITAREXMisc
        Set(ByVal viMisc As MITAREXMisc)
            Me.mcMisc = viMisc
        End Set
    End Property
    Private meCacheName As CacheNameEnum
End Class
