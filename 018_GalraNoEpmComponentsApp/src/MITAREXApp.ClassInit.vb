' Keeps per-cache state and reports initialization as successful only when the dynamic schedule
' cache entry has a non-blank table name.
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXApp

    Private msPracticeID As String = String.Empty
    Private msUserID As String = String.Empty
    ''' <summary>
    ''' The upper bound is the CacheNameEnum value count, so the array has one more element than
    ''' that count.
    ''' </summary>
    Private matCache(System.Enum.GetValues(GetType(CacheNameEnum)).Length) As CacheType



    '************************************************************************************************************
    ' CLASS FUNCTIONS
    '************************************************************************************************************
    Public Function AppClassInit() As Boolean




        ' OrElse skips Trim when sTable is Nothing, so both Nothing and whitespace-only names
        ' return False.
        If matCache(CacheNameEnum.DynamicSchedule).sTable Is Nothing OrElse matCache(CacheNameEnum.DynamicSchedule).sTable.Trim.Length <= 0 Then
            Return False
        End If

        Return True
    End Function


End Class
