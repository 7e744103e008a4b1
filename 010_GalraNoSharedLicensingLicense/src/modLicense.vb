#Region "Option Statements"

Option Strict On
Option Explicit On

#End Region

#Region "Imports Statements"

Imports GalraNo.Epm.Utilities
Imports GalraNo.Epm.Components
Imports GalraNo.Data

#End Region

Module modLicense

#Region "Public Constants"

    Public Const ngUnlimited As String = "Unlimited"
    Public Const ngCompanyName As String = "GalraNo"
    Public Const ngMessageBoxTitle As String = "GalraNo License Validation"

#End Region

#Region "Module Scope Variables"

    Friend gcMisc As Epm.Components.Misc.MITAREXMisc
    Friend gcODBC As Epm.Components.Odbc.NGEPMCDB

#End Region

#Region "Public Variables"

    Public gsINIFileName As String
    Public gsUser As String

    'Used for PBCS Path
    Public gsLicDBUser As String
    Public gsLicDBPassword As String
    Public gsLicDBDSN As String

#End Region

    ''' <summary>
    ''' The parameters share names with the module fields gsLicDBDSN, gsLicDBUser and
    ''' gsLicDBPassword and hide them, so only the values passed in are used here. Passing no DSN
    ''' opens through the configured environment instead.
    ''' </summary>
    Public Function InitODBC(Optional ByRef frmPass As Form = Nothing,
                             Optional ByVal gsLicDBDSN As String = Nothing,
                             Optional ByVal gsLicDBUser As String = Nothing,
                             Optional ByVal gsLicDBPassword As String = Nothing) As Boolean
        Dim lReturn As Boolean = False
        Dim iRetVal As Short

        ' Both components are created once and reused by later calls. The settings below are
        ' applied again on every call.
        If gcMisc Is Nothing Then
            gcMisc = New Epm.Components.Misc.MITAREXMisc
        End If

        If gcODBC Is Nothing Then
            gcODBC = New Epm.Components.Odbc.NGEPMCDB
        End If

        gcMisc.IniFileName = IniHelper.GetNgConfigIniFileName
        gcMisc.MessageBoxTitle = ngCompanyName

        gcODBC.MMMisc = gcMisc

        'License when setup in license db & still using PBCS paths.
        If gsLicDBDSN = Nothing Then
            iRetVal = gcODBC.DBInitEnvironment(frmPass, True)
            ' A return of -1 counts as success. Any other value makes the function return False.
            If iRetVal <> -1 Then
                lReturn = False
            Else
                lReturn = True
            End If
        Else
            iRetVal = gcODBC.DBInitDSN(gsLicDBDSN, gsLicDBUser, gsLicDBPassword)
            If iRetVal <> -1 Then
                lReturn = False
            Else
                lReturn = True
                ' The INIT_ results are overwritten without being checked. After the DSN opens,
                ' the function returns True whatever the refresh calls return.
                iRetVal = gcODBC.DBRefreshMasters("INIT_CT")
                iRetVal = gcODBC.DBRefreshMasters("INIT_ML")

                iRetVal = gcODBC.DBRefreshMasters("CT")
                If iRetVal <> -1 Then
                    Return lReturn
                End If

                iRetVal = gcODBC.DBRefreshMasters("ML")

                ' The log path is set only on this path, and only after the CT refresh returned
                ' -1.
                gcMisc.ErrorLogfile = System.IO.Path.Combine(My.Application.Info.DirectoryPath, "NGODBCError.log")

                If iRetVal <> -1 Then
                    Return lReturn
                End If
            End If
        End If

        Return lReturn
    End Function

    ''' <summary>
    ''' Replaces only the first match, ignoring case. For example, ("aXbx", "x", "-") gives "a-bx":
    ''' p=2, Left 1 plus "-" plus Right 4-2-1+1=2.
    ''' </summary>
    Public Function ReplaceString(ByRef sOriginal As String, ByRef sOut As String, ByRef sIn As String) As String
        Dim p As Short

        ' An empty sOut matches at 1, so sIn is put in front of the text.
        p = CShort(InStr(1, UCase(sOriginal), UCase(sOut)))
        If p > 0 Then
            ReplaceString = Left(sOriginal, p - 1) & sIn & Right(sOriginal, Len(sOriginal) - p - Len(sOut) + 1)
        Else
            ReplaceString = sOriginal
        End If
    End Function


    'Alternative from Microsoft KB article ID Q167299
    '     Good to 16k positions, but can be enhanced .
    '
    '  Syntax:
    '   s = ParseString(string, seperator, start#, end#)
    Public Function ParseString(ByRef sInputText As String, ByRef sSeparator As String, ByRef iFrom As Short, ByRef iThru As Short) As String
        Dim p As Integer
        Dim start, r1, n As Short
        Dim s As String = ""

        If sInputText = "" Or sSeparator = "" Then Return s
        If iFrom <= 0 Then iFrom = 1
        If iThru < iFrom Then iThru = iFrom

        'Return values for special cases
        'return "" on overflow
        If iFrom >= 2 Then
            'loop from the beginning to but not including
            'the beginning of the substring we wish to extract
            start = 1
            For n = 1 To CShort(iFrom - 1)
                p = InStr(start, sInputText, sSeparator)
                If p = 0 Then Exit For 'overflow
                start = CShort(p + 1)
            Next
            ' Fewer than iFrom-1 separators were found, so the field does not exist.
            If p = 0 Then
                ParseString = ""
                Exit Function
            End If
        End If

        'return whole string if seaperator is not found
        p = InStr(1, sInputText, sSeparator)
        ' Reached only with iFrom 1, because a later field without any separator already returned
        ' "".
        If p = 0 Then
            s = sInputText
            Return s
        End If

        'if iFrom is 1 and iThru equals iFrom
        If iFrom = 1 And iFrom = iThru Then
            If p = 1 Then 'first char is the seperator
                s = ""
            Else
                s = Left(sInputText, p - 1)
            End If
            ParseString = s
            Exit Function
        End If
        'Original code ends here
        'Notes: add iFrom check when extracting the last substring part

        start = 1

        'loop until the beginning of the substring we wish
        'to extract
        For n = 1 To CShort(iFrom - 1)
            p = InStr(start, sInputText, sSeparator)

            'abort on overflow
            If p = 0 Then
                Exit For
            End If

            start = CShort(p + 1)
        Next

        If iFrom = iThru Then
            'assume that extract section in never to the end of the string
            p = InStr(start, sInputText, sSeparator)

            If p = 0 Then
                p = Len(sInputText) + 1
            End If

            ' For ("a,b,c", ",", 2, 2): start=3 and p=4, so Left gives "a,b" and Right 1 gives
            ' "b".
            s = Left(sInputText, p - 1)
            s = Right(s, p - start)
        Else
            r1 = CShort(p + 1) 'find anything after original seperator
            If iFrom = 1 Then iFrom = 2 'skip first
            For n = iFrom To iThru
                p = InStr(r1, sInputText, sSeparator)

                'allow to extract anything after last seperator
                ' Note that this is reverse from original code
                If p = 0 Then
                    p = Len(sInputText) + 1
                    Exit For
                End If
                r1 = CShort(p + 1)
            Next

            If p = 0 Then
                p = Len(sInputText) + 1
            End If
            ' A range keeps its inner separators. ("a,b,c", ",", 1, 2) gives "a,b".
            s = Left(sInputText, p - 1)
            s = Right(s, p - start)
        End If

        ParseString = s
    End Function
End Module
