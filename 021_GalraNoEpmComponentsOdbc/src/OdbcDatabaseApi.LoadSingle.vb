' Loads one record through DBLoadArray and spreads it across a transaction's variable slots and a
' set of UI controls. The caller's cTrans lists variable columns (VarColumns) and control columns
' (Columns). Before the query, a timestamp column of the first table may be appended to the
' variable columns so its value comes back with the variables. After DBLoadArray fills sVarTag,
' the first iCountCols columns of the first row go into cTrans.Vars, and each later column is
' matched in order to oTrans(1), oTrans(2) and so on, filled according to the control's runtime
' type name. The result is -1 on success or when GenSQL is set, -2 when DBLoadArray reports a zero
' iCount3, and otherwise DBLoadArray's own code.
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports GalraNo.Epm.Components.Misc
Partial Public Class OdbcDatabaseApi
    Implements IDatabase

    ''' <summary>
    ''' cTrans is passed ByRef and changed here: a timestamp column may be appended to VarColumns
    ''' and VarFormat, and Vars receives the loaded values.
    ''' </summary>
    Public Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements IDatabase.DBLoadSingle

        Dim iArrayReturn As Short
        Dim iReturn As Short
        Dim iCount As Short
        Dim iCol As Short
        Dim iCount2 As Short
        Dim sTable As String
        Dim sData As String
        Dim sTempList As String
        Dim sVarTag(,) As String
        Dim sFormattedData As String
        Dim sColumns As String
        Dim vBinOut1 As Object
        Dim sValueSplit() As String
        Dim iVariableSelectCount As Short
        Dim iCount3 As Integer
        Dim iCountCols As Short
        Dim iCountCount As Short
        Dim sVType As String
        Dim sRetVal As String
        Dim sCodeDesc As String
        Dim bTimestamp As Boolean
        Const LABEL_TYPE As String = "LABEL"
        Const SSPANEL_TYPE As String = "SSPANEL"
        Const PANEL_TYPE As String = "PANEL"
        Const MITAREXMaskedTextBoxEx As String = "NGEPMCMASKEDTEXTBOXEX"
        Const SICREDIT_TYPE As String = "SICREDIT"
        Const SILGEDIT_TYPE As String = "SILGEDIT"
        Const LONG_BOX_TYPE As String = "NGEPMCMASKEDLONGBOXEX"
        Const TEXT_BOX_TYPE As String = "SIDBEDIT"
        Const DOUBLE_BOX_TYPE As String = "NGEPMCMASKEDDOUBLEBOXEX"
        Const CURRENCY_BOX_TYPE As String = "NGEPMCMASKEDCURRENCYBOXEX"
        Const DATE_BOX_TYPE As String = "SIDTEDIT"
        Const DATE_BOX_TYPE2 As String = "MMDATECOMBO"
        Const DATE_BOX_TYPE3 As String = "NGEPMCDATECOMBO"
        Const SPIN_BOX_TYPE As String = "NUMERICUPDOWN"
        Const TEXTBOX_TYPE As String = "TEXTBOX"
        Const COMBOBOX_TYPE As String = "SSDROPDOWNEDIT"
        Const SPIN_BOX_TYPE2 As String = "SSSPIN"
        Const SPIN_BOX_TYPE3 As String = "NGEPMCSPINNER"
        Const PUSH_BUTTON_TYPE As String = "MASKEDBOX"
        Const MULTI_TYPE As String = "SITMEDIT"
        Const LIST_BOX_TYPE As String = "SSCOMBOBOXEX"
        Const LIST_BOX_TYPE2 As String = "AXSSCOMBOBOXEX"
        Const COMBO_BOX_TYPE As String = "NGEPMCCOMBOEX"
        Const CHECK_BOX_TYPE As String = "CHECKBOX"
        Const PICTURE_BOX_TYPE As String = "IMAGE"
        Const PICTURE_BOX_TYPE2 As String = "PICTUREBOX"
        Const PICTURE_BOX_TYPE3 As String = "OLE"
        Dim sTimeStampTable As String
        Const ROW_TIMESTAMP_FIELD As String = "row_timestamp"
        Const MODIFY_TIMESTAMP_FIELD As String = "modify_timestamp"
        Dim sTimeStampField As String

        Dim sFormatString As String = String.Empty
        Dim sValue As String = String.Empty
        Dim sTempString As String = String.Empty
        Dim sTempValue As String = String.Empty
        ' iArrayReturn acts as a flag. It becomes -1 when the caller already asked for a timestamp
        ' variable, which suppresses the automatic timestamp column below.
        iArrayReturn = 0
        iCountCols = 0

        If Trim(cTrans.VarColumns) <> String.Empty Then
            iCount = 0
            ' Counts the comma-separated entries of VarColumns one at a time, stopping at the
            ' first blank entry, so 'a,b,c' gives iCount 3. VarFormat is indexed from 1 in step
            ' with this count.
            While Trim(modODBC.String_parse(cTrans.VarColumns, ",", iCount + 1, iCount + 1)) <> String.Empty
                iCount = iCount + 1
                If cTrans.VarFormat(iCount) = TransTypeFormat.mmFormatTimeStamp Or cTrans.VarFormat(iCount) = TransTypeFormat.mmFormatTimeStamp2 Then iArrayReturn = -1
            End While
            ' iCountCols marks the split in each result row: columns 1 to iCountCols are
            ' variables, and the rest feed controls.
            iCountCols = iCount
        End If


        ' Both column lists are searched upper-cased, so aggregates written in any case, such as
        ' 'max(', are detected.
        Dim sSearchString As String = String.Format("{0},{1}", cTrans.VarColumns, cTrans.Columns)
        sSearchString = UCase(sSearchString)

        'If the timestamp is "NONE", do not add timestamp
        If Trim(cTrans.Timestamp) <> TIMESTAMP_NONE And iArrayReturn = 0 Then
            ' Any AVG, MAX, MIN, COUNT or SUM call in either column list skips the timestamp
            ' column, since a plain column beside an aggregate needs grouping in SQL.
            If InStr(1, sSearchString, "AVG(") = 0 And
           InStr(1, sSearchString, "MAX(") = 0 And
           InStr(1, sSearchString, "MIN(") = 0 And
           InStr(1, sSearchString, "COUNT(") = 0 And
           InStr(1, sSearchString, "SUM(") = 0 Then

                ' The timestamp comes from the first comma-separated entry of Table, which is then
                ' reduced to the name or alias used to prefix the field.
                If Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
                    sTimeStampTable = Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1))
                    ' For an ODBC outer-join escape such as '{oj orders LEFT OUTER JOIN ...}', the
                    ' second space-delimited token, 'orders', is used.
                    If Left(sTimeStampTable, 3) = "{oj" Then
                        sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 2, 2))
                    ElseIf InStr(1, sTimeStampTable, " ") = 0 Then
                        sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 1, 1))
                    Else
                        ' When the second token is a join keyword, as in 'orders LEFT JOIN lines
                        ' ...', the first token 'orders' is taken. Otherwise the second token is
                        ' read as an alias, so 'orders o' yields 'o'.
                        Select Case UCase(Trim(modODBC.String_parse(sTimeStampTable, " ", 2, 2)))
                            Case "LEFT"
                                sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 1, 1))
                            Case "INNER"
                                sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 1, 1))
                            Case "RIGHT"
                                sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 1, 1))
                            Case "FULL"
                                sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 1, 1))
                            Case "CROSS"
                                sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 1, 1))
                            Case Else
                                sTimeStampTable = Trim(modODBC.String_parse(sTimeStampTable, " ", 2, 2))
                        End Select
                    End If

                    'Determine how connected to determine the timestamp field to use
                    Select Case _dbms
                        ' SQL Server 2019 connections use modify_timestamp; every other DBMS value
                        ' uses row_timestamp.
                        Case DBMSList.mmSQLServer2019
                            sTimeStampField = MODIFY_TIMESTAMP_FIELD
                        Case Else
                            sTimeStampField = ROW_TIMESTAMP_FIELD
                    End Select

                    ' The timestamp goes onto VarColumns, not Columns, so it lands in cTrans.Vars
                    ' and the column-to-control mapping in oTrans is not shifted.
                    If Trim(cTrans.VarColumns) <> String.Empty Then
                        cTrans.VarColumns = cTrans.VarColumns & "," & sTimeStampTable & "." & sTimeStampField
                    Else
                        cTrans.VarColumns = sTimeStampTable & "." & sTimeStampField
                    End If
                    ' The new column is the last variable, so its format slot is iCountCols after
                    ' the increment; with two variables it becomes slot 3.
                    iCountCols = iCountCols + 1
                    cTrans.VarFormat(iCountCols) = TransTypeFormat.mmFormatTimeStamp
                End If
            End If
        End If

        cTrans.DBSys = 1
        ' DBLoadArray fills sVarTag indexed as (column, row). iCount2 is used below as the total
        ' column count, and iCount3 is checked for zero.
        iReturn = DBLoadArray(cTrans, sVarTag, iCount2, iCount3)

        ' GenSQL takes precedence over every other outcome and returns -1 without touching Vars or
        ' controls.
        If cTrans.GenSQL Then
            DBLoadSingle = -1
        ElseIf iReturn <> -1 Then
            ' Any other code from DBLoadArray is passed through unchanged.
            DBLoadSingle = iReturn
        ElseIf iCount3 = 0 Then
            DBLoadSingle = -2
        Else
            ' Only the first row (second index 1) of sVarTag is read.
            For iCount = 1 To iCountCols
                If cTrans.VarFormat(iCount) = TransTypeFormat.mmFormatNoTrim Then
                    ' NoTrim keeps the spaces but cuts the text at the first Chr(0).
                    cTrans.Vars(iCount) = modODBC.String_parse(sVarTag(iCount, 1), Chr(0), 1, 1)
                Else
                    sData = Trim(sVarTag(iCount, 1))
                    ' The thousands digit of a format selects the case: 2005 \ 1000 = 2
                    ' upper-cases, 3xxx lower-cases, and anything else leaves the case as is.
                    Select Case cTrans.VarFormat(iCount) \ 1000
                        Case 2
                            sData = UCase(sData)
                        Case 3
                            sData = LCase(sData)
                    End Select
                    cTrans.Vars(iCount) = sData
                End If
            Next
            ' Control columns follow the variables. With iCountCols 3 and iCount2 5, oTrans(1)
            ' takes column 4 and oTrans(2) takes column 5; oTrans(0) is never filled.
            If iCount2 - iCountCols >= 1 Then
                For iCount = 1 To iCount2 - iCountCols
                    If cTrans.FormatCol(iCount) = TransTypeFormat.mmFormatNoTrim Then
                        sData = modODBC.String_parse(sVarTag(iCount + iCountCols, 1), Chr(0), 1, 1)
                    Else
                        sData = Trim(sVarTag(iCount + iCountCols, 1))
                    End If
                    ' The zip code-list entry is excluded from translation, so zip columns keep
                    ' the raw value.
                    If Trim(cTrans.CodeListFile(iCount)) <> String.Empty And LCase(cTrans.CodeListFile(iCount)) <> "mf_zip_mstr,zip,zip" Then
                        ' sValue keeps the raw code for list matching further down, while sData
                        ' becomes the description.
                        sValue = sData
                        ' CodeListFileFormat overrides FormatCol for the lookup only when it is
                        ' nonzero; the case rule afterwards still uses FormatCol.
                        sData = DBGetCodeFileDesc(cTrans.CodeListFile(iCount), sValue, IIf(cTrans.CodeListFileFormat(iCount) <> 0, cTrans.CodeListFileFormat(iCount), cTrans.FormatCol(iCount)), Nothing)
                        Select Case cTrans.FormatCol(iCount) \ 1000
                            Case 2
                                sData = UCase(sData)
                            Case 3
                                sData = LCase(sData)
                        End Select
                    Else
                        sValue = sData
                    End If

                    ' Dispatch is by the upper-cased runtime type name, so a control whose type is
                    ' not named below is left untouched.
                    sTempList = UCase(TypeName([oTrans](iCount)))

                    Select Case sTempList
                        Case LABEL_TYPE
                            ' The Visible and Color formats read 'Y', case-insensitively, as a
                            ' flag instead of showing the text.
                            If cTrans.FormatCol(iCount) = TransTypeFormat.mmFormatVisible Then
                                [oTrans](iCount).Visible = UCase(sData) = "Y"
                            ElseIf cTrans.FormatCol(iCount) = TransTypeFormat.mmFormatColor Then
                                If UCase(sData) = "Y" Then
                                    [oTrans](iCount).ForeColor = System.Drawing.Color.Blue
                                Else
                                    [oTrans](iCount).ForeColor = System.Drawing.SystemColors.Control
                                End If
                            Else
                                ' Formats in the 1000s clip the text to the label through
                                ' ClipText.
                                If cTrans.FormatCol(iCount) \ 1000 = 1 Then
                                    [oTrans](iCount).Text = mcMisc.ClipText(sData, [oTrans](iCount))
                                Else
                                    [oTrans](iCount).Text = sData
                                End If
                            End If
                        Case SSPANEL_TYPE, PANEL_TYPE
                            [oTrans](iCount).Text = sData
                        Case MITAREXMaskedTextBoxEx
                            [oTrans](iCount).RawData = modODBC.QPTrim(sData)
                        Case SICREDIT_TYPE, SILGEDIT_TYPE, LONG_BOX_TYPE, TEXT_BOX_TYPE, DOUBLE_BOX_TYPE, CURRENCY_BOX_TYPE
                            ' With the ShowZero format, ShowZero is turned on only when the column
                            ' has a value.
                            If cTrans.FormatCol(iCount) = TransTypeFormat.mmFormatShowZero Then
                                [oTrans](iCount).ShowZero = sData <> String.Empty
                            End If
                            [oTrans](iCount).RawData = sData
                        Case DATE_BOX_TYPE, DATE_BOX_TYPE2, DATE_BOX_TYPE3, SPIN_BOX_TYPE, TEXTBOX_TYPE, COMBOBOX_TYPE
                            [oTrans](iCount).Text = sData
                        Case SPIN_BOX_TYPE2, SPIN_BOX_TYPE3
                            ' A blank value or one below minvalue falls back to minvalue; with
                            ' minvalue 1 and data '0', the control shows '1'.
                            If sData = String.Empty OrElse CInt(sData) < CInt([oTrans](iCount).minvalue) Then
                                [oTrans](iCount).Text = CStr([oTrans](iCount).minvalue)
                            Else
                                [oTrans](iCount).Text = sData
                            End If
                        Case PUSH_BUTTON_TYPE
                            ' A blank value leaves the existing Text in place.
                            If sData <> String.Empty Then [oTrans](iCount).Text = sData
                        Case MULTI_TYPE
                            If sData = String.Empty Then
                                [oTrans](iCount).RawData = String.Empty
                            Else
                                [oTrans](iCount).RawData = sData
                            End If
                        Case LIST_BOX_TYPE, LIST_BOX_TYPE2, COMBO_BOX_TYPE
                            ' Items are matched on the raw code in the first tab-separated field
                            ' of each TagVariant, not on the description.
                            If Trim(sValue) <> String.Empty Then
                                iCol = [oTrans](iCount).ListCount
                                For iCountCount = 0 To iCol - 1 Step 1
                                    If modODBC.String_parse([oTrans](iCount).ListItems.Item(iCountCount).TagVariant, vbTab, 1, 1) = sValue Then
                                        [oTrans](iCount).ListIndex = iCountCount
                                        If [oTrans](iCount).Style = 0 Then [oTrans](iCount).Text = [oTrans](iCount).Text
                                        Exit For
                                    End If
                                Next
                                ' When no item matched, the For loop leaves iCountCount equal to
                                ' iCol. Three items end at 3, and an empty list ends at 0, which
                                ' also counts as not found.
                                If iCountCount = iCol Then
                                    [oTrans](iCount).ListIndex = -1
                                    ' With a code list, a new item is added whose text is the
                                    ' looked-up description and whose tag is the code plus a tab
                                    ' and 'Y', and that last item is selected.
                                    If Trim(cTrans.CodeListFile(iCount)) <> String.Empty Then
                                        If Left(UCase(cTrans.CodeListFile(iCount)), 2) = "MF" Or Left(UCase(cTrans.CodeListFile(iCount)), 2) = "PM" Then
                                            [oTrans](iCount).ListItems.Add(, , DBGetCodeFileDesc(cTrans.CodeListFile(iCount), sValue, IIf(cTrans.CodeListFileFormat(iCount) <> 0, cTrans.CodeListFileFormat(iCount), cTrans.FormatCol(iCount)), Nothing), , , , , , sValue & vbTab & "Y")
                                            [oTrans](iCount).ListIndex = [oTrans](iCount).ListCount - 1
                                        Else
                                            [oTrans](iCount).ListItems.Add(, , DBGetCodeFileDesc(cTrans.CodeListFile(iCount), sValue, IIf(cTrans.CodeListFileFormat(iCount) <> 0, cTrans.CodeListFileFormat(iCount), cTrans.FormatCol(iCount)), Nothing), , , , , , sValue & vbTab & "Y")
                                            [oTrans](iCount).ListIndex = [oTrans](iCount).ListCount - 1
                                        End If
                                        If [oTrans](iCount).Style = 0 Then [oTrans](iCount).Text = [oTrans](iCount).Text
                                    Else
                                        ' Without a code list, only a Style 0 control shows the
                                        ' raw text.
                                        If [oTrans](iCount).Style = 0 Then [oTrans](iCount).Text = sData
                                    End If
                                End If
                            Else
                                ' A blank value clears both the selection and the text.
                                iCol = 0
                                [oTrans](iCount).ListIndex = -1
                                [oTrans](iCount).Text = String.Empty
                            End If
                        Case CHECK_BOX_TYPE
                            ' Only 'Y', in any case, checks the box; any other value, including
                            ' blank, clears it.
                            If UCase(sData) = "Y" Then
                                [oTrans](iCount).Checked = True
                            Else
                                [oTrans](iCount).Checked = False
                            End If
                        Case PICTURE_BOX_TYPE, PICTURE_BOX_TYPE2, PICTURE_BOX_TYPE3
                            ' Picture controls are handed, together with the column text, to
                            ' ReadBinaryFromFile.
                            ReadBinaryFromFile([oTrans](iCount), sData)
                            On Error Resume Next
                            On Error GoTo 0
                    End Select
                Next
            End If
            ' At this point iReturn is -1, so a completed load returns -1.
            DBLoadSingle = iReturn
        End If
    End Function
End Class
