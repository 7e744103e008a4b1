' Loads one row through DBLoadArray and spreads it over two destinations: the leading "variable"
' columns go into cTrans.Vars, and the remaining columns are written to the screen controls in
' oTrans, chosen by each control's type name. Before the load it may append a timestamp column to
' cTrans.VarColumns. That happens when cTrans.Timestamp is set, no variable column already has a
' timestamp format, and no aggregate call appears in the column lists. cTrans is ByRef, so the
' appended column, its VarFormat entry and DBSys stay changed for the caller.
Option Strict Off
Option Explicit On

Imports System.Security
Imports GalraNo.Epm.Components.Misc
Partial Public Class OdbcDatabase
	Implements IDatabase

    ''' <summary>
    ''' abBinOut is only passed through to DBLoadArray. oTrans must hold one control per screen
    ''' column, indexed from 1 like FormatCol and CodeListFile.
    ''' </summary>
    Public Function DBLoadSingle(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef abBinOut As Object = Nothing) As Short Implements IDatabase.DBLoadSingle
		''''   DBLoadSingle()
		''' 	     returns the following indicators: -1 - no error, got data
		'''                                         -2 - no error, but zero rows
		'''                                         otherwise the error returned by DBLoadArray
		'''          Loads data from OUTPUT table of SQL Server that was populated
		'''          by a SOURCE SP.  Data returned in String array recArray().
		'''          If this is a Read Screen the data is placed on the screen.
		''''
		Dim sTable As String = String.Empty
		Dim RecColumn As Short
		Dim j, ubounds As Integer
		Dim sVal As String = String.Empty
		Dim sRawVal As String = String.Empty
		Dim iStat As Short
		Dim recArray(,) As String
		Dim iRows As Integer
		Dim iCols As Short
		Dim iTSError As Short
		Dim sTimestamp As String = String.Empty
		Dim lDDColumn As Short
		Dim ctrlObjType As String = String.Empty
		Dim sTmStmpCustCol As String = String.Empty

		recArray = Nothing  ' default init
		iTSError = 0        ' default init
		lDDColumn = 0       ' count of variable columns

		' Counts the comma-separated variable columns by asking String_parse for fields 1, 2, 3
		' and so on, stopping at the first blank one, so "a,b,c" gives 3. Any timestamp-formatted
		' column sets iTSError, which suppresses the extra timestamp column below.
		If Trim(cTrans.VarColumns) <> String.Empty Then
			RecColumn = 0
			While Trim(modODBC.String_parse(cTrans.VarColumns, ",", RecColumn + 1, RecColumn + 1)) <> String.Empty
				RecColumn = RecColumn + 1
				If cTrans.VarFormat(RecColumn) = TransTypeFormat.mmFormatTimeStamp Or cTrans.VarFormat(RecColumn) = TransTypeFormat.mmFormatTimeStamp2 Then
					iTSError = -1
				End If
			End While
			lDDColumn = RecColumn 'capture count of columns
		End If

		' Both lists are uppercased so the case-sensitive Binary search for "AVG(", "MAX(" and the
		' rest matches any spelling. A hit in either list means no timestamp column is appended.
		sTmStmpCustCol = UCase(cTrans.VarColumns & "," & cTrans.Columns)
		If Trim(cTrans.Timestamp) <> TIMESTAMP_NONE And iTSError = 0 Then
			If InStr(1, sTmStmpCustCol, "AVG(", CompareMethod.Binary) = 0 And _
				InStr(1, sTmStmpCustCol, "MAX(", CompareMethod.Binary) = 0 And _
				InStr(1, sTmStmpCustCol, "MIN(", CompareMethod.Binary) = 0 And _
				InStr(1, sTmStmpCustCol, "COUNT(", CompareMethod.Binary) = 0 And _
				InStr(1, sTmStmpCustCol, "SUM(", CompareMethod.Binary) = 0 Then
				' Only the first comma-separated entry of cTrans.Table is used to qualify the
				' timestamp column.
				If Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1)) <> String.Empty Then
					sTable = Trim(modODBC.String_parse(cTrans.Table, ",", 1, 1))
					' Picks the name used to qualify the column. For "{oj a LEFT JOIN ...", "a
					' LEFT JOIN b" and a bare "a" it is "a". For "orders o" it is the alias "o",
					' giving "o.modify_timestamp".
					If Left(sTable, 3) = "{oj" Then
						sTable = Trim(modODBC.String_parse(sTable, " ", 2, 2))
					ElseIf InStr(1, sTable, " ") = 0 Then
						sTable = Trim(modODBC.String_parse(sTable, " ", 1, 1))
					Else
						Select Case UCase(Trim(modODBC.String_parse(sTable, " ", 2, 2)))
							Case "LEFT", "INNER", "RIGHT", "FULL", "CROSS"
								sTable = Trim(modODBC.String_parse(sTable, " ", 1, 1))
							Case Else
								sTable = Trim(modODBC.String_parse(sTable, " ", 2, 2))
						End Select
					End If
					Select Case _dbms
                        Case DBMSList.SQL_SERVER
                            sTimestamp = "modify_timestamp"
						Case Else
							sTimestamp = "row_timestamp"
					End Select
					If Trim(cTrans.VarColumns) <> String.Empty Then
						cTrans.VarColumns = cTrans.VarColumns & "," & sTable & "." & sTimestamp
					Else
						cTrans.VarColumns = sTable & "." & sTimestamp
					End If
					' The appended column becomes the last variable column. Its value therefore
					' lands in Vars(lDDColumn), and the screen columns still start after it.
					lDDColumn = lDDColumn + 1         'increase column count after adding extra column name
					cTrans.VarFormat(lDDColumn) = TransTypeFormat.mmFormatTimeStamp
				End If
			End If
		End If

		cTrans.DBSys = 1
		iStat = DBLoadArray(cTrans, recArray, iCols, iRows, abBinOut)
		' GenSQL is checked before the status, so a nonzero GenSQL returns -1 even when no data
		' was read.
		If cTrans.GenSQL <> 0 Then
			DBLoadSingle = -1
			Exit Function
		ElseIf iStat <> -1 Then
			DBLoadSingle = iStat
			Exit Function
		ElseIf iRows = 0 Then
			DBLoadSingle = -2
			Exit Function
		End If

		' Move variable columns 1st into variables of transaction type.
		For RecColumn = 1 To lDDColumn
			' NoTrim keeps the value untrimmed, cut at the first Chr(0) field by String_parse.
			If cTrans.VarFormat(RecColumn) = TransTypeFormat.mmFormatNoTrim Then
				cTrans.Vars(RecColumn) = modODBC.String_parse(recArray(RecColumn, 1), Chr(0), 1, 1)
			Else
				sRawVal = Trim(recArray(RecColumn, 1))
				' The thousands digit of the format picks the case rule. For example, 2005 \ 1000
				' = 2 gives upper case, 3xxx gives lower case, and anything else is kept as is.
				Select Case cTrans.VarFormat(RecColumn) \ 1000   ' No case for number format
					Case 2
						cTrans.Vars(RecColumn) = UCase(sRawVal)
					Case 3
						cTrans.Vars(RecColumn) = LCase(sRawVal)
					Case Else
						cTrans.Vars(RecColumn) = sRawVal
				End Select
			End If
		Next

		' Now move fields onto screen and display them with user defined formats and justification.
		If iCols - lDDColumn >= 1 Then
            For RecColumn = 1 To iCols - lDDColumn
                ' Get data from database in string format.
                If cTrans.FormatCol(RecColumn) = TransTypeFormat.mmFormatNoTrim Then
                    sVal = modODBC.String_parse(recArray(RecColumn + lDDColumn, 1), Chr(0), 1, 1)
                Else
                    sVal = Trim(recArray(RecColumn + lDDColumn, 1))
                End If

                'Translate the value through the code file
                If Trim(cTrans.CodeListFile(RecColumn)) <> String.Empty And LCase(cTrans.CodeListFile(RecColumn)) <> "mf_zip_mstr,zip,zip" Then
                    sRawVal = sVal
                    sVal = DBGetCodeFileDesc(cTrans.CodeListFile(RecColumn), sRawVal, CShort(IIf(cTrans.CodeListFileFormat(RecColumn), cTrans.CodeListFileFormat(RecColumn), cTrans.FormatCol(RecColumn))), Nothing)
                    Select Case cTrans.FormatCol(RecColumn) \ 1000
                        Case 2
                            sVal = UCase(sVal)
                        Case 3
                            sVal = LCase(sVal)
                    End Select
                Else
                    sRawVal = sVal
                End If

                'Find current control type
                ctrlObjType = UCase(TypeName(oTrans(RecColumn)))

                Select Case ctrlObjType
                    Case "LABEL", "NGEPMCLABEL"
                        ' Visible and Color formats treat "Y" in any case as true, and any other
                        ' value as false.
                        If cTrans.FormatCol(RecColumn) = TransTypeFormat.mmFormatVisible Then
                            oTrans(RecColumn).Visible = (UCase(sVal) = "Y")
                        ElseIf cTrans.FormatCol(RecColumn) = TransTypeFormat.mmFormatColor Then
                            If UCase(sVal) = "Y" Then
                                oTrans(RecColumn).ForeColor = Color.Blue
                            Else
                                oTrans(RecColumn).ForeColor = SystemColors.Control
                            End If
                        ElseIf cTrans.FormatCol(RecColumn) \ 1000 = 1 Then
                            oTrans(RecColumn).Text = mcMisc.ClipText(sVal, oTrans(RecColumn))
                        Else
                            oTrans(RecColumn).Text = sVal
                        End If

                    Case "PANEL", "SSPANEL"
                        oTrans(RecColumn).Text = sVal

                    Case "NGEPMCMASKEDTEXTBOXEX"
                        oTrans(RecColumn).RawData = modODBC.QPTrim(sVal)

                    Case "SICREDIT", "SILGEDIT", "NGEPMCMASKEDLONGBOXEX", "SIDBEDIT", "NGEPMCMASKEDDOUBLEBOXEX", "NGEPMCMASKEDCURRENCYBOXEX", "NGEPMCMASKEDNUMERICBOXEX"
                        If cTrans.FormatCol(RecColumn) = TransTypeFormat.mmFormatShowZero Then
                            oTrans(RecColumn).ShowZero = (sVal <> String.Empty)
                        End If
                        oTrans(RecColumn).RawData = sVal

                    Case "SIDTEDIT", "MMDATECOMBO", "NGEPMCDATECOMBO", "NUMERICUPDOWN", "TEXTBOX", "SSDROPDOWNEDIT"
                        oTrans(RecColumn).Text = sVal

                    Case "SSSPIN", "NGEPMCSPINNER"
                        ' In VB, comparing a string with Nothing is true for an empty string, so a
                        ' blank value shows minvalue. Numbers below minvalue are raised to it.
                        ' CInt throws on non-numeric text.
                        If sVal = Nothing Then
                            oTrans(RecColumn).Text = CStr(oTrans(RecColumn).minvalue)
                        Else
                            If CInt(sVal) < CInt(oTrans(RecColumn).minvalue) Then
                                oTrans(RecColumn).Text = CStr(oTrans(RecColumn).minvalue)
                            Else
                                oTrans(RecColumn).Text = sVal
                            End If
                        End If

                    Case "MASKEDBOX", "MASKEDTEXTBOX"
                        oTrans(RecColumn).Text = sVal

                    Case "SITMEDIT"
                        If sVal = String.Empty Then
                            oTrans(RecColumn).RawData = String.Empty
                        Else
                            oTrans(RecColumn).RawData = sVal
                        End If
                    Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
						'First we try to find the raw value (sRawVal) in the first field of each list item's tag.
						'If it is not found, an entry with the code file description is added to the list and selected.
						If Trim(sRawVal) <> String.Empty Then
							ubounds = oTrans(RecColumn).ListCount
							For j = 0 To ubounds - 1 Step 1
								If modODBC.String_parse(oTrans(RecColumn).ListItems.Item(j).TagVariant, vbTab, 1, 1) = sRawVal Then
									oTrans(RecColumn).ListIndex = j
									If oTrans(RecColumn).Style = 0 Then
										' For Style 0 the Text property is reassigned to itself
										' after the selection changes.
										oTrans(RecColumn).Text = oTrans(RecColumn).Text
									End If
									Exit For
								End If
							Next
							If j = ubounds Then
								oTrans(RecColumn).ListIndex = -1
								' When the code is not in the list and a code file exists, an item
								' with the code-file description and tag "code<Tab>Y" is added and
								' selected. Both branches of the MF/PM test do the same thing.
								If Trim(cTrans.CodeListFile(RecColumn)) <> String.Empty Then
									If Left(UCase(cTrans.CodeListFile(RecColumn)), 2) = "MF" Or Left(UCase(cTrans.CodeListFile(RecColumn)), 2) = "PM" Then
										oTrans(RecColumn).ListItems.Add(, , DBGetCodeFileDesc(cTrans.CodeListFile(RecColumn), sRawVal, CShort(IIf(cTrans.CodeListFileFormat(RecColumn), cTrans.CodeListFileFormat(RecColumn), cTrans.FormatCol(RecColumn))), Nothing), , , , , , sRawVal & vbTab & "Y")
										oTrans(RecColumn).ListIndex = oTrans(RecColumn).ListCount - 1
									Else
										oTrans(RecColumn).ListItems.Add(, , DBGetCodeFileDesc(cTrans.CodeListFile(RecColumn), sRawVal, CShort(IIf(cTrans.CodeListFileFormat(RecColumn), cTrans.CodeListFileFormat(RecColumn), cTrans.FormatCol(RecColumn))), Nothing), , , , , , sRawVal & vbTab & "Y")
										oTrans(RecColumn).ListIndex = oTrans(RecColumn).ListCount - 1
									End If
									If oTrans(RecColumn).Style = 0 Then
										oTrans(RecColumn).Text = oTrans(RecColumn).Text
									End If
								Else
									' Without a code file, Style 0 combos show the value as free
									' text with no selection.
									If oTrans(RecColumn).Style = 0 Then
										oTrans(RecColumn).Text = sVal
									End If
								End If
							End If
						Else
							' A blank raw value clears both the selection and the text.
							ubounds = 0
							oTrans(RecColumn).ListIndex = -1
							oTrans(RecColumn).Text = String.Empty
						End If
					Case "CHECKBOX", "NGEPMCCHECKBOX"
						If UCase(sVal) = "Y" Then
							oTrans(RecColumn).Checked = True
						Else
							oTrans(RecColumn).Checked = False
						End If
                    Case "IMAGE", "PICTUREBOX", "OLE"
                        ' sVal is handed to ReadBinaryFromFile together with the control to fill
                        ' the image.
                        ReadBinaryFromFile(oTrans(RecColumn), sVal)
                        On Error Resume Next
                        On Error GoTo 0
                End Select

            Next          'Move to the next column.
		End If

		' Every other status has already returned, so iStat is -1 here.
		DBLoadSingle = iStat
	End Function
End Class
