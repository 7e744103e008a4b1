Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.VB6
Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components.UI
Imports GalraNo.Epm.Collections

Partial Public Class OdbcDatabaseApi
   Implements IDatabase
   '==============================================================================
   'Class NGEPMODBC::NGEPMCDB - Database Object.
   'Purpose: This class provides EPM database access functions.  All data access
   'from EPM applications should be made through one of the database objects.
   'Dependencies: modODBC. (modODBC interfaces with the ODBC API)
   '==============================================================================
   '==============================================================================
   'Class Parameters
   '==============================================================================
   'EPM Component Misc object

   'Constants class


   '==============================================================================
   'Class Variables
   '==============================================================================
   '------------------------------------------------------------------------------
   'Name: Database name
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'Name: DBMS
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'Name: Database server
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'Unique Session ID.
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'Saves the timestamp of the oldest deadlocked transaction.  Used to decide
   'whether to attempt resubmission of the same deadlocked transaction.
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'App build such as '20020607'
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'Collection to hold the format structure for the tables
   '------------------------------------------------------------------------------

   '------------------------------------------------------------------------------
   'Synchronization object
   '------------------------------------------------------------------------------

   '==============================================================================
   'Code tables and Master Lists
   '==============================================================================
   'Global code tables and master lists are stored locally in arrays.  An array
   'holds all the data from the corresponding database table, which is loaded when
   'an application is launched.  A second set of arrays is used to index into each
   'of the large arrays by code table name or master list name.

   '------------------------------------------------------------------------------
   'Global Code Tables
   '------------------------------------------------------------------------------
   'Array to index into the CT array by code table name

   '------------------------------------------------------------------------------
   'Global Master Lists
   '------------------------------------------------------------------------------
   'Array to index into the ML array by master list name

   'Routine Name: NGEPMCDB::DBRefreshMasters
   'Purpose: Updates the global code tables and master lists from the config
   'database if necessary.  This routine should be called when an application
   'initially sets up, and periodically by an idle time callback.  The routine
   'will skip a database check if it checked within the past two minutes so that
   'it can be called frequently.
   Public Function DBRefreshMasters(ByVal sTableType As String) As Short Implements IDatabase.DBRefreshMasters
      '-----------------------------------------------------------------------
      'If table type is INIT_CT or INIT_ML, the timers used to manage re-
      'freshing the CT and ML caches are reset to default values.  These should
      'be called in connection processing immediately after the EPM initialization
      'logon is validated.
      '-----------------------------------------------------------------------
      'Sets the global saved timestamp used to control whether the code tables
      'and master lists are refreshed frequently.  This is called during the
      'initialization logon validation, and resetting it causes the first
      'call to DBRefreshMasters to process occur much faster than it would
      'otherwise.
      Dim cTrans As MITAREXTransType = New MITAREXTransType

      Dim lReturn As Short
      Dim iUB1 As Short
      Dim iUB2 As Integer
      Dim i As Short

      Dim sTemp As String
      Dim cTS As MITAREXTransTSType = New MITAREXTransTSType
      Dim asTemp(,) As String = Nothing
      ' Matching of the table type is case-insensitive and ignores surrounding blanks.
      sTableType = sTableType.Trim.ToUpper

      ' -1 is returned when the call is skipped by the timer or timestamp, and for INIT_CT,
      ' INIT_ML and unknown types. Otherwise the result is that of the last load, or 0 when the
      ' table check fails.
      lReturn = -1
      Select Case sTableType


         Case "INIT_CT"
            ' Zeroing the timer lets the next CT call pass the 120-second check once Timer is past
            ' 120 seconds after midnight. The marker replaces the last saved timestamp.
            msSaveTSCT = TIMESTAMP_INIT
            mlCTTimer = 0
         Case "INIT_ML"
            msSaveTSML = TIMESTAMP_INIT
            mlMLTimer = 0
         Case "CT"
            'This forces a refresh every 2 minutes to the cache whether anything has changed or not
            'Timer resets every midnight
            If (Microsoft.VisualBasic.Timer - mlCTTimer) > 120 OrElse Microsoft.VisualBasic.Timer < mlCTTimer - 1 Then
               ' The timer is reset before the timestamp check, so the two-minute window restarts
               ' even when the timestamp turns out unchanged.
               mlCTTimer = Microsoft.VisualBasic.Timer
            Else
               DBRefreshMasters = -1
               Exit Function
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object cTS.Table. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTS.Table = "code_tables"
            cTS.Where = String.Empty
            lReturn = DBGetTimeStamp(cTS, "TSONLY")
            'UPGRADE_WARNING: Couldn't resolve default property of object cTS.Timestamp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            sTemp = cTS.Timestamp
            If msSaveTSCT = sTemp Then
               DBRefreshMasters = -1
               Exit Function
            Else
               ' Saved before the reload runs. A later call that reads the same timestamp skips
               ' the reload, whatever the outcome of this one.
               msSaveTSCT = sTemp
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Init. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Init()
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Trans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Trans = "SELECT"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Table. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Table = "code_tables"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Columns. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Columns = "DISTINCT code_type"
            lReturn = DBLoadArray(cTrans, asTemp, iUB1, iUB2, Nothing)
            ' Both bounds at 0 is taken to mean the table is missing or malformed. The function
            ' then returns 0 before the existing index is reallocated.
            If iUB1 = 0 AndAlso iUB2 = 0 Then
               mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table code_tables does not exist or is set up improperly." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
               DBRefreshMasters = 0
               Exit Function
            End If
            If iUB2 = 0 Then
               ' One slot per distinct type plus 5 spare. Slot 0 is never filled and entries start
               ' at 1, so 40 types give bounds 0..45. The spare slots absorb types that appear
               ' between this query and the full load.
               ReDim matCTIndex(5)
            Else
               ReDim matCTIndex(iUB2 + 5)
            End If
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Init. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Init()
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Trans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Trans = "SELECT"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Table. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Table = "code_tables"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Columns. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Columns = "code_type, description, code, delete_ind, attribute1"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.OrderBy. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.OrderBy = "ORDER BY code_type, description"
            ' Rows must come ordered by code_type so that each type's rows are contiguous, because
            ' the index below records only a start and an end row per type. masCodeTables(1, i) is
            ' the code_type of row i.
            lReturn = DBLoadArray(cTrans, masCodeTables, iUB1, iUB2, Nothing)
            'Set up the start and end pointers in the CTIndex array. 
            sTemp = String.Empty
            Dim Count As Short
            Count = 1
            If iUB2 > 0 Then
               sTemp = masCodeTables(1, 1)
               matCTIndex(Count).sName = UCase(masCodeTables(1, 1))
               matCTIndex(Count).iStart = 1
               For i = 1 To iUB2
                  ' This comparison is case-sensitive, unlike the master-list loop. Two code types
                  ' that differ only in case get separate entries holding the same upper-cased
                  ' name.
                  If masCodeTables(1, i) <> sTemp Then
                     Count = Count + 1
                     If Count > UBound(matCTIndex) Then
                        Count = Count - 1
                        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - Code Tables or Master Lists have exceeded their capacity." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                        Exit For
                     End If
                     matCTIndex(Count).iStart = i
                     matCTIndex(Count - 1).iEnd = i - 1
                     sTemp = masCodeTables(1, i)
                     matCTIndex(Count).sName = UCase(masCodeTables(1, i))
                  End If
               Next i
               ' After a full loop i is iUB2 + 1, so the last entry ends at row iUB2. For example,
               ' rows A, A, B give A = 1..2 and B = 3..3.
               matCTIndex(Count).iEnd = i - 1
            End If

         Case "ML", "ML_NOW"
            ' ML_NOW skips both the 30-second timer and the timestamp check and reloads at once.
            ' It leaves msSaveTSML unchanged.
            If sTableType = "ML" Then
               'This forces a refresh every 30 sec to the cache whether anything has changed or not
               'Timer resets every midnight
               If (Microsoft.VisualBasic.Timer - mlMLTimer) > 30 OrElse Microsoft.VisualBasic.Timer < mlMLTimer - 1 Then
                  mlMLTimer = Microsoft.VisualBasic.Timer
               Else
                  DBRefreshMasters = -1
                  Exit Function
               End If
               'UPGRADE_WARNING: Couldn't resolve default property of object cTS.Table. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               cTS.Table = "mstr_lists"
               cTS.Where = String.Empty
               lReturn = DBGetTimeStamp(cTS, "TSONLY")
               'UPGRADE_WARNING: Couldn't resolve default property of object cTS.Timestamp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
               sTemp = cTS.Timestamp
               If msSaveTSML = sTemp Then
                  DBRefreshMasters = -1
                  Exit Function
               Else
                  msSaveTSML = sTemp
               End If
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Init. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Init()
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Trans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Trans = "SELECT"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Table. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Table = "mstr_lists"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Columns. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Columns = "DISTINCT mstr_list_type"
            ' The sizing query has no cache_ind filter. It therefore counts at least as many types
            ' as the filtered load below, barring changes between the two queries.
            lReturn = DBLoadArray(cTrans, asTemp, iUB1, iUB2, Nothing)
            If iUB1 = 0 AndAlso iUB2 = 0 Then
               mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table mstr_lists does not exist or is set up improperly." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
               DBRefreshMasters = 0
               Exit Function
            End If
            If iUB2 = 0 Then
               ReDim matMLIndex(5)
            Else
               ReDim matMLIndex(iUB2 + 5)
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Init. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Init()
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Trans. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Trans = "SELECT"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Table. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Table = "mstr_lists"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Columns. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Columns = "mstr_list_type, mstr_list_item_desc, mstr_list_item_id, delete_ind, practice_id"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.Where. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.Where = "WHERE cache_ind = 'Y'"
            'UPGRADE_WARNING: Couldn't resolve default property of object cTrans.OrderBy. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            cTrans.OrderBy = "ORDER BY mstr_list_type, mstr_list_item_desc"
            ' Only rows with cache_ind = 'Y' are cached, and matMLIndex positions refer to rows of
            ' this filtered array.
            lReturn = DBLoadArray(cTrans, masMasterLists, iUB1, iUB2, Nothing)

            'Set up the start and end pointers in the MLIndex array. 
            sTemp = String.Empty
            Dim Count As Short
            Count = 1
            If iUB2 > 0 Then
               sTemp = masMasterLists(1, 1)
               matMLIndex(Count).sName = UCase(masMasterLists(1, 1))
               matMLIndex(Count).iStart = 1
               For i = 1 To iUB2
                  ' Compared without regard to case, so types that differ only in case share one
                  ' entry.
                  If LCase(masMasterLists(1, i)) <> LCase(sTemp) Then
                     Count = Count + 1
                     If Count > UBound(matMLIndex) Then
                        Count = Count - 1
                        mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - Code Tables or Master Lists have exceeded their capacity." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                        Exit For
                     End If
                     matMLIndex(Count).iStart = i
                     matMLIndex(Count - 1).iEnd = i - 1
                     sTemp = masMasterLists(1, i)
                     matMLIndex(Count).sName = UCase(masMasterLists(1, i))
                  End If
               Next i
               matMLIndex(Count).iEnd = i - 1
            End If
      End Select
      DBRefreshMasters = lReturn

      cTrans = Nothing

      cTS = Nothing

      Exit Function

   End Function
   '''<summary>
   '''Since the base application is not doing an INSERT ANYWHERE we need to get the max length of the columns to be updated and inserted
   '''</summary>
   Public Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchemaOut As Object = Nothing) As Short Implements IDatabase.DBSetMaxLengths
      Dim lReturn As Short
      Dim Hstmt As Integer
      Dim iNumCols As Short
      Dim iCol As Short
      Dim sSQL As String = String.Empty

      Dim cDummyColumn As New VB6.VB6Helper.FixedLengthString(255)

      Dim iSQLDataType As Short
      Dim lColumnSize As Integer
      Dim iNullable As Short
      Dim sWhere As String = String.Empty
      Dim sColumns As String = String.Empty
      Dim sColumnName As String = String.Empty
      Dim sControlType As String = String.Empty
      Dim lCol As Short
      Dim aCol() As Short
      ' Errors raised while this handler is active jump to the exit label, which releases the lock
      ' taken below. The function then returns 0 unless a value was already assigned.
      On Error GoTo DBSetMaxLengths_Exit
      System.Threading.Monitor.Enter(mobjLock)
      ' Skipped when no column list is given or DBSys is 10. The code-list loop after this block
      ' still runs.
      If cTrans.Columns IsNot Nothing AndAlso cTrans.Columns.Trim().Length > 0 AndAlso cTrans.DBSys <> 10 Then
         ' A positive index means column sizes come from the cached column collection instead of a
         ' query. A column list of * always takes the query path.
         lCol = DBGetMasterIndex(cTrans.Table, "MX")
         If lCol > 0 AndAlso cTrans.Columns <> "*" Then
            iNumCols = ParseCount(cTrans.Columns, ",")
            ReDim aCol(iNumCols)
            lReturn = DBLoadColumns(lCol, Nothing)
            ' A column missing from mcolDBColumns raises here and is skipped, which leaves its
            ' size at 0.
            On Error Resume Next
            For iCol = 1 To iNumCols
               sColumnName = Trim(UCase(String_parse(cTrans.Columns, ",", iCol, iCol)))
               ' A qualified name such as a.col is reduced to col. The lookup key always uses
               ' cTrans.Table, never the qualifier.
               If InStr(1, sColumnName, ".") > 0 Then
                  sColumnName = String_parse(sColumnName, ".", 2, 2)
               End If
               ' Keys have the form TABLE.COLUMN in upper case.
               aCol(iCol) = mcolDBColumns.Item(UCase(cTrans.Table) & "." & sColumnName).ColumnLength
            Next iCol
            On Error GoTo DBSetMaxLengths_Exit
            lReturn = -1
         Else
            ' Only a Where made of blanks takes this branch. A Nothing or empty Where goes to the
            ' Else, and the SELECT then runs with no filter.
            If Not String.IsNullOrEmpty(cTrans.Where) AndAlso cTrans.Where.Trim.Length = 0 Then
               sColumns = QPTrim(String_parse(cTrans.Columns, ",", 1, 1))
               If sColumns <> "*" AndAlso sColumns.Trim().Length > 0 Then
                  ' Only the column descriptions of the result are used below. The filter just
                  ' compares the first column to a fixed literal whose form follows that column's
                  ' format.
                  If (cTrans.FormatCol(1)) = TransTypeFormat.mmFormatBinaryKeepInCache Then
                     sWhere = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '00000000-0000-0000-0000-000000000000'"
                  Else
                     sWhere = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '~'"
                  End If
               Else
                  sWhere = String.Empty
               End If

            Else
               sWhere = cTrans.Where
            End If

            sSQL = "SELECT " & cTrans.Columns & " FROM " & cTrans.Table & " " & sWhere

            ' On success iNumCols is replaced by the statement's actual result column count, so *
            ' expands to every column.
            lReturn = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBSetMaxLengths", sSQL, iNumCols)

            ' Read back from macConstants because DBStartTrans stores the handle it allocated
            ' there; the Hstmt passed to it went by value and is not updated.
            Hstmt = macConstants(meConnectionID).Hstmt
            If lReturn <> -1 Then
               DBSetMaxLengths = lReturn
               GoTo DBSetMaxLengths_Exit
            End If
            ReDim aCol(iNumCols)
            For iCol = 1 To iNumCols
               ' This is a raw ODBC return, so 0 means success here, unlike the -1 the wrapper
               ' calls return. Any other code leaves that column's size at 0.
               lReturn = SQLDescribeCol(Hstmt, iCol, cDummyColumn.Value, Len(cDummyColumn.Value), iSQLDataType, iNullable, lColumnSize, 0, 0)
               If lReturn = 0 AndAlso lColumnSize <= Short.MaxValue Then
                  aCol(iCol) = lColumnSize
               End If
            Next iCol
            lReturn = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBSetMaxLengths")
         End If
         ' oTrans must be 1-based and parallel to the column list: oTrans(iCol) receives the size
         ' of the iCol-th column.
         For iCol = 1 To iNumCols

            lColumnSize = aCol(iCol)

            ' Controls are matched by their upper-cased type name, and any other type keeps its
            ' current limits.
            sControlType = UCase(TypeName(oTrans(iCol)))

            Select Case sControlType

               Case "NGEPMCMASKEDTEXTBOXEX", "TEXTBOX", "SSDROPDOWNEDIT", "MASKEDBOX"
                  'UPGRADE_WARNING: Couldn't resolve default property of object oTrans(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                  oTrans(iCol).MaxLength = lColumnSize

               ' Combos with Style 0 get a mask of lColumnSize C characters instead of a
               ' MaxLength, so a size of 10 gives CCCCCCCCCC.
               Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                  'UPGRADE_WARNING: Couldn't resolve default property of object oTrans(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                  If oTrans(iCol).Style = 0 Then
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).mask = String.Empty
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans().Mask. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).Mask = New String("C"c, lColumnSize)
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans().MaskType. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).MaskType = 0  'stMASKEX_DEFAULT 0 -Default- The default editing mask for the current system locale.
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans().MaskDisplayMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).MaskDisplayMode = 3  'stMASKEX_RAW 3 -Raw- The language-neutral editing mask.
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans().MaskClipMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).MaskClipMode = 3  'stMASKEX_CLIPFULL 3 -All ClipModes supported- The returned value of the control is the full data including formatting literals, and padding.
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans().MaskDataMode. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).MaskDataMode = 3  'stMASKEX_TEXT 3 -Text- The value of Text property will be filled from the edit buffer.
                     'UPGRADE_WARNING: Couldn't resolve default property of object oTrans().PromptChar. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                     oTrans(iCol).PromptChar = Space(1)
                  End If

            End Select
         Next
      End If

      ' Runs for every element of oTrans, whether or not sizes were set above. The code-list
      ' format is CodeListFileFormat unless that is mmFormatOptional, in which case FormatCol is
      ' used.
      For iCol = 1 To UBound(oTrans)
         If Not String.IsNullOrEmpty(cTrans.CodeListFile(iCol)) Then
            lReturn = DBLoadCodeListFile(oTrans(iCol), cTrans.CodeListFile(iCol), _
              IIf(cTrans.CodeListFileFormat(iCol) <> TransTypeFormat.mmFormatOptional, _
              cTrans.CodeListFileFormat(iCol), cTrans.FormatCol(iCol)), False)
         End If
      Next iCol
      ' Holds the result of the last call made, so a code-list load overrides the sizing result.
      DBSetMaxLengths = lReturn

DBSetMaxLengths_Exit:
      ' Reached on the normal path and from the error handler, releasing the lock taken at the
      ' start.
      System.Threading.Monitor.Exit(mobjLock)
   End Function

   '==============================================================================================================
   'Start SELECT transaction
   'Routine Name: NGEPMCDB::DBStartTrans
   '==============================================================================================================
   Function DBStartTrans(ByVal Hdbc As Integer, ByVal Hstmt As Integer, ByVal sProc As String, ByVal sSQL As String, ByRef iNumCols As Short) As Short Implements IDatabase.DBStartTrans
      Dim lReturn As Short
      Dim iAttempt As Short

      ' -1 means success, the convention checked throughout this class.
      lReturn = Attempt(SQLAllocStmt(Hdbc, Hstmt), "DBStartTrans SQLAllocStmt", 1)
      ' Stored even when allocation failed; callers read the handle from here.
      macConstants(meConnectionID).Hstmt = Hstmt
      If lReturn <> -1 Then GoTo DBStartTrans_Cleanup

      '------------------------------------------------------------
      'Execute the SQL statement, resubmitting deadlocked transactions
      '------------------------------------------------------------
      For iAttempt = 1 To 3
         lReturn = DBExecDirect(Hstmt, sSQL, "DBStartTrans SQlExecDirect sSQL = " & sSQL)
         ' A result of 1205 is treated as a deadlock and the statement is resubmitted, with at
         ' most three runs in all. After the loop iAttempt is the run that ended it, or 4 when all
         ' three returned 1205. The log below counts iAttempt - 1 failed runs, so success on the
         ' second run logs 1 failed attempt.
         If lReturn <> 1205 Then Exit For
      Next iAttempt
      ' A first-run failure other than a deadlock is not logged here; only resubmitted runs are.
      If lReturn = -1 And iAttempt > 1 Then
         mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Successful resubmission of deadlocked transaction after " & Trim(Str(iAttempt - 1)) & " failed attempt(s).  sSQL = " & sSQL)
      ElseIf lReturn <> -1 And iAttempt > 1 Then
         mcMisc.WriteToLogFile(mcMisc.ErrorLogfile, "Database " & msDBServer & "." & msDBName & "; Version " & mcMisc.Version & "; Build " & msAppBuild & "; DBStartTrans: Failed resubmission of deadlocked transaction after " & Trim(Str(iAttempt - 1)) & " failed attempt(s).  SQL = " & sSQL)
      End If
      If lReturn = -1 Then
         ' iNumCols is set only after a successful execution. On failure it keeps the caller's
         ' value.
         lReturn = Attempt(SQLNumResultCols(Hstmt, iNumCols), "DBStartTrans SQLNumResultCols", 1)
      End If

      '------------------------------------------------------------
      'Cleanup
      '------------------------------------------------------------
DBStartTrans_Cleanup:
      DBStartTrans = lReturn
   End Function

   ''' <summary>
   ''' Load Results array for Stored Procedure execution
   ''' </summary>
   ''' <param name="cTrans">transaction object containing the SP info</param>
   ''' <param name="asSQLData">result set array</param>
   ''' <param name="iNumCols">number of columns in the SP</param>
   ''' <param name="lNumRows">number of rows to process</param>
   ''' <param name="sTable">temp table name in the DB to store the results.</param>
   ''' <returns>success or failure</returns>
   Public Function LoadSPResultsArray(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short Implements IDatabase.LoadSPResultsArray
      '-------------------------------------------------------------------------------
      'Execute stored procedure
      '-------------------------------------------------------------------------------

      'load the stored procedure output table into the global code table array
      If _dbms = DBMSList.ngSqlServer Then
         ' On SQL Server the procedure's rows are loaded directly. Any DBMS other than SQL Server
         ' or Oracle leaves the result at 0.
         LoadSPResultsArray = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)

      ElseIf _dbms = DBMSList.ngOracle Then

         Dim cSP(1) As MITAREXTransTSType
         cSP(1) = New MITAREXTransTSType

         'Execute the stored procedure to create the output table
         cSP(1).Procedure = cTrans.Procedure
         ' The procedure fills sTable, and rows are read only when it returns -1.
         LoadSPResultsArray = mcMisc.Process(DBExecManyTS(cSP, False, False))

         If LoadSPResultsArray = -1 Then
            Dim sSaveTrans As String
            Dim sSaveTable As String
            Dim sSaveColumn As String
            With cTrans
               'save off the current values 
               sSaveTrans = .Trans
               sSaveTable = .Table
               sSaveColumn = .Columns
               ' Procedure and Where are not restored below, so the caller's cTrans comes back
               ' without its procedure and with the session filter in Where.
               cTrans.Procedure = Nothing

               .Trans = "Select"
               .Table = sTable
               ' The column list comes from the procedure's po_columns output parameter.
               .Columns = cSP(1).Procedure.Item("po_columns").ParmValue
               ' Rows are written per session, so only this session's rows are read, and the same
               ' filter deletes them afterwards.
               .Where = "WHERE session_id = " & mlSessionID
            End With
            'load the data from the temp table into the result array
            LoadSPResultsArray = DBLoadArray(cTrans, asSQLData, iNumCols, lNumRows, Nothing)

            'restore saved off values.
            With cTrans
               .Trans = sSaveTrans
               .Table = sSaveTable
               .Columns = sSaveColumn
            End With

            'remove the data from procedure
            'delete the records from the table with sessionID
            ReDim cSP(1)
            cSP(1) = New MITAREXTransTSType
            ' Runs whenever the procedure succeeded, even if the load failed. Its result is
            ' ignored.
            cSP(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID
            mcMisc.Process(DBExecManyTS(cSP, False, False))
         End If
      End If
   End Function
   Public Function LoadSPResultsArrayDS(ByRef cTrans As MITAREXTransType, ByRef asSQLData(,) As String, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Object Implements IDatabase.LoadSPResultsArrayDS
      Return Nothing
   End Function

   Public Function LoadSPResultsObject(ByVal oTrans As Object, ByRef cTrans As MITAREXTransType, ByRef iNumCols As Short, ByRef lNumRows As Integer, ByVal sTable As String) As Short Implements IDatabase.LoadSPResultsObject
      '-------------------------------------------------------------------------------
      'Execute stored procedure
      '-------------------------------------------------------------------------------

      'Execute the stored procedure to create the output table
      Dim cSP(1) As MITAREXTransTSType

      'load the stored procedure output table into the global code table array
      If _dbms = DBMSList.ngSqlServer Then
         ' On SQL Server the rows go straight to oTrans. Any DBMS other than SQL Server or Oracle
         ' returns 0.
         Return DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
      ElseIf _dbms = DBMSList.ngOracle Then

         cSP(1) = New MITAREXTransTSType
         cSP(1).Procedure = cTrans.Procedure
         LoadSPResultsObject = mcMisc.Process(DBExecManyTS(cSP, False, False))

         ' Cleared before the success check, so the procedure name is gone from cTrans even when
         ' execution failed.
         cTrans.Procedure.ProcedureName = String.Empty
         If LoadSPResultsObject = -1 Then
            Dim sSaveTrans As String
            Dim sSaveTable As String
            Dim sSaveColumn As String
            With cTrans
               sSaveTrans = .Trans
               sSaveTable = .Table
               sSaveColumn = .Columns
               ' A non-empty po_SQLSelect replaces the generated SELECT with that SQL text through
               ' GenSQL = 2. Otherwise rows come from sTable using the po_columns list. Neither
               ' case adds a session filter, and GenSQL and Sql are not restored afterwards.
               If cSP(1).Procedure.Item("po_SQLSelect").ParmValue <> String.Empty Then
                  .GenSQL = USE_SQL
                  .Sql = cSP(1).Procedure.Item("po_SQLSelect").ParmValue
               Else
                  .Trans = "Select"
                  .Table = sTable
                  .Columns = cSP(1).Procedure.Item("po_columns").ParmValue
               End If
            End With
            LoadSPResultsObject = DBLoadMulti(oTrans, cTrans, iNumCols, lNumRows)
            With cTrans
               .Trans = sSaveTrans
               .Table = sSaveTable
               .Columns = sSaveColumn
            End With
            'remove the data from procedure
            'delete the records from the table with sessionID
            ReDim cSP(1)
            cSP(1) = New MITAREXTransTSType
            ' This session's rows are removed even if the load failed, and the result of the
            ' delete is ignored.
            cSP(1).Sql = "delete from " & sTable & " where session_id = " & mlSessionID
            mcMisc.Process(DBExecManyTS(cSP, False, False))
         End If
      End If
   End Function

   ''' <summary>
   ''' Builds only the DDL text for a results table with columns col1 to colN.
   ''' </summary>
   Public Function GetTempTableCreate(ByVal sTable As String, ByVal iNumCols As Short, ByVal sColumns As String) As Object Implements IDatabase.GetTempTableCreate
      Dim sSQL As String = String.Empty
      Dim iCol As Short

      ' For example, sTable t with 2 columns gives create global temporary table t (col1
      ' varchar2(4000), col2 varchar2(4000)) on commit preserve rows. Every column is text,
      ' whatever the procedure returns.
      sSQL = "create global temporary table " & sTable & " ("

      For iCol = 1 To iNumCols
         If iCol = 1 Then
            sColumns = "col" & Trim(CStr(iCol))
            sSQL = sSQL & "col" & Trim(CStr(iCol)) & " varchar2(4000)"
         Else
            sColumns = sColumns & ", col" & Trim(CStr(iCol))
            sSQL = sSQL & ", col" & Trim(CStr(iCol)) & " varchar2(4000)"
         End If
      Next
      ' Oracle keeps the rows of such a table past a commit until the session ends. The text is
      ' returned, not executed.
      sSQL = sSQL & ") on commit preserve rows"
      Return sSQL
   End Function

End Class
