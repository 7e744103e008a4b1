Imports GalraNo.Epm.Components.Misc

Partial Public Class MITAREXApp

#Region "Cache attributes"

    ''' <summary>
    ''' One entry per cache, held in matCache. Array members start as Nothing until sized. Because
    ''' this is a value type, changes must go through matCache(eCacheName).field directly. Assigning
    ''' an entry to a local variable and changing that only alters the copy's scalar fields.
    ''' </summary>
    Public Structure CacheType
        Dim sTable As String
        Dim sColumns As String
        Dim sWhere As String
        Dim sOrderBy As String
        Dim sLastTimestamp As String
        ''' <summary>
        ''' Used as the row count that the Load methods copy, so it must not exceed the second bound
        ''' of asRaw. As a Short it caps at 32767.
        ''' </summary>
        Dim iLastRows As Short
        Dim lLastTimer As Integer
        ''' <summary>
        ''' Read one element at a time by GetFormat, with its upper bound reported by
        ''' GetFormatUBound.
        ''' </summary>
        Dim aiFormat() As Short
        ''' <summary>
        ''' The first index is the column and the second is the row, as the Load methods read
        ''' asRaw(column, row). Index 0 of each dimension is not copied by UpdateRawArray or read by
        ''' the Load methods.
        ''' </summary>
        Dim asRaw(,) As String
        Dim avProcessed() As Object
        Dim iBase As Short    '1 to X and 0 to X-1 are the possible values.
        Dim iTimerInc As Short
        ''' <summary>
        ''' Typed as PrefCacheID but returned by GetCacheID as Short.
        ''' </summary>
        Dim iCacheID As PrefCacheID
        Dim iCacheType As Short
        Dim iKeyCount As Short
        ''' <summary>
        ''' Searched by GetCacheIndex from index 1 through iKeyCount, so element 0 is never matched.
        ''' The array must hold at least iKeyCount + 1 elements.
        ''' </summary>
        Dim atCacheIndex() As CacheIndexType
    End Structure

    ''' <summary>
    ''' sKey is the value GetCacheIndex compares with an exact string match. The index returned is
    ''' the position in atCacheIndex, not iStart or iEnd.
    ''' </summary>
    Public Structure CacheIndexType
        Dim sKey As String
        Dim iStart As Short
        Dim iEnd As Short
    End Structure

#End Region

#Region "Make sure to modify LoadMstrTable() in this module if these enumerations change."

    Private Enum FormatCopy ' Needed to avoid recursion in EnsureNotNull.
        mmFormatPhone = 5
        mmFormatFullAddress = 18
        mmFormatLongText = 53
        mmFormatInt = 9
        mmFormatNullToZero = 67
    End Enum

#End Region

#Region "Get/Set cache values"

    ''**********************************************************************
    ''   LoadSchedulingLocations()
    ''
    ''   Purpose:    Loads a data array from the given cache.
    ''               This function was created for the scheduling templates.
    ''
    ''   Inputs:
    ''               ByRef eCacheMode - Mode of the cache to load from.
    ''
    ''   Outputs:    ByRef asCacheData - Array loaded from given cache.
    ''
    ''   Notes:
    ''               Array contains same columns as the tables the cache
    ''               was created from and the same number of rows that
    ''               the query generated.
    ''
    ''               This function reflects the array into the reverse format
    ''               in which it was originally created.  This is fine since we
    ''               execute the query an reflect the array before loading the cache.
    ''
    ''               This function removes the facility bit.
    ''
    ''   Date:		04/11/05
    ''**********************************************************************
    Public Sub LoadSchedulingLocations(ByRef asCacheData As String(,), ByRef eCacheMode As CacheMode)
        Dim i As Short
        ' The row count is read once up front. Rows added to the cache after this point are not
        ' picked up by this call.
        Dim iRowCount As Short = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).iLastRows
        Dim iResultsRowsLoaded As Short = 0
        Dim iCols As Short

        ' A row count of zero or less skips loading and returns the (0, 0) array.
        If iRowCount > 0 Then

            ' Any other mode loads nothing. Execution then reaches the (0, 0) ReDim, so the
            ' caller's incoming array is always replaced, even when the cache has rows.
            Select Case eCacheMode

                Case CacheMode.mmCacheModeSchedulingLocations

                    ' Ten columns are allocated but only 1 to 7 are filled. Columns 8 to 10,
                    ' column 0 and row 0 stay Nothing, so callers see an eleven-by-(rows+1) array
                    ' with blank edges.
                    iCols = 10

                    ' 1 already added
                    ReDim asCacheData(iCols, iRowCount) ' Redims and loses results.

                    ' iRowCount comes from iLastRows, not from the bounds of asRaw. UpdateLastRows
                    ' must never set it above UBound(asRaw, 2), or the reads below throw
                    ' IndexOutOfRangeException.
                    For i = 1 To iRowCount
                        '   Add the row to the array
                        iResultsRowsLoaded += 1

                        ' Raw column 3 is never copied, so output columns 3 to 7 take raw columns
                        ' 4 to 8. For example, raw (4, 2) lands in (3, 2) and raw (8, 2) in (7,
                        ' 2).
                        asCacheData(1, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(1, i)
                        asCacheData(2, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(2, i)
                        asCacheData(3, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(4, i)
                        asCacheData(4, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(5, i)
                        asCacheData(5, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(6, i)
                        asCacheData(6, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(7, i)
                        asCacheData(7, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNameSchedulingLocations).asRaw(8, i)
                    Next i

            End Select
        End If

        '   Resize the array for the amount of data loaded
        If iResultsRowsLoaded > 0 Then
            ' ReDim Preserve may only change the last dimension, which is why rows are the second
            ' index. Here iResultsRowsLoaded always equals iRowCount, so the size does not
            ' actually change.
            ReDim Preserve asCacheData(iCols, iResultsRowsLoaded)
        Else
            '   How the empty array is referenced doesn't matter, only that
            '   when it is interrogated nothing appears to contain valid data.
            ReDim asCacheData(0, 0)
        End If

    End Sub

    ''**********************************************************************
    ''   LoadPreferredSchedulingLocations()
    ''
    ''   Purpose:    Loads a data array from the given cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheMode - Mode of the cache to load from.
    ''
    ''   Outputs:    ByRef asCacheData - Array loaded from given cache.
    ''
    ''   Notes:
    ''               Array contains same columns as the tables the cache
    ''               was created from and the same number of rows that
    ''               the query generated.
    ''
    ''               This function reflects the array into the reverse format
    ''               in which it was originally created.  This is fine since we
    ''               execute the query an reflect the array before loading the cache.
    ''
    ''               This function removes the facility bit.
    ''
    ''   Date:		02/21/13
    ''**********************************************************************
    Public Sub LoadPreferredSchedulingLocations(ByRef asCacheData As String(,), ByRef eCacheMode As CacheMode)
        Dim iRowIndex As Short
        ' The row count is read once up front. Rows added to the cache after this point are not
        ' picked up by this call.
        Dim iRowCount As Short = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).iLastRows
        Dim iResultsRowsLoaded As Short = 0
        Dim iCols As Short

        If iRowCount > 0 Then

            ' Only mmCacheModePreferredSchedulingLocations loads data. Any other mode ends with a
            ' (0, 0) array.
            Select Case eCacheMode

                Case CacheMode.mmCacheModePreferredSchedulingLocations

                    ' As in LoadSchedulingLocations, ten columns are allocated but only 1 to 7 are
                    ' filled.
                    iCols = 10

                    ' 1 already added
                    ReDim asCacheData(iCols, iRowCount) ' Redims and loses results.

                    For iRowIndex = 1 To iRowCount
                        '   Add the row to the array
                        iResultsRowsLoaded += 1

                        ' The column mapping is the same as in LoadSchedulingLocations. Raw column
                        ' 3 is dropped, and output 3 to 7 take raw 4 to 8.
                        asCacheData(1, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(1, iRowIndex)
                        asCacheData(2, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(2, iRowIndex)
                        asCacheData(3, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(4, iRowIndex)
                        asCacheData(4, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(5, iRowIndex)
                        asCacheData(5, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(6, iRowIndex)
                        asCacheData(6, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(7, iRowIndex)
                        asCacheData(7, iResultsRowsLoaded) = matCache(CacheNameEnum.ngCacheNamePreferredSchedulingLocations).asRaw(8, iRowIndex)
                    Next iRowIndex

            End Select
        End If

        '   Resize the array for the amount of data loaded
        If iResultsRowsLoaded > 0 Then
            ' Only the last dimension may change under Preserve. iResultsRowsLoaded equals
            ' iRowCount here, so the size is unchanged.
            ReDim Preserve asCacheData(iCols, iResultsRowsLoaded)
        Else
            '   How the empty array is referenced doesn't matter, only that
            '   when it is interrogated nothing appears to contain valid data.
            ReDim asCacheData(0, 0)
        End If

    End Sub

    ''**********************************************************************
    ''   GetCacheIndex()
    ''
    ''   Purpose:    Gets index based on key in tranformation caches
    ''
    ''   Inputs:     ByRef tCache - Cache to use for lookup
    ''               ByRef sKey - Unique key to use for lookup
    ''
    ''   Outputs:    Returns index (0 indicates bad lookup value
    ''
    ''   Notes:      When adding transformation caches to cache manager
    ''               be sure to include KeyIndex stored procedure at
    ''               the bottom of the list usp_generate_lookup_results
    ''
    ''   Date:		02/15/05
    ''**********************************************************************
    Private Function GetCacheIndex(ByRef tCache As CacheType, ByRef sKey As String) As Short
        ' Scans from 1 and stops at the first match, so duplicate keys resolve to the lowest
        ' index. Returns 0 when nothing matches, including when iKeyCount is 0.
        Dim i As Short
        Dim iReturn As Short = 0
        Dim j As Short

        With tCache
            j = tCache.iKeyCount
            ' j captures iKeyCount once, so the loop bound is fixed before the scan starts.
            For i = 1 To j
                If tCache.atCacheIndex(i).sKey = sKey Then
                    iReturn = i
                    Exit For
                End If
            Next i
        End With

        ' 0 doubles as the not-found result, which is why index 0 of atCacheIndex is never used
        ' for a key.
        GetCacheIndex = iReturn

    End Function

    ''**********************************************************************
    ''   UpdateRawArray()
    ''
    ''   Purpose:    Updates the Raw Array of a cache.
    ''
    ''   Inputs:
    ''               ByRef asRaw - Array to stick in the cache's asRaw member.
    ''               ByRef eCacheName - Cache to stick it in.
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Sub UpdateRawArray(ByRef eCacheName As CacheNameEnum, ByRef asRaw As String(,))
        Dim iRowIndex As Short
        Dim iColIndex As Short

        '   Redim asRaw to fit
        ReDim matCache(eCacheName).asRaw(UBound(asRaw, 1), UBound(asRaw, 2))

        ' The loop counters are Short, so a source bound above 32767 throws OverflowException.
        For iRowIndex = 1 To UBound(asRaw, 1)
            For iColIndex = 1 To UBound(asRaw, 2)
                matCache(eCacheName).asRaw(iRowIndex, iColIndex) = asRaw(iRowIndex, iColIndex)
            Next iColIndex
        Next iRowIndex

    End Sub

    ''**********************************************************************
    ''   ReDimRawData()
    ''
    ''   Purpose:    ReDims RawData array to be able to hold given # of rows.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache to update
    ''               ByRef iCols - # of cols RawData should have
    ''               ByRef lRow - # of rows RawData should have
    ''
    ''   Notes:
    ''               # of rows, # of cols are +1 to translate between cache (0 based)
    ''               arrays and cache data (based in one array)
    ''
    ''   Date:       04/09/2003
    ''**********************************************************************
    Public Sub ReDimRawData(ByRef eCacheName As CacheNameEnum, ByRef iCols As Short, ByRef lRow As Integer)

        ' No need to preserve the old data, it'll get replaced shortly.
        ReDim matCache(eCacheName).asRaw(iCols, lRow)

    End Sub

    ''**********************************************************************
    ''   GetProcessedData()
    ''
    ''   Purpose:    Gets entire row of processed data with given ID.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache to get data from
    ''               ByRef lPref - Row to get data from
    ''
    ''   Notes:
    ''               Row is +1 to translate between cache (0 based) arrays
    ''               and cache data (base 1 many arrays).
    ''
    ''               Won't validate inputs!!!!!
    ''
    ''   Date:       04/02/2003
    ''**********************************************************************
    Public Function GetProcessedData(ByRef eCacheName As CacheNameEnum, ByRef lPref As Integer) As Object

        ' No bounds check is made. An lPref outside avProcessed throws IndexOutOfRangeException,
        ' and an unsized avProcessed throws NullReferenceException.
        GetProcessedData = matCache(eCacheName).avProcessed(lPref)

    End Function

    ''**********************************************************************
    ''   GetRawData()
    ''
    ''   Purpose:    Gets entire row of raw data with given ID.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache to get data from
    ''               ByRef lPref - Row to get data from
    ''               ByRef lRow - Columns to get data from
    ''
    ''   Notes:
    ''               Row is +1 to translate between cache (0 based) arrays
    ''               and cache data (base 1 many arrays).
    ''
    ''               Won't validate inputs!!!!!
    ''
    ''   Date:       04/02/2003
    ''**********************************************************************
    Public Function GetRawData(ByRef eCacheName As CacheNameEnum, ByRef lPref As Integer, ByRef lRow As Integer) As Object

        ' lPref is the first index, which holds the column, and lRow the second, which holds the
        ' row, despite the header wording. Out-of-range values throw.
        GetRawData = matCache(eCacheName).asRaw(lPref, lRow)

    End Function

    ''**********************************************************************
    ''   UpdateRawData()
    ''
    ''   Purpose:    Updates raw data row with valies from string array.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache to update
    ''               ByRef lPref - Pref to update
    ''               ByRef lRow - Row to update
    ''               ByRef sValue - Columns to update
    ''
    ''   Notes:
    ''               Pref, Row are +1 to translate between cache (0 based)
    ''               arrays and cache data (base 1 many arrays).
    ''
    ''   Date:       04/02/2003
    ''**********************************************************************
    Public Sub UpdateRawData(ByRef eCacheName As CacheNameEnum, ByRef lPref As Integer, ByRef lRow As Integer, ByRef sValue As String)

        ' Same index order as GetRawData: the first index is the column and the second is the row.
        ' Nothing is checked, so out-of-range values throw.
        matCache(eCacheName).asRaw(lPref, lRow) = sValue

    End Sub

    ''**********************************************************************
    ''   GetBase()
    ''
    ''   Purpose:    Gets the FieldBase for the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns FieldBase of the cache.
    ''
    ''   Notes:
    ''
    ''   Date:		03/02/2005
    ''**********************************************************************
    Public Function GetBase(ByRef eCacheName As CacheNameEnum) As Short

        ' Returns iBase unchanged. Callers decide from it whether field positions start at 0 or 1.
        GetBase = matCache(eCacheName).iBase

    End Function

    ''**********************************************************************
    ''   GetTable()
    ''
    ''   Purpose:    Gets the table(s) used to generate the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns Table(s) used to generate cache.
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetTable(ByRef eCacheName As CacheNameEnum) As String

        GetTable = matCache(eCacheName).sTable

    End Function

    ''**********************************************************************
    ''   GetColumns()
    ''
    ''   Purpose:    Gets the Columns used to generate the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns Columns used to generate cache.
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetColumns(ByRef eCacheName As CacheNameEnum) As String

        GetColumns = matCache(eCacheName).sColumns

    End Function

    ''**********************************************************************
    ''   GetWhere()
    ''
    ''   Purpose:    Gets the Where clause used to generate the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns Column Where used to generate cache.
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetWhere(ByRef eCacheName As CacheNameEnum) As String

        GetWhere = matCache(eCacheName).sWhere

    End Function

    ''**********************************************************************
    ''   GetOrderBy()
    ''
    ''   Purpose:    Gets the Order By clause used to generate the cache
    ''               usually used to maintain row position for delta lookups
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns Column Where used to generate cache.
    ''
    ''   Notes:
    ''
    ''   Date:		02/15/05
    ''**********************************************************************
    Public Function GetOrderBy(ByRef eCacheName As CacheNameEnum) As String

        GetOrderBy = matCache(eCacheName).sOrderBy

    End Function

    ''**********************************************************************
    ''   GetFormat()
    ''
    ''   Purpose:    Gets the format at the given index of the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''               ByRef iFormat - Index to Format array
    ''
    ''   Outputs:    Returns format at given index
    ''
    ''   Notes:      Invokes complimentary method GetFormatUBound
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetFormat(ByRef eCacheName As CacheNameEnum, ByRef iFormat As Short) As Short
        ' Valid indices run from 0 through GetFormatUBound. No check is made here.
        GetFormat = matCache(eCacheName).aiFormat(iFormat)
    End Function

    ''**********************************************************************
    ''   GetFormatUBound()
    ''
    ''   Purpose:    Gets the upper bound of the format array of the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns generic upper bound (High value)
    ''
    ''   Notes:      Invokes complimentary method GetFormat
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetFormatUBound(ByRef eCacheName As CacheNameEnum) As Short

        ' Returns the highest valid index for GetFormat. The lower bound is always 0 for these
        ' arrays.
        GetFormatUBound = UBound(matCache(eCacheName).aiFormat)

    End Function

    ''**********************************************************************
    ''   GetCacheType()
    ''
    ''   Purpose:    Gets the CacheType used to load the cache.  Cache
    ''               types are typically single or array formatted by caches
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns cache type for MITAREXApp to try and move to
    ''               enumerated types at a given point in time
    ''
    ''   Notes:      Not used for aggrate caches
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetCacheType(ByRef eCacheName As CacheNameEnum) As Short
        ' Returned as a raw Short rather than as CacheTypeEnum, so callers compare it with the
        ' enum values themselves.
        GetCacheType = matCache(eCacheName).iCacheType
    End Function

    ''**********************************************************************
    ''   GetCacheID()
    ''
    ''   Purpose:    Gets the Cache ID of the given cache
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache in question
    ''
    ''   Outputs:    Returns Cache ID of cache
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetCacheID(ByRef eCacheName As CacheNameEnum) As Short

        ' The PrefCacheID is narrowed to Short. All its members, 1 to 14, fit.
        GetCacheID = matCache(eCacheName).iCacheID

    End Function

    ''**********************************************************************
    ''   UpdateLastTimer()
    ''
    ''   Purpose:    Updates the last timer for the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - Cache to update
    ''               ByRef lTimer - New timer value.
    ''
    ''   Outputs:
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Sub UpdateLastTimer(ByRef eCacheName As CacheNameEnum, ByRef lTimer As Integer)
        ' Stored as given, with no comparison against the previous value.
        matCache(eCacheName).lLastTimer = lTimer
    End Sub

    ''**********************************************************************
    ''   GetLastTimer()
    ''
    ''   Purpose:    Gets the last timer for the cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - cache to look at
    ''
    ''   Outputs:    Returns Last Timer of given cache.
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetLastTimer(ByRef eCacheName As CacheNameEnum) As Integer

        GetLastTimer = matCache(eCacheName).lLastTimer

    End Function

    ''**********************************************************************
    ''   UpdateTimerInc()
    ''
    ''   Purpose:    Updates the Timer Increment amount for the given cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - cache to look at
    ''               ByRef iTimerInc - new value for the timer increment
    ''
    ''   Outputs:
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Sub UpdateTimerInc(ByRef eCacheName As CacheNameEnum, ByRef iTimerInc As Short)
        ' Stored as given, with no check on sign or size beyond the Short range.
        matCache(eCacheName).iTimerInc = iTimerInc
    End Sub

    ''**********************************************************************
    ''   GetTimerInc()
    ''
    ''   Purpose:    Gets the Timer increment amount for given cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - cache to look at
    ''
    ''   Outputs:    Returns the timer increment value for the given cache
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetTimerInc(ByRef eCacheName As CacheNameEnum) As Integer
        ' iTimerInc is a Short widened to Integer. UpdateTimerInc accepts only Short, so the value
        ' stays within -32768 to 32767.
        GetTimerInc = matCache(eCacheName).iTimerInc
    End Function

    ''**********************************************************************
    ''   UpdateLastTimestamp()
    ''
    ''   Purpose:    Updates the last timestamp for the given cache.
    ''
    ''   Inputs:
    ''               ByRef ePrefCacheID - cache to look at
    ''               ByRef sTimestamp - new value for the timestamp
    ''
    ''   Outputs:
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Sub UpdateLastTimestamp(ByRef ePrefCacheID As PrefCacheID, ByRef sTimestamp As String)

        ' The PrefCacheID value is used directly as the index into matCache, the same array that
        ' the other members index by CacheNameEnum.
        matCache(ePrefCacheID).sLastTimestamp = sTimestamp

    End Sub

    ''**********************************************************************
    ''   GetLastTimestamp()
    ''
    ''   Purpose:    Gets the last timestamp for the given Preference cache.
    ''
    ''   Inputs:
    ''               ByRef ePrefCacheID - cache to look at
    ''
    ''   Outputs:    Last Timestamp
    ''
    ''   Notes:
    ''               Only applies to caches 1-8, the preference caches.
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetLastTimestamp(ByRef ePrefCacheID As PrefCacheID) As String

        ' Indexed by the PrefCacheID value, as in UpdateLastTimestamp, not by a CacheNameEnum
        ' value.
        GetLastTimestamp = matCache(ePrefCacheID).sLastTimestamp

    End Function

    ''**********************************************************************
    ''   UpdateLastRows()
    ''
    ''   Purpose:    Updates the last rows value for the given cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - cache to look at
    ''               ByRef iRows - new value for the last rows.
    ''
    ''   Outputs:
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Sub UpdateLastRows(ByRef eCacheName As CacheNameEnum, ByRef iRows As Short)

        ' This value drives how many rows the Load methods copy. Keep it no greater than the
        ' second bound of asRaw for this cache.
        matCache(eCacheName).iLastRows = iRows

    End Sub

    ''**********************************************************************
    ''   GetLastRows()
    ''
    ''   Purpose:    Gets the last rows value for the given cache.
    ''
    ''   Inputs:
    ''               ByRef eCacheName - cache to look at
    ''
    ''   Outputs:    # of rows in cache
    ''
    ''   Notes:
    ''
    ''   Date:		04/02/2003
    ''**********************************************************************
    Public Function GetLastRows(ByRef eCacheName As CacheNameEnum) As Short

        GetLastRows = matCache(eCacheName).iLastRows

    End Function

#End Region

End Class

#Region "Cache-related enumerations"

    ''' <summary>
    ''' Values are explicit, so the order of members does not affect their numbers.
    ''' </summary>
    Public Enum CacheMode
        mmCacheModeTranCodeMstr0 = 0
        mmCacheModeTranCodeMstr1 = 1
        mmCacheModeTranCodeMstr2 = 2
        mmCacheModeTranCodeMstr3 = 3
        mmCacheModeTranCodeMstr4 = 4
        mmCacheModeTranCodeMstr5 = 5
        mmCacheModeTranCodeMstr6 = 6
        mmCacheModeAttendingProviders0 = 7
        mmCacheModeAttendingProviders1 = 8
        mmCacheModeLocations0 = 9
        ''' <summary>
        ''' LoadSchedulingLocations acts only on this mode. Every other mode returns an empty (0, 0)
        ''' array.
        ''' </summary>
        mmCacheModeSchedulingLocations = 10
        mmCacheModePreferredLocations = 11
        ''' <summary>
        ''' LoadPreferredSchedulingLocations acts only on this mode. Every other mode returns an
        ''' empty (0, 0) array.
        ''' </summary>
        mmCacheModePreferredSchedulingLocations = 12

        ''' <summary>
        ''' Other names of the modes above, as 021 calls them: its code-list keys (MFTCM0-6, MFATT0-1,
        ''' PMLOC0-3) and its own mode names. Each is the same value as the mode it stands for.
        ''' </summary>
        MFTCM0 = mmCacheModeTranCodeMstr0
        TransCodes = mmCacheModeTranCodeMstr0
        ngDiagnosisMode = mmCacheModeTranCodeMstr0
        eGetTranCodeMstrInfo = mmCacheModeTranCodeMstr0
        MFTCM1 = mmCacheModeTranCodeMstr1
        TransCodesFilterSctTranCode = mmCacheModeTranCodeMstr1
        ngProcedureMode = mmCacheModeTranCodeMstr1
        eLoadTranCodeMstr = mmCacheModeTranCodeMstr1
        MFTCM2 = mmCacheModeTranCodeMstr2
        TransCodesFilterSctTranCode2 = mmCacheModeTranCodeMstr2
        ngDrugMode = mmCacheModeTranCodeMstr2
        eLoadTranCodeMstrAll = mmCacheModeTranCodeMstr2
        MFTCM3 = mmCacheModeTranCodeMstr3
        TransCodesFilterSctTranCode3 = mmCacheModeTranCodeMstr3
        ngDevicesMode = mmCacheModeTranCodeMstr3
        eLoadActiveTranCodeMstr = mmCacheModeTranCodeMstr3
        MFTCM4 = mmCacheModeTranCodeMstr4
        TransCodesFilterSct = mmCacheModeTranCodeMstr4
        ngProblemMode = mmCacheModeTranCodeMstr4
        eLoadNDCActiveTranCodeMstr = mmCacheModeTranCodeMstr4
        MFTCM5 = mmCacheModeTranCodeMstr5
        TransCodesFilterSctTranCode4 = mmCacheModeTranCodeMstr5
        ngObservationMode = mmCacheModeTranCodeMstr5
        MFTCM6 = mmCacheModeTranCodeMstr6
        TransCodesFilterSctTranCode5 = mmCacheModeTranCodeMstr6
        ngLabMode = mmCacheModeTranCodeMstr6
        MFATT0 = mmCacheModeAttendingProviders0
        Applications = mmCacheModeAttendingProviders0
        ngRenderingProvidersMode = mmCacheModeAttendingProviders0
        eLoadRenderingProviders = mmCacheModeAttendingProviders0
        MFATT1 = mmCacheModeAttendingProviders1
        Functions = mmCacheModeAttendingProviders1
        ngBillingProvidersMode = mmCacheModeAttendingProviders1
        eLoadTaggedRenderingProviders = mmCacheModeAttendingProviders1
        PMLOC0 = mmCacheModeLocations0
        HospitalLocation = mmCacheModeLocations0
        ngLocationsMode = mmCacheModeLocations0
        eLoadLocations = mmCacheModeLocations0
        PMLOC1 = mmCacheModeSchedulingLocations
        PracticeLocation = mmCacheModeSchedulingLocations
        ngSchedulingLocationsMode = mmCacheModeSchedulingLocations
        eLoadSchedulingLocations = mmCacheModeSchedulingLocations
        PMLOC2 = mmCacheModePreferredLocations
        ReferringProvider = mmCacheModePreferredLocations
        ngPreferredLocationsMode = mmCacheModePreferredLocations
        PMLOC3 = mmCacheModePreferredSchedulingLocations
        MedicalProvider = mmCacheModePreferredSchedulingLocations
        ngPreferredSchedulingLocationsMode = mmCacheModePreferredSchedulingLocations
    End Enum

    '   These constants must alse match those
    '   in the Cache Update Manager for aggregate caches (Stack Two).

    Public Enum CacheNameEnum

        ''' <summary>
        ''' Members after this one take implicit values counting up by one.
        ''' ngCacheNamePracBudgetPrefs is 1, ngCacheNamePracMiscPrefs 9, ngCacheNameUserPrefs 10,
        ''' ngCacheNameSchedulingLocations 17, ngCacheNamePreferredSchedulingLocations 25 and
        ''' ngCacheNameUserPrefs2 27.
        ''' </summary>
        ngCacheNameUndefined = 0

        '   Practice preference caches. CANNOT HAVE GAPS.
        ngCacheNamePracBudgetPrefs
        ngCacheNamePracASPrefs
        ngCacheNamePracticePrefs
        ngCacheNamePracFormsPrefs
        ngCacheNamePracUDPrefs
        ngCacheNamePracAlertsPrefs
        ngCacheNamePracTasksPrefs
        ngCacheNamePracDefaultsPrefs
        ngCacheNamePracMiscPrefs

        ngCacheNameUserPrefs
        ngCacheNameASPrefs
        ngCacheNameTranCodeMstr
        ngCacheNameRenderingProviders
        ngCacheNameLocations
        ngCacheNameEnterprise
        ngCacheNamePreferredLocations
        ngCacheNameSchedulingLocations
        ngCacheNameRenderingProviders1
        ngCacheNamePracMiscPrefs2
        ngCacheNameASTooltipPrefs
        ngCacheNameWLMgrDisplayPrefs
        ngCacheNamePracMiscPrefs3
        ngCacheNamePracASPrefs2
        ngCacheNamePracTaxPrefs
        ngCacheNamePreferredSchedulingLocations
        ngCacheNamePracMiscPrefs4
        ''' <summary>
        ''' Add new caches after this member. Inserting one earlier shifts the value of every name
        ''' that follows, which changes the matCache entry each one addresses and breaks agreement
        ''' with the matching constants.
        ''' </summary>
        ngCacheNameUserPrefs2

        ''' <summary>
        ''' Other names of the caches above, as 021 calls them (matched by the preference base each
        ''' reads). Each is the same value as the cache it stands for, so no value shifts.
        ''' </summary>
        ngQPMCache = ngCacheNamePracBudgetPrefs
        eDemographicCache = ngCacheNamePracBudgetPrefs
        ngDocumentProc = ngCacheNamePracASPrefs
        eDemographicAssocCache = ngCacheNamePracASPrefs
        ngPatientCacheMgr = ngCacheNamePracticePrefs
        eClientDSNCache = ngCacheNamePracticePrefs
        ngPracticeFileCache = ngCacheNamePracFormsPrefs
        eImageCache = ngCacheNamePracFormsPrefs
        ngPracGroupCache = ngCacheNamePracUDPrefs
        eClientProductCache = ngCacheNamePracUDPrefs
        ngPracCliniCacheCliniClinics = ngCacheNamePracAlertsPrefs
        eClientServiceCache = ngCacheNamePracAlertsPrefs
        ngFacilityPref = ngCacheNamePracTasksPrefs
        eClientSecurityCache = ngCacheNamePracTasksPrefs
        ngFindEditCache = ngCacheNamePracDefaultsPrefs
        eDemographicMsr = ngCacheNamePracDefaultsPrefs
        ngEDICache = ngCacheNamePracMiscPrefs
        eClientAntiCache = ngCacheNamePracMiscPrefs
        NG_CACHE_PP = ngCacheNamePracMiscPrefs
        ngUserInfoCache = ngCacheNameUserPrefs
        eUserCache = ngCacheNameUserPrefs
        ngPracticeSchedulingProfile = ngCacheNameASPrefs
        eASPreferencesCache = ngCacheNameASPrefs
        ngTranCodeMstr = ngCacheNameTranCodeMstr
        eTransDetCodeCache = ngCacheNameTranCodeMstr
        ngRenderingProvidersList = ngCacheNameRenderingProviders
        eRenderingProvidersCache = ngCacheNameRenderingProviders
        ngAppLocationsList = ngCacheNameLocations
        eLocationsCache = ngCacheNameLocations
        ngEnterprisePref = ngCacheNameEnterprise
        eEPBGlobalCache = ngCacheNameEnterprise
        NG_CACHE_EP = ngCacheNameEnterprise
        ngPreferredLocationsList = ngCacheNamePreferredLocations
        ngSchedulingLocationsList = ngCacheNameSchedulingLocations
        eSchedulingLocationsCache = ngCacheNameSchedulingLocations
        DynamicSchedule = ngCacheNameSchedulingLocations
        ngBillingProvidersList = ngCacheNameRenderingProviders1
        eTaggedRenderingProvidersCache = ngCacheNameRenderingProviders1
        ngOptimumBillerActivity = ngCacheNamePracMiscPrefs2
        eITSClientDSNCache = ngCacheNamePracMiscPrefs2
        ngTooltipPref = ngCacheNameASTooltipPrefs
        eASTooltipPreferencesCache = ngCacheNameASTooltipPrefs
        ngUserPref = ngCacheNameWLMgrDisplayPrefs
        eUserPreferencesCache = ngCacheNameWLMgrDisplayPrefs
        ngConversion = ngCacheNamePracMiscPrefs3
        eClientFeaturesCache = ngCacheNamePracMiscPrefs3
        ngPracAccReqCache = ngCacheNamePracASPrefs2
        eClientImagingCache = ngCacheNamePracASPrefs2
        ngClinAccReqCache = ngCacheNamePracTaxPrefs
        ngPreferredSchedulingLocationsList = ngCacheNamePreferredSchedulingLocations
        ngBAPCSACache = ngCacheNamePracMiscPrefs4
        ngClinicListCacheClinicUserPref = ngCacheNameUserPrefs2
    End Enum

    ''' <summary>
    ''' Values are explicit. 0 is the array form and 1 the single form.
    ''' </summary>
    Public Enum CacheTypeEnum
        mmCacheTypeArray = 0
        mmCacheTypeSingle = 1
    End Enum

    ''' <summary>
    ''' Every value is explicit and runs without gaps from 4001 to 4204. Renumbering a member
    ''' changes the key that name stands for, and the next unused number is 4205.
    ''' </summary>
    Public Enum EnterprisePreferenceKeyID
        mmEntMaxChartNotesBytes = 4001
        mmEntExternalIDInd = 4002
        mmEntExternalIDDescription = 4003
        mmEntProviderSubgrouping1 = 4004
        mmEntProviderSubgrouping2 = 4005
        mmEntNYHCRAInd = 4006
        mmEntClinicRateSimSite = 4007
        mmEntDefinedDemo1Caption = 4008
        mmEntDefinedDemo2Caption = 4009
        mmEntDefinedDemo3Caption = 4010
        mmEntDefinedDemo4Caption = 4011
        mmEntDefinedDemo1Required = 4012
        mmEntDefinedDemo2Required = 4013
        mmEntDefinedDemo3Required = 4014
        mmEntDefinedDemo4Required = 4015
        mmEntDefinedDemo1RequiredForChart = 4016
        mmEntDefinedDemo2RequiredForChart = 4017
        mmEntDefinedDemo3RequiredForChart = 4018
        mmEntDefinedDemo4RequiredForChart = 4019
        mmEntPracticePayersInd = 4020
        mmEntPracticeProvidersInd = 4021
        mmEntPracticeFacilityInd = 4022
        mmEntStoredProcPath = 4023
        mmEntStoredProcDisplay = 4024
        mmEntEMRManualChargeProcessing = 4025
        mmEntMNSaveChartNoteInd = 4026
        mmEntArchiveElectronicSendFiles = 4027
        mmEntRVU1 = 4028
        mmEntRVU2 = 4029
        mmEntRVU3 = 4030
        mmEntRVU4 = 4031
        mmEntThirdMilleniumFileInd = 4032
        mmEntArchiveStatments = 4033
        mmEntArchiveERAFiles = 4034
        mmEntLocationSubgrouping1 = 4035
        mmEntLocationSubgrouping2 = 4036
        mmEntSelfPayDescription = 4037
        mmEntExtManualChargeProcessing = 4038
        mmEntPayerSubgrouping1 = 4039
        mmEntPayerSubgrouping2 = 4040
        mmEntArchiveAckFiles = 4041
        mmEntTasksClaimEdits = 4042
        mmEntTasksBillingProcess = 4043
        mmEntImpersonateInd = 4044
        mmEntImpersonateUserName = 4045
        mmEntImpersonateDomain = 4046
        mmEntImpersonatePassword = 4047
        mmEntICSUseCategoryInd = 4048
        mmEntICSMaxSearchResults = 4049
        mmEntICSStoragePath = 4050
        mmEntDefinedDemo5Caption = 4051
        mmEntDefinedDemo6Caption = 4052
        mmEntDefinedDemo7Caption = 4053
        mmEntDefinedDemo8Caption = 4054
        mmEntDefinedDemo9Caption = 4055
        mmEntDefinedDemo10Caption = 4056
        mmEntDefinedDemo5Required = 4057
        mmEntDefinedDemo6Required = 4058
        mmEntDefinedDemo7Required = 4059
        mmEntDefinedDemo8Required = 4060
        mmEntDefinedDemo9Required = 4061
        mmEntDefinedDemo10Required = 4062
        mmEntDefinedDemo5RequiredForChart = 4063
        mmEntDefinedDemo6RequiredForChart = 4064
        mmEntDefinedDemo7RequiredForChart = 4065
        mmEntDefinedDemo8RequiredForChart = 4066
        mmEntDefinedDemo9RequiredForChart = 4067
        mmEntDefinedDemo10RequiredForChart = 4068
        mmEntEntityInd = 4069
        mmEntWriteEPMInfoXMLInd = 4070
        mmEntEncounterRateBillingStatusInd = 4071
        mmEntArchive277Files = 4072
        mmEntICSRemoteScanningInd = 4073
        mmEntDefinedDemographic1Caption = 4074
        mmEntDefinedDemographic2Caption = 4075
        mmEntDefinedDemographic3Caption = 4076
        mmEntDefinedDemographic4Caption = 4077
        mmEntDefinedDemographic1Required = 4078
        mmEntDefinedDemographic2Required = 4079
        mmEntDefinedDemographic3Required = 4080
        mmEntDefinedDemographic4Required = 4081
        mmEntPatientAlerts = 4082
        mmEntICSCompressImage = 4083
        mmEntDisplayUDSFields = 4084
        mmEntInterfaceReorderCharges = 4085
        mmEntUDSHomelessStatusRequired = 4086
        mmEntUDSMigrantWorkerStatusRequired = 4087
        mmEntUDSLanguageBarrierRequired = 4088
        mmEntUDSPrimaryMedicalCoverageRequired = 4089
        mmEntLocationMstrCaption = 4090
        mmEntICSChartAlertInd = 4091
        mmEntRVU5 = 4092
        mmEntRVU6 = 4093
        mmEntRVU7 = 4094
        mmEntRVU8 = 4095
        mmEntICSMaxOCRDocuments = 4096
        mmEntLookupUDDemoNbr = 4097
        mmEntICSMaxScanningServices = 4098
        mmEntICSMaxDPI = 4099
        mmEntEnterpriseChartInd = 4100
        mmEntContractSubgrouping1 = 4101
        mmEntContractSubgrouping2 = 4102
        mmEntUDSPublicHousingPriCareRequired = 4103
        mmEntUDSSchoolBasedHlthCenterRequired = 4104
        mmEntPatientBalanceAlerts = 4105
        mmEntMultipleCoPayInd = 4106
        mmEntICSPracticeQuickFile = 4107
        mmEntExternalID = 4108
        mmEntEMPIUrl = 4109
        mmEntReasonCodeSub1 = 4110
        mmEntReasonCodeSub2 = 4111
        mmEntBatchGroupings = 4112
        mmEntRaceRequired = 4113
        mmEntEthnicityRequired = 4114
        mmEntUDSTribalAffiliationRequired = 4115
        mmEntUDSBloodQuantumRequired = 4116
        mmEntUDSVeteranStatusRequired = 4117
        mmEntICSPrintWatermark = 4118
        mmEntICSWatermarkText = 4119
        mmEntICSWaterMarkOrientation = 4120
        mmEntICSWatermarkFontsize = 4121
        mmEntCommunityCodeRequired = 4122
        mmEntCaseManagement = 4123
        mmEntHeadofHousehold = 4124
        mmEntUDSIHSEligibilityStatusRequired = 4125
        mmEntUDSTribalClassificationRequired = 4126
        mmEntUDSDecendancyRequired = 4127
        mmEntUDSFamilyInformationRequired = 4128
        mmEntDefinedDemo11Caption = 4129
        mmEntDefinedDemo12Caption = 4130
        mmEntDefinedDemo13Caption = 4131
        mmEntDefinedDemo14Caption = 4132
        mmEntDefinedDemo11Required = 4133
        mmEntDefinedDemo12Required = 4134
        mmEntDefinedDemo13Required = 4135
        mmEntDefinedDemo14Required = 4136
        mmEntGeneralShowEthnicity = 4137
        mmEntGeneralShowRace = 4138
        mmEntUDSShowEthnicity = 4139
        mmEntUDSShowRace = 4140
        mmEntDefinedDemo11RequiredForChart = 4141
        mmEntDefinedDemo12RequiredForChart = 4142
        mmEntDefinedDemo13RequiredForChart = 4143
        mmEntDefinedDemo14RequiredForChart = 4144
        mmEntCCProcessInd = 4145
        mmEntCCVendor1Ind = 4146
        mmEntCCVendor2Ind = 4147
        mmEntCCVendor1Uname = 4148
        mmEntCCVendor1Pwd = 4149
        mmEntCCVendor2Uname = 4150
        mmEntCCVendor2Pwd = 4151
        mmEntCCVendor1Name = 4152
        mmEntCCVendor2Name = 4153
        mmEntEnableAdvSimMode = 4154
        mmEntDefinedPricing1Name = 4155
        mmEntDefinedPricing2Name = 4156
        mmPricingRegionSelfPayLib = 4157
        mmPricingRegionLib = 4158
        mmEntRentalBillling = 4159
        mmTransBatchCategoryInd = 4160
        mmTransBatchCategory = 4161
        mmEntTaskSubgrouping1 = 4162
        mmEntTaskSubgrouping2 = 4163
        mmEntDiagnosisSubgrouping1 = 4164
        mmEntDiagnosisSubgrouping2 = 4165
        mmEntBirthMothersFullNameInd = 4166
        mmEntUDVendorMatch1 = 4167
        mmEntUDVendorMatch2 = 4168
        mmEntUDVendorMatch3 = 4169
        mmEntUDVendorMatch4 = 4170
        mmEntUDVendorMatch5 = 4171
        mmEntUDVendorMatch6 = 4172
        mmEntUDVendorMatch7 = 4173
        mmEntUDVendorMatch8 = 4174
        mmEntUDVendorMatch9 = 4175
        mmEntUDVendorMatch10 = 4176
        mmUseDefaultLib = 4177
        mmRequireEffLoc = 4178
        mmEntArchApptRemInd = 4179
        mmEntArchBudgetLetInd = 4180
        mmEntArchDemmandAcctInd = 4181
        mmEntArchDemandEncInd = 4182
        mmEntArchRecallLetInd = 4183
        mmEntCCVendor3Name = 4184
        mmEntCCVendor3Ind = 4185
        mmEntGenderIdentityRequired = 4186
        mmEntSexualOrientationRequired = 4187
        mmEntPreferredPronounRequired = 4188
        mmEntGeneralShowGenderIdentity = 4189
        mmEntGeneralShowSexualOrientation = 4190
        mmEntGeneralShowPreferredPronoun = 4191
        mmEntUDSShowGenderIdentity = 4192
        mmEntUDSShowSexualOrientation = 4193
        mmEntUDSShowPreferredPronoun = 4194
        mmEntArchiveBudgetStmt = 4195
        mmEntCurrentGenderRequired = 4196
        mmEntGeneralShowCurrentGender = 4197
        mmEntUDSShowCurrentGender = 4198
        mmEntPrivGenderDetails = 4199
        mmEntProviderCredentialBilling = 4200
        mmEntCurrentGenderProtected = 4201
        mmEntGenderIdentityProtected = 4202
        mmEntPreferredPronounProtected = 4203
        mmEntSexualOrientationProtected = 4204
    End Enum

    ''' <summary>
    ''' No member has the value 0, so an iCacheID never assigned, which defaults to 0, matches no
    ''' name.
    ''' </summary>
    Public Enum PrefCacheID
        mmCacheIDPracMstrPrefs = 1
        mmCacheIDUserPrefs = 2
        mmCacheIDTranCodeMstr = 3
        mmCacheIDAttendingProviders = 4
        mmCacheIDASPrefs = 5
        mmCacheIDEnterprise = 6
        mmCacheIDLocations = 7
        mmCacheIDPracticePrefs = 8
        mmCacheIDSchedulingLocations = 9
        mmCacheIDASTooltipPrefs = 10
        mmCacheIDPracTaxPrefs = 11
        mmCacheIDPreferredLocations = 12
        mmCacheIDPreferredSchedulingLocations = 13
        mmCacheIDUserBasePrefs = 14
    End Enum

#End Region
