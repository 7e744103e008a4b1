' Fills a two-dimensional code/description array for a named code list and returns a status code.
' The first two characters of the list name pick the source. "CT" and "ML" lists are copied from
' in-memory cache arrays, which are refreshed first unless the caller bypasses that. Recognised
' six-character "MF"/"PM" names are read through LoadFromCache. Every other name is treated as a
' user-defined list: it becomes a select transaction that DBLoadArray runs. In the cache branches,
' column 1 holds the code, column 2 the description, and rows start at 1.
Imports GalraNo.Epm.Components.Odbc.My.Resources
Imports FS = GalraNo.Shared.CopyFile.CopyFile
Imports CC = GalraNo.Shared.Compression.GZipWrapper
Imports BF = GalraNo.Shared.Crypto.Blowfish
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.App

'TalbeTra: BEGIN CODE TEMPLATE: Declarations ( TRAN_CLASS_DATA_MODULE ) --------------------

''' <summary>
''' Class containing data access functions
''' </summary>
Partial Public Class OdbcDatabaseApi : Implements IDatabase

#Region " module-wide structures, variables and constants "

#Region " Module-wide structures for processing codes/security "
  'code table index reference
#End Region '####################################


#End Region

#Region " class methods "

#Region "Codes/Security Related Functions:"

  ''' <summary>
  ''' iFormat is used only on the user-defined path, as the format of the first column.
  ''' bShowHiddenItems False drops cached rows whose fourth cache column is "Y" after trimming, in
  ''' any case.
  ''' </summary>
  Public Function DBLoadCodeListFileArray(ByRef asCodeDesc(,) As String,
                                          ByVal sCodeListFile As String,
                                          ByVal iFormat As Short,
                                          Optional ByVal bShowHiddenItems As Boolean = True,
                                           Optional ByVal bBypassRefresh As Boolean = False) As Short Implements IDatabase.DBLoadCodeListFileArray
    Dim iRows As Short
    Dim iIndex As Short
    Dim iCodeCount As Integer
    Dim oTrans As New MITAREXTransType
    Dim iRet As Short
    Dim sCodePrefix As String = String.Empty
    Dim sCodeTable As String = String.Empty
    Dim bUserDefinedList As Boolean = False

    'Security parameters
    Dim sFirst6 As String = String.Empty
    Dim sUsers As String = String.Empty
    Dim sGroup As String = String.Empty
    Dim sView As String = String.Empty

    Dim iDataset As Short


    ' The prefix is uppercased, so "ct" and "CT" take the same branch.
    sCodePrefix = UCase(Microsoft.VisualBasic.Left(sCodeListFile, 2))
    ' The CT and ML branches never assign iRet, so they return -1 whether or not the list is
    ' found.
    iRet = -1

    Select Case sCodePrefix
      Case "CT"
        '** CODE TABLES **

        If Not bBypassRefresh Then
          ' setup the code table cache array
          DBRefreshMasters("CT")
        End If

        ' extract table name from CodeListFile
        sCodeTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)

        ' get array index of table in cache table array
        iIndex = DBGetMasterIndex(sCodeTable, "CT")

        ' A table name that DBGetMasterIndex does not resolve to a positive index leaves the
        ' caller with an empty (0,0) array.
        If iIndex > 0 Then

          'dimension array for code/description lists
          ReDim asCodeDesc(2, matCTIndex(iIndex).iEnd - matCTIndex(iIndex).iStart + 1)

          ' Show All Items
          If bShowHiddenItems = True Then
            For iRows = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
              ' The cache row is shifted to a 1-based slot. With iStart 10 and iEnd 14, the array
              ' upper bound is 5, cache rows 10..14 land in slots 1..5, and slot 0 stays unused.
              asCodeDesc(1, iRows - matCTIndex(iIndex).iStart + 1) = QPTrim(masCodeTables(2, iRows))
              asCodeDesc(2, iRows - matCTIndex(iIndex).iStart + 1) = QPTrim(masCodeTables(3, iRows))
            Next
          Else ' Hide Hidden Items
            ' The array was already sized for every row, so the compacted writes always fit. ReDim
            ' Preserve may change only the last dimension, which is why rows run along the second
            ' dimension.
            iCodeCount = 0
            ' loop thru items pre-filtering out the inactive items
            For iRows = matCTIndex(iIndex).iStart To matCTIndex(iIndex).iEnd
              ' With iStart 10 and iEnd 14, if only row 12 is flagged "Y", four rows are copied to
              ' slots 1..4 and the array is trimmed to upper bound 4.
              If UCase(QPTrim(masCodeTables(4, iRows))) <> "Y" Then
                iCodeCount = iCodeCount + 1
                asCodeDesc(1, iCodeCount) = QPTrim(masCodeTables(2, iRows))
                asCodeDesc(2, iCodeCount) = QPTrim(masCodeTables(3, iRows))
              End If
            Next
            ' make the array the appropriate size
            ReDim Preserve asCodeDesc(2, iCodeCount)
          End If
        Else
          'create Null array
          ReDim asCodeDesc(0, 0)
        End If

      ' Follows the CT logic exactly, but reads matMLIndex and masMasterLists instead of the code
      ' table caches.
      Case "ML"
        '** MASTER LISTS **
        If Not bBypassRefresh Then
          DBRefreshMasters("ML")
        End If

        ' extract list name from CodeListFile
        sCodeTable = Mid(sCodeListFile, 4, Len(Trim(sCodeListFile)) - 3)
        ' get array index of table in cache table array
        iIndex = DBGetMasterIndex(sCodeTable, "ML")

        If iIndex > 0 Then
          'dimension array for code/description lists
          ReDim asCodeDesc(2, matMLIndex(iIndex).iEnd - matMLIndex(iIndex).iStart + 1)

          ' Show All Items
          If bShowHiddenItems = True Then
            For iRows = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd

              asCodeDesc(1, iRows - matMLIndex(iIndex).iStart + 1) = QPTrim(masMasterLists(2, iRows))
              asCodeDesc(2, iRows - matMLIndex(iIndex).iStart + 1) = QPTrim(masMasterLists(3, iRows))
            Next
          Else ' Hide Hidden Items
            iCodeCount = 0
            ' loop thru items pre-filtering out the inactive items
            For iRows = matMLIndex(iIndex).iStart To matMLIndex(iIndex).iEnd
              If UCase(QPTrim(masMasterLists(4, iRows))) <> "Y" Then
                iCodeCount = iCodeCount + 1
                asCodeDesc(1, iCodeCount) = QPTrim(masMasterLists(2, iRows))
                asCodeDesc(2, iCodeCount) = QPTrim(masMasterLists(3, iRows))
              End If
            Next
            'make the array the appropriate size
            ReDim Preserve asCodeDesc(2, iCodeCount)
          End If
        Else
          'create Null array
          ReDim asCodeDesc(0, 0)
        End If

      ' On this path a refresh is never requested, so bBypassRefresh has no effect here.
      Case "MF", "PM"

        ' identify the cached list from the first six characters of CodeListFile
        sFirst6 = UCase(Microsoft.VisualBasic.Left(sCodeListFile, 6))
        Select Case sFirst6
          Case "MFATT0"
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFATT0, Nothing, Nothing, Nothing)
          Case "MFATT1"
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFATT1, Nothing, Nothing, Nothing)
          Case "MFTCM0"
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFTCM0, Nothing, Nothing, Nothing)
          Case "MFTCM1"
            ' The second and third comma-separated parts of the name, as returned by String_parse,
            ' are passed as the user and view arguments.
            sUsers = String_parse(sCodeListFile, ",", 2, 2)
            sView = String_parse(sCodeListFile, ",", 3, 3)
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFTCM1, sUsers, sView, Nothing)
          Case "MFTCM2"
            sUsers = String_parse(sCodeListFile, ",", 2, 2)
            sView = String_parse(sCodeListFile, ",", 3, 3)
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFTCM2, sUsers, sView, Nothing)
          Case "MFTCM3"
            sUsers = String_parse(sCodeListFile, ",", 2, 2)
            sView = String_parse(sCodeListFile, ",", 3, 3)
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFTCM3, sUsers, sView, Nothing)
          Case "MFTCM4"
            sUsers = String_parse(sCodeListFile, ",", 2, 2)
            sView = String_parse(sCodeListFile, ",", 3, 3)
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFTCM4, sUsers, sView, Nothing)
          Case "MFTCM5"
            sUsers = String_parse(sCodeListFile, ",", 2, 2)
            sView = String_parse(sCodeListFile, ",", 3, 3)
            ' MFTCM5 is the only mode that also passes a group, taken from the fourth part.
            sGroup = String_parse(sCodeListFile, ",", 4, 4)
            iRet = LoadFromCache(asCodeDesc, CacheMode.MFTCM5, sUsers, sView, sGroup)
          Case "PMLOC0"
            iRet = LoadFromCache(asCodeDesc, CacheMode.PMLOC0, Nothing, Nothing, Nothing)
          Case "PMLOC1"
            iRet = LoadFromCache(asCodeDesc, CacheMode.PMLOC1, Nothing, Nothing, Nothing)
          ' PMLOCA loads with the same PMLOC1 cache mode.
          Case "PMLOCA"
            iRet = LoadFromCache(asCodeDesc, CacheMode.PMLOC1, Nothing, Nothing, Nothing)
          ' An MF or PM name with an unrecognised six-character key falls through to the
          ' user-defined query below.
          Case Else
            bUserDefinedList = True
        End Select


      Case Else
        bUserDefinedList = True

    End Select

    ' The name must contain a comma. The table name runs from character 4 up to the first comma.
    ' For "UD_ORDERS,CODE,DESC" the comma is at position 10, so Mid takes 6 characters and gives
    ' "ORDERS".
    If bUserDefinedList Then
      '** USER DEFINED CODE LISTS CODE (FROM CODE TABLE) **

      'Get Dataset index
      iDataset = ParseCount(sCodeListFile, ",") - 1
      ' extract table name from CodeListFile
      sCodeTable = Mid(sCodeListFile, 4, InStr(1, Trim(sCodeListFile), ",", CompareMethod.Binary) - 4)

      With oTrans
        .Trans = "Select"
        .Table = sCodeTable
        ' Every field from the second up to iDataset+1 becomes the column list, so the table name
        ' is excluded.
        .Columns = Trim(String_parse(sCodeListFile, ",", 2, iDataset + 1))
        ' MF lists query with no filter. PM lists are limited to the current practice, with single
        ' quotes doubled to keep the SQL literal intact. Other prefixes leave Where unchanged.
        If sCodePrefix = "MF" Then
          .Where = String.Empty
        ElseIf sCodePrefix = "PM" Then
          .Where = "where practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "'"
        End If
        .FormatCol(1) = iFormat
        ' Rows are ordered by the first listed column, which is the code column.
        .OrderBy = "order by " & Trim(String_parse(sCodeListFile, ",", 2, 2))

        ' DBLoadArray runs the transaction, fills asCodeDesc, and supplies the return value for
        ' this path.
        iRet = DBLoadArray(oTrans, asCodeDesc, iDataset, iCodeCount, Nothing)

      End With
    End If

    oTrans = Nothing
    Return (iRet)
  End Function

#End Region

#End Region

End Class
'TalbeTra: END CODE TEMPLATE: Declarations ( TRAN_CLASS_DATA_MODULE ) ----------------------
