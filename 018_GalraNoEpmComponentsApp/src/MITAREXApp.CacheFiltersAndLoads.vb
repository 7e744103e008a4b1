' Keeps the run-time configuration cache held in the shared matCache array. It writes each entry's
' SQL filter text from the current practice, user and enterprise. It rolls entries back to their
' initial timestamp and zero timer on request, and it copies stored rows into caller arrays.
' InitWhere and ResetCache touch only the entry fields sLastTimestamp, lLastTimer, sWhere and
' sTable. The Load methods run no query: they read an entry's iLastRows and its asRaw grid and
' return a String array laid out as (column, row) from index 1, trimmed to the rows kept, or a
' single (0, 0) element when nothing is returned.
Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXApp

    '**************************************************************************
    '* Declarations which apply to the run time caching of configuration data
    '**************************************************************************

    Public Sub InitWhere()
        '**************************************************************************
        '* Purpose: Loads/Initializes cache tables where conditions.
        '*
        '* Inputs:  none
        '* Returns:
        '**************************************************************************

        'Set the default practice and user Id's

        msPracticeID = mcMisc.PracticeID
        ' The practice and user are also stored in msPracticeID and msUserID, but every filter
        ' below reads mcMisc directly. Each filter is a finished string built once, so if the
        ' practice or user changes, this method has to run again for the filters to follow.
        msUserID = mcMisc.User

        ' Each entry gets the same three assignments: the initial timestamp, a zero timer and a
        ' WHERE clause with the value pasted between single quotes. The entries from here through
        ' PRACTICE_TAX all receive the identical practice filter; for practice 42 the text is:
        ' Where practice_id = '42'.
        With matCache(CacheIndex.PRACTICE_MSTR)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MSTR_AS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MSTR_AS2)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MSTR_ENTERPRISE)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_FORMSTMT)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_UD)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_ALERTS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_TASKS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_DEFAULTS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MISC)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MISC2)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MISC5)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_MISC6)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With
        With matCache(CacheIndex.PRACTICE_TAX)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "'"
        End With

        ' The three user-scoped entries filter on the user alone, for example Where user_id = '7',
        ' so their rows are not narrowed by practice.
        With matCache(CacheIndex.USER_PREF)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where user_id = '" & mcMisc.User & "'"
        End With
        With matCache(CacheIndex.USER_BASEPREF)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where user_id = '" & mcMisc.User & "'"
        End With
        With matCache(CacheIndex.WATCHLIST_DISPLAYPREF)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where user_id = '" & mcMisc.User & "'"
        End With
        ' The enterprise master entry is the only one keyed on mcMisc.EnterpriseID, and its clause
        ' starts with a lower-case where.
        With matCache(CacheIndex.ENTERPRISE_MSTR)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "where enterprise_id = '" & mcMisc.EnterpriseID & "'"
        End With
        ' The scheduler preference entries combine both keys, so each practice and user pair gets
        ' its own rows: Where practice_id = '42' and user_id = '7'.
        With matCache(CacheIndex.APPOINTMENT_SCHEDULER)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "' and user_id = '" & mcMisc.User & "'"
        End With
        With matCache(CacheIndex.APPOINTMENT_SCHEDULER_TOOLTIP)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "Where practice_id = '" & mcMisc.PracticeID & "' and user_id = '" & mcMisc.User & "'"
        End With
        ' The clause names provider_practice_mstr and provider_mstr and equates their provider_id
        ' columns, so the table list for this entry must include both tables. It keeps attending
        ' providers of the current practice and drops rows whose delete indicator is 'Y' in either
        ' table; a NULL indicator counts as not deleted.
        With matCache(CacheIndex.ATTENDING_PROVIDERS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "where practice_id = '" & mcMisc.PracticeID & "' and attending_ind = 'Y' and provider_practice_mstr.provider_id = provider_mstr.provider_id and (provider_practice_mstr.delete_ind IS NULL OR provider_practice_mstr.delete_ind <> 'Y') And (provider_mstr.delete_ind IS NULL OR provider_mstr.delete_ind <> 'Y') "
        End With
        ' Same clause text as ATTENDING_PROVIDERS; ResetCache resets the two entries together, and
        ' LoadRenderingProviders reads them for different modes.
        With matCache(CacheIndex.ATTENDING_PROVIDERS_ALL)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "where practice_id = '" & mcMisc.PracticeID & "' and attending_ind = 'Y' and provider_practice_mstr.provider_id = provider_mstr.provider_id and (provider_practice_mstr.delete_ind IS NULL OR provider_practice_mstr.delete_ind <> 'Y') And (provider_mstr.delete_ind IS NULL OR provider_mstr.delete_ind <> 'Y') "
        End With
        ' The aliases l and lpx are not declared in this clause. The table text of this entry must
        ' define them, as the scheduling entry below does with location_mstr l and
        ' practice_location_xref lpx. The clause keeps locations linked to the current practice
        ' that are not marked deleted.
        With matCache(CacheIndex.LOCATIONS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            .sWhere = "where l.location_id = lpx.location_id  and lpx.practice_id = '" & mcMisc.PracticeID & "' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
        End With
        ' In the first branch this entry also rewrites sTable, so the joins that carry the
        ' practice and user move into the table text instead of the WHERE clause.
        With matCache(CacheIndex.SCHEDULING_LOCATIONS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            ' For a String, comparing with Nothing treats Nothing as an empty string. This branch
            ' therefore runs when a practice ID is present, and the Else branch runs when it is
            ' Nothing or empty.
            If mcMisc.PracticeID <> Nothing Then
                ' The left join attaches the user's non-deleted preference row only where one
                ' exists, so locations without a preference still come back, with NULL ulp
                ' columns. The inner join to practice_location_xref limits locations to the
                ' current practice.
                .sTable = "location_mstr l left join user_location_preferences ulp on ulp.practice_id = '" & mcMisc.PracticeID & "' and ulp.location_id = l.location_id and ulp.user_id = " & mcMisc.User & "AND (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') " &
                            "join practice_location_xref lpx on lpx.practice_id = '" & mcMisc.PracticeID & "' AND lpx.location_id = l.location_id "
                ' With the joins already in sTable, the filter only has to keep schedulable
                ' locations that are not deleted.
                .sWhere = "where l.location_schedulable_ind='Y' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
            Else
                ' This branch builds the result without join syntax. The clause begins with the
                ' conditions for a first select and then appends a UNION and a complete second
                ' select, so sWhere carries the rest of the query rather than only a condition.
                .sWhere = "         WHERE   lpx.practice_id = '" & mcMisc.PracticeID & "' "
                .sWhere = .sWhere & "AND    lpx.location_id = l.location_id "
                .sWhere = .sWhere & "AND    lpx.location_id = ulp.location_id "
                .sWhere = .sWhere & "AND    lpx.practice_id = ulp.practice_id "
                .sWhere = .sWhere & "and     (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
                .sWhere = .sWhere & "and     l.location_schedulable_ind = 'Y' "
                .sWhere = .sWhere & "and     ulp.user_id = " & mcMisc.User & " "
                .sWhere = .sWhere & "AND    (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') "
                ' The second select must list the same number of columns, in the same order and
                ' with compatible types, as the select this clause completes, or the UNION fails.
                ' It gives each of its locations a fixed seq_nbr of 1.
                .sWhere = .sWhere & "UNION "
                .sWhere = .sWhere & "select l.location_name, "
                .sWhere = .sWhere & "       l.location_id, "
                .sWhere = .sWhere & "       1 as 'seq_nbr',l.zip,l.address_line_1,l.address_line_2,l.city,l.state,l.zip,l.country_id,l.phone,l.ud_directions "
                .sWhere = .sWhere & "from   location_mstr l,"
                .sWhere = .sWhere & "       practice_location_xref lpx "
                .sWhere = .sWhere & "where  lpx.practice_id = '" & mcMisc.PracticeID & "' "
                .sWhere = .sWhere & "AND    lpx.location_id = l.location_id "
                .sWhere = .sWhere & "and    (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
                .sWhere = .sWhere & "and    l.location_schedulable_ind = 'Y' "
                .sWhere = .sWhere & "and    l.location_id not IN (  select l.location_id "
                .sWhere = .sWhere & "                               from    user_location_preferences ulp "
                .sWhere = .sWhere & "                               where   lpx.practice_id = '" & mcMisc.PracticeID & "' "
                .sWhere = .sWhere & "                               AND     lpx.practice_id = ulp.practice_id "
                .sWhere = .sWhere & "                               and     (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
                .sWhere = .sWhere & "                               AND     (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') "
                .sWhere = .sWhere & "                               and     l.location_schedulable_ind = 'Y' "
                .sWhere = .sWhere & "                               and     ulp.user_id = " & mcMisc.User & ")"
            End If
        End With
        'set PreferredLocations cache
        With matCache(CacheIndex.USER_LOCATIONS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            ' Only locations with a non-deleted preference row for this user in the current
            ' practice pass, because ulp is matched on practice, user and location. The table text
            ' for this entry must define the aliases l, lpx and ulp.
            .sWhere = "where l.location_id = lpx.location_id and ulp.practice_id = '" & mcMisc.PracticeID & "' and ulp.practice_id = lpx.practice_id and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') and " &
                        "(ulp.practice_id = '" & mcMisc.PracticeID & "' and ulp.user_id = '" & mcMisc.User & "' and ulp.location_id = l.location_id ) AND (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y')"

        End With
        ' Follows the same two-branch pattern as SCHEDULING_LOCATIONS, but is narrowed to the
        ' user's own preferences.
        With matCache(CacheIndex.PREFERRED_SCHEDULING_LOCATIONS)
            .sLastTimestamp = mmInitTimestamp
            .lLastTimer = 0
            If mcMisc.PracticeID <> Nothing Then
                ' The join to user_location_preferences is inner here, so a location with no
                ' preference row for this user drops out instead of returning with NULL preference
                ' columns. This is the only difference from the scheduling entry's table text.
                .sTable = "location_mstr l inner join user_location_preferences ulp on ulp.practice_id = '" & mcMisc.PracticeID & "' and ulp.location_id = l.location_id and ulp.user_id = " & mcMisc.User & "AND (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') " &
                            "join practice_location_xref lpx on lpx.practice_id = '" & mcMisc.PracticeID & "' AND lpx.location_id = l.location_id "
                .sWhere = "where l.location_schedulable_ind='Y' and (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
            Else
                ' The fallback clause matches the first half of the scheduling entry's fallback
                ' but adds no UNION, so locations without a preference row are not returned.
                .sWhere = "         WHERE   lpx.practice_id = '" & mcMisc.PracticeID & "' "
                .sWhere = .sWhere & "AND    lpx.location_id = l.location_id "
                .sWhere = .sWhere & "AND    lpx.location_id = ulp.location_id "
                .sWhere = .sWhere & "AND    lpx.practice_id = ulp.practice_id "
                .sWhere = .sWhere & "and     (l.delete_ind IS NULL OR l.delete_ind <> 'Y') "
                .sWhere = .sWhere & "and     l.location_schedulable_ind = 'Y' "
                .sWhere = .sWhere & "and     ulp.user_id = " & mcMisc.User & " "
                .sWhere = .sWhere & "AND    (ulp.delete_ind IS NULL OR ulp.delete_ind <> 'Y') "
            End If
        End With
    End Sub

    ''' <summary>
    ''' Each case sets only the timestamp and timer of its entries back to the values InitWhere gave
    ''' them. sWhere and sTable are left as they are, so the filters for the current practice and
    ''' user survive a reset. An ID with no case changes nothing, and eCacheID is only read even
    ''' though it is passed ByRef.
    ''' </summary>
    Public Sub ResetCache(ByRef eCacheID As PrefCacheID)
        '**************************************************************************
        '* Purpose: Forces a recache of specified cache data during next
        '*          retrieval request for the same data.
        '*
        '* Inputs:  eCacheID      (Input Required) Identifies the data to be
        '*                        recached.
        '*
        '* Returns:
        '**************************************************************************

        Select Case eCacheID
            ' One practice ID resets all fourteen practice-scoped entries at once. This is the
            ' same list that InitWhere gives the practice-only filter.
            Case PrefCacheID.mmCacheIDPracMstrPrefs
                matCache(CacheIndex.PRACTICE_MSTR).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MSTR).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MSTR_AS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MSTR_AS).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MSTR_AS2).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MSTR_AS2).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MSTR_ENTERPRISE).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MSTR_ENTERPRISE).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_FORMSTMT).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_FORMSTMT).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_UD).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_UD).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_ALERTS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_ALERTS).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_TASKS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_TASKS).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_DEFAULTS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_DEFAULTS).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MISC).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MISC).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MISC2).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MISC2).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MISC5).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MISC5).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_MISC6).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_MISC6).lLastTimer = 0
                matCache(CacheIndex.PRACTICE_TAX).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PRACTICE_TAX).lLastTimer = 0
            ' User preferences also reset the watch-list display entry. USER_BASEPREF has its own
            ' ID below, even though InitWhere filters all three user entries the same way.
            Case PrefCacheID.mmCacheIDUserPrefs
                matCache(CacheIndex.USER_PREF).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.USER_PREF).lLastTimer = 0
                matCache(CacheIndex.WATCHLIST_DISPLAYPREF).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.WATCHLIST_DISPLAYPREF).lLastTimer = 0
            Case PrefCacheID.mmCacheIDUserBasePrefs
                matCache(CacheIndex.USER_BASEPREF).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.USER_BASEPREF).lLastTimer = 0
            Case PrefCacheID.mmCacheIDASPrefs
                matCache(CacheIndex.APPOINTMENT_SCHEDULER).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.APPOINTMENT_SCHEDULER).lLastTimer = 0
            Case PrefCacheID.mmCacheIDASTooltipPrefs
                matCache(CacheIndex.APPOINTMENT_SCHEDULER_TOOLTIP).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.APPOINTMENT_SCHEDULER_TOOLTIP).lLastTimer = 0
            ' TRAN_CODE_MSTR is reset here but receives no filter from InitWhere, so its sWhere is
            ' not changed by either method.
            Case PrefCacheID.mmCacheIDTranCodeMstr
                matCache(CacheIndex.TRAN_CODE_MSTR).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.TRAN_CODE_MSTR).lLastTimer = 0
            ' Both attending-provider entries reset together, so neither of the two entries that
            ' LoadRenderingProviders reads keeps its old timestamp while the other is reset.
            Case PrefCacheID.mmCacheIDAttendingProviders
                matCache(CacheIndex.ATTENDING_PROVIDERS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.ATTENDING_PROVIDERS).lLastTimer = 0
                matCache(CacheIndex.ATTENDING_PROVIDERS_ALL).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.ATTENDING_PROVIDERS_ALL).lLastTimer = 0
            Case PrefCacheID.mmCacheIDLocations
                matCache(CacheIndex.LOCATIONS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.LOCATIONS).lLastTimer = 0
            Case PrefCacheID.mmCacheIDSchedulingLocations
                matCache(CacheIndex.SCHEDULING_LOCATIONS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.SCHEDULING_LOCATIONS).lLastTimer = 0
            Case PrefCacheID.mmCacheIDPreferredLocations
                matCache(CacheIndex.USER_LOCATIONS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.USER_LOCATIONS).lLastTimer = 0
            Case PrefCacheID.mmCacheIDPreferredSchedulingLocations
                matCache(CacheIndex.PREFERRED_SCHEDULING_LOCATIONS).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.PREFERRED_SCHEDULING_LOCATIONS).lLastTimer = 0
            Case PrefCacheID.mmCacheIDEnterprise
                matCache(CacheIndex.ENTERPRISE_MSTR).sLastTimestamp = mmInitTimestamp
                matCache(CacheIndex.ENTERPRISE_MSTR).lLastTimer = 0

        End Select

    End Sub

    ''' <summary>
    ''' Copies rows of the TRAN_CODE_MSTR entry into asCacheData, choosing the filter and columns by
    ''' eCacheMode. The result is indexed (column, row) with index 0 of both dimensions unused.
    ''' sParm1, sParm2 and sParm3 stand for different fields in different modes, so each case below
    ''' states what it compares them with. Rows keep the cache order, and any previous contents of
    ''' the array are discarded by the ReDim.
    ''' </summary>
    Public Sub LoadTranCodeMstr(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode, ByRef sParm1 As String, ByRef sParm2 As String, Optional ByRef sParm3 As String = "")
        '**************************************************************************
        '* Purpose: loads the tran_code_mstr
        '*
        '* Inputs:  asCacheData()  (Output Required) Array to return tran codes
        '*                           based on the inputs below
        '*         eCacheMode      (Input Required) Indicates the form of the
        '*                           retrieved data (mmCacheModeTranCodeMstr0
        '*                           through mmCacheModeTranCodeMstr6)
        '*         sParm1    (Input) first filter value
        '*         sParm2    (Input) second filter value
        '*         sParm3    (Input Optional) third filter value
        '*
        '* Returns:
        '**************************************************************************

        Dim lRows As Short
        Dim lRow As Short
        Dim lColumn As Short
        Dim lCurrentRow As Short
        Dim iValueColumns As Short

        ' The row count comes from the entry's iLastRows, held in Short counters. When it is zero
        ' or less, no case runs and the method returns the (0, 0) array.
        lRows = matCache(CacheIndex.TRAN_CODE_MSTR).iLastRows
        lCurrentRow = 0
        If lRows > 0 Then

            Select Case eCacheMode

                ' Mode 0 applies no filter at all, not even the delete indicator, so every cached
                ' row is returned with its description and ID.
                Case CacheMode.mmCacheModeTranCodeMstr0
                    iValueColumns = 2
                    ' The array is first sized for every cached row, because the number of matches
                    ' is unknown until the loop ends; the final ReDim Preserve trims it. Rows are
                    ' the second dimension because ReDim Preserve can only change the last one.
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        lCurrentRow = lCurrentRow + 1

                        asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                        asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                    Next lRow

                ' Mode 1 returns description and ID only. sParm3 switches between the
                ' payment-entry exclusion and the plain type filter.
                Case CacheMode.mmCacheModeTranCodeMstr1
                    iValueColumns = 2
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        ' With sParm3 = "P", a row must match type sParm1 and source sParm2
                        ' exactly, must not be deleted, and must not be flagged 'Y' for payment
                        ' entry.
                        If sParm3 = "P" Then
                            If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) = sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTrancodeMstrPaymentEntryInd, lRow) <> "Y" Then
                                lCurrentRow = lCurrentRow + 1

                                asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                                asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                            End If
                        Else
                            ' A two-character sParm1 is treated as two alternative types. With
                            ' sParm1 = "AB", a row of type A or type B passes, provided its source
                            ' equals sParm2 and it is not deleted. Any other length is compared as
                            ' a whole in the Else branch.
                            If sParm1.Length = 2 Then
                                If (matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) = sParm1.Substring(0, 1) Or matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) = sParm1.Substring(1, 1)) And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                                    lCurrentRow = lCurrentRow + 1

                                    asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                                    asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                                End If
                            Else
                                If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) = sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                                    lCurrentRow = lCurrentRow + 1

                                    asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                                    asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                                End If

                            End If

                        End If
                    Next lRow

                ' Mode 2 uses the plain type, source and not-deleted filter and returns eight
                ' columns: description, ID, sign type, then five indicator columns in the order
                ' assigned below.
                Case CacheMode.mmCacheModeTranCodeMstr2
                    iValueColumns = 8
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) = sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                            lCurrentRow = lCurrentRow + 1

                            asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                            asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                            asCacheData(3, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSignType, lRow)
                            asCacheData(4, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrAllowSignOverrideInd, lRow)
                            asCacheData(5, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrBadDebtOnlyInd, lRow)
                            asCacheData(6, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTrancodeMstrPaymentEntryInd, lRow)
                            asCacheData(7, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrInProgressInd, lRow)
                            asCacheData(8, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrOptikInd, lRow)
                        End If
                    Next lRow

                ' Mode 3 returns fourteen columns: description, ID, type, sign type, then ten
                ' indicator columns in the order assigned below.
                Case CacheMode.mmCacheModeTranCodeMstr3
                    iValueColumns = 14
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        ' The type test is inverted here: sParm1 names the type to exclude. With
                        ' sParm1 = "X", every non-deleted row of source sParm2 whose type is not X
                        ' is returned, which is why the type itself is copied into column 3.
                        If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) <> sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                            lCurrentRow = lCurrentRow + 1

                            asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                            asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                            asCacheData(3, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow)
                            asCacheData(4, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSignType, lRow)
                            asCacheData(5, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrAllowSignOverrideInd, lRow)
                            asCacheData(6, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrBadDebtOnlyInd, lRow)
                            asCacheData(7, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDiscountInd, lRow)
                            asCacheData(8, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrInProgressInd, lRow)
                            asCacheData(9, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrContractedPayerInd, lRow)
                            asCacheData(10, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTrancodeMstrPaymentEntryInd, lRow)
                            asCacheData(11, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrInProgressInd, lRow)
                            asCacheData(12, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrNonContractedPayerInd, lRow)
                            asCacheData(13, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDiscNoneInd, lRow)
                            asCacheData(14, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrOptikInd, lRow)
                        End If
                    Next lRow

                ' Mode 4 uses the same exclusion filter as mode 3 but returns only description, ID
                ' and type.
                Case CacheMode.mmCacheModeTranCodeMstr4
                    iValueColumns = 3
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) <> sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                            lCurrentRow = lCurrentRow + 1

                            asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                            asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                            asCacheData(3, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow)
                        End If
                    Next lRow

                Case CacheMode.mmCacheModeTranCodeMstr5
                    iValueColumns = 2
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        ' Mode 5 adds a fourth condition: the bad-debt-only indicator must equal
                        ' sParm3, so the caller passes the indicator value to select.
                        If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrType, lRow) = sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrBadDebtOnlyInd, lRow) = sParm3 Then
                            lCurrentRow = lCurrentRow + 1

                            asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                            asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                        End If
                    Next lRow

                ' Mode 6 uses the parameters differently. sParm1 is compared with the source and
                ' sParm2 with the sign type, and sParm3 is optional.
                Case CacheMode.mmCacheModeTranCodeMstr6
                    iValueColumns = 5
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        ' Either test alone rejects Nothing or an empty string, so this branch
                        ' runs only when sParm3 has a value. The allow-sign-override indicator
                        ' must then equal that value.
                        If sParm3 <> Nothing AndAlso sParm3 <> vbNullString Then
                            If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSignType, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrAllowSignOverrideInd, lRow) = sParm3 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                                lCurrentRow = lCurrentRow + 1

                                asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                                asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                                asCacheData(3, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSignType, lRow)
                                asCacheData(4, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrAllowSignOverrideInd, lRow)
                                asCacheData(5, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrBadDebtOnlyInd, lRow)
                            End If
                        Else
                            ' Without sParm3, the override indicator is not filtered and the
                            ' layout changes. Bad-debt-only moves to column 4 and column 5 is
                            ' allocated but left Nothing, so callers must know which branch ran to
                            ' read the flags.
                            If matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSource, lRow) = sParm1 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSignType, lRow) = sParm2 And matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDeleteInd, lRow) <> "Y" Then
                                lCurrentRow = lCurrentRow + 1

                                asCacheData(1, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrDesc40, lRow)
                                asCacheData(2, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrTranCodeID, lRow)
                                asCacheData(3, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrSignType, lRow)
                                asCacheData(4, lCurrentRow) = matCache(CacheIndex.TRAN_CODE_MSTR).asRaw(mmTranCodeMstrBadDebtOnlyInd, lRow)
                            End If
                        End If
                    Next lRow
            End Select
        End If

        ' Trims the row dimension to the rows kept. With 10 cached rows and 3 matches, the array
        ' shrinks from (2, 10) to (2, 3) and keeps rows 1 to 3. When nothing matched, or
        ' eCacheMode had no case, the array becomes a single element holding Nothing, which
        ' callers can detect through an upper bound of 0.
        If lCurrentRow > 0 Then
            ReDim Preserve asCacheData(iValueColumns, lCurrentRow)
        Else
            ReDim asCacheData(0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Returns attending providers from one of two entries, depending on the mode, as description
    ''' and provider ID by row. An unknown mode or an empty entry yields the (0, 0) array.
    ''' </summary>
    Public Sub LoadRenderingProviders(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode)
        '**************************************************************************
        '* Purpose: loads the providers rendering/attending array and returns to
        '*         the caller
        '*
        '* Inputs:  asCacheData()  (Output Required) Array to return rendering
        '*                           providers based on
        '*                           above inputs
        '*         eCacheMode      (Input Required) Indicates the form of the
        '*                           retrieved data in the following cases:
        '*                           mmCacheModeAttendingProviders0 - attending providers
        '*                              for a specific practice
        '*                           mmCacheModeAttendingProviders1 - attending providers
        '*                              for the triage provider search screen
        '*
        '* Returns:
        '**************************************************************************

        Dim lRows As Short
        Dim lRow As Short
        Dim lColumn As Short
        Dim iValueColumns As Short
        Dim lCurrentRow As Short
        lCurrentRow = 0


        ' Unlike the other loaders, this method reads the row count inside each case, because each
        ' mode reads a different cache entry.
        Select Case eCacheMode

            Case CacheMode.mmCacheModeAttendingProviders0
                lRows = matCache(CacheIndex.ATTENDING_PROVIDERS).iLastRows
                If lRows > 0 Then

                    iValueColumns = 2
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        lCurrentRow = lCurrentRow + 1

                        asCacheData(1, lCurrentRow) = matCache(CacheIndex.ATTENDING_PROVIDERS).asRaw(mmRenderingProvidersDesc30, lRow)
                        asCacheData(2, lCurrentRow) = matCache(CacheIndex.ATTENDING_PROVIDERS).asRaw(mmRenderingProvidersProviderID, lRow)
                    Next lRow
                End If

            ' Mode 1 reads ATTENDING_PROVIDERS_ALL, whose filter InitWhere sets to the same text
            ' as the entry that mode 0 reads.
            Case CacheMode.mmCacheModeAttendingProviders1
                lRows = matCache(CacheIndex.ATTENDING_PROVIDERS_ALL).iLastRows
                If lRows > 0 Then

                    ' Three columns are allocated but only description and ID are written, so
                    ' column 3 of each row stays Nothing.
                    iValueColumns = 3
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        lCurrentRow = lCurrentRow + 1

                        asCacheData(1, lCurrentRow) = matCache(CacheIndex.ATTENDING_PROVIDERS_ALL).asRaw(mmRenderingProvidersDesc30, lRow)
                        asCacheData(2, lCurrentRow) = matCache(CacheIndex.ATTENDING_PROVIDERS_ALL).asRaw(mmRenderingProvidersProviderID, lRow)
                    Next lRow
                End If

        End Select

        ' No row is filtered, so lCurrentRow equals lRows here and the Preserve keeps the same
        ' size. The branch matters only for choosing the (0, 0) result when nothing was copied.
        If lCurrentRow > 0 Then
            ReDim Preserve asCacheData(iValueColumns, lCurrentRow)
        Else
            ReDim asCacheData(0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Copies every row of the LOCATIONS entry as description, location ID and the mmLocationsPos
    ''' column, without filtering. The layout follows the same (column, row) convention as the other
    ''' loaders.
    ''' </summary>
    Public Sub LoadLocations(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode)
        '**************************************************************************
        '* Purpose: loads the location table
        '*
        '* Inputs:  asCacheData()  (Output Required) Array to return location based on
        '*                           above inputs
        '*         eCacheMode      (Input Required) Indicates the form of the
        '*                           retrieved data in the following cases:
        '*                           mmCacheModeLocations0 - all info for location
        '*
        '* Returns:
        '**************************************************************************

        Dim lRows As Short
        Dim lRow As Short
        Dim lColumn As Short
        Dim lCurrentRow As Short
        Dim iValueColumns As Short

        ' Any mode other than mmCacheModeLocations0, or an empty entry, leaves lCurrentRow at 0
        ' and produces the (0, 0) array.
        lRows = matCache(CacheIndex.LOCATIONS).iLastRows
        lCurrentRow = 0

        If lRows > 0 Then

            Select Case eCacheMode

                Case CacheMode.mmCacheModeLocations0
                    iValueColumns = 3
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        lCurrentRow = lCurrentRow + 1
                        ' Rows are copied one to one, so lCurrentRow always equals lRow inside
                        ' this loop.
                        asCacheData(1, lCurrentRow) = matCache(CacheIndex.LOCATIONS).asRaw(mmLocationsDesc40, lRow)
                        asCacheData(2, lCurrentRow) = matCache(CacheIndex.LOCATIONS).asRaw(mmLocationsLocationID, lRow)
                        asCacheData(3, lCurrentRow) = matCache(CacheIndex.LOCATIONS).asRaw(mmLocationsPos, lRow)
                    Next lRow
            End Select
        End If

        If lCurrentRow > 0 Then
            ReDim Preserve asCacheData(iValueColumns, lCurrentRow)
        Else
            ReDim asCacheData(0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Has the same layout and behaviour as LoadLocations but reads the USER_LOCATIONS entry, which
    ''' InitWhere limits to locations with a preference row for the current user and practice.
    ''' </summary>
    Public Sub LoadPreferredLocations(ByRef asCacheData(,) As String, ByRef eCacheMode As CacheMode)
        '**************************************************************************
        '* Purpose: loads the location table
        '*
        '* Inputs:  asCacheData()  (Output Required) Array to return location based on
        '*                           above inputs
        '*         eCacheMode      (Input Required) Indicates the form of the
        '*                           retrieved data in the following cases:
        '*                           mmCacheModePreferredLocations - all the locations for
        '*                                                              the user
        '*
        '* Returns:
        '**************************************************************************

        Dim lRows As Short
        Dim lRow As Short
        Dim lColumn As Short
        Dim lCurrentRow As Short
        Dim iValueColumns As Short

        lRows = matCache(CacheIndex.USER_LOCATIONS).iLastRows
        lCurrentRow = 0

        If lRows > 0 Then

            Select Case eCacheMode

                Case CacheMode.mmCacheModePreferredLocations
                    iValueColumns = 3
                    ReDim asCacheData(iValueColumns, lRows)

                    'for all the rows fetched by the API, loop through and
                    'store the appropriate columns of data into the Array

                    For lRow = 1 To lRows
                        lCurrentRow = lCurrentRow + 1
                        ' The mmLocations column constants index this entry too, so USER_LOCATIONS
                        ' rows must hold description, ID and the Pos value in the same asRaw
                        ' columns as LOCATIONS.
                        asCacheData(1, lCurrentRow) = matCache(CacheIndex.USER_LOCATIONS).asRaw(mmLocationsDesc40, lRow)
                        asCacheData(2, lCurrentRow) = matCache(CacheIndex.USER_LOCATIONS).asRaw(mmLocationsLocationID, lRow)
                        asCacheData(3, lCurrentRow) = matCache(CacheIndex.USER_LOCATIONS).asRaw(mmLocationsPos, lRow)
                    Next lRow
            End Select
        End If

        ' Because every row is copied, the trim leaves the size unchanged when rows exist. The
        ' Else branch returns the (0, 0) array for an empty entry or any other mode.
        If lCurrentRow > 0 Then
            ReDim Preserve asCacheData(iValueColumns, lCurrentRow)
        Else
            ReDim asCacheData(0, 0)
        End If

    End Sub
End Class
