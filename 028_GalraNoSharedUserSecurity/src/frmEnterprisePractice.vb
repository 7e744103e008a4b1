' Lets the user pick an enterprise and a practice at logon and writes the chosen IDs into the
' caller's access token. The caller sets UserAccessToken, Enterprises and Practices, then calls
' Go, which shows the form modally; once it closes, Status tells whether OK completed. Load reads
' the last-used enterprise and practice from the INI file, creates the two ID-keyed collections
' and fills the enterprise combo from the database. Each enterprise selection change then refills
' the practice combo for that enterprise. The collections turn the names shown in the combos back
' into IDs when OK is pressed.
Option Explicit On

Imports GalraNo.Data
Imports GalraNo.Core
Imports GalraNo.Epm.Utilities
Imports System.Collections.Generic
Imports System.Text

Friend Class frmEnterprisePractice
    Inherits System.Windows.Forms.Form

#Region " Class-level variables "

	Private Const MESSAGE_BOX_TITLE As String = "GalraNo Security Logon"

    ''' <summary>
    ''' Must be set before Go, since both fill methods read its EnterpriseID and PracticeID to
    ''' choose default selections; OK writes GSMEnterpriseID and GSMPracticeID into it.
    ''' </summary>
    Private moUserAccessToken As NGCUserAccessToken   'NGCS1036
    ''' <summary>
    ''' Appended verbatim inside the enterprise IN list of the SQL text, so it must hold IDs already
    ''' written as the query expects, comma separated.
    ''' </summary>
    Private msEnterprises As String = String.Empty
    ''' <summary>
    ''' Appended verbatim inside the practice IN list, in the same form as msEnterprises.
    ''' </summary>
    Private msPractices As String = String.Empty
    ''' <summary>
    ''' Set True only after OK passes validation and False by Cancel; closing the form any other way
    ''' leaves the previous value.
    ''' </summary>
    Private mbStatus As Boolean
    Private msIniFile As String = String.Empty
    Private msLastEnterprise As String = String.Empty
    Private msLastPractice As String = String.Empty
    ''' <summary>
    ''' The combos hold only names, so these ID-keyed collections map a selected name back to its
    ''' ID.
    ''' </summary>
    Private mcolEnterprises As NGCEnterprises
    Private mcolPractices As NGCPractices

#End Region

#Region " Properties "

    Public Property UserAccessToken() As NGCUserAccessToken   'NGCS1036
        Get
            UserAccessToken = moUserAccessToken
        End Get
        Set(ByVal Value As NGCUserAccessToken)    'NGCS1036
            moUserAccessToken = Value
        End Set
    End Property

    Public Property Enterprises() As String
        Get
            Enterprises = msEnterprises
        End Get
        Set(ByVal Value As String)
            msEnterprises = Value
        End Set
    End Property

    Public Property Practices() As String
        Get
            Practices = msPractices
        End Get
        Set(ByVal Value As String)
            msPractices = Value
        End Set
    End Property

    Public Property Status() As Boolean
        Get
            Status = mbStatus
        End Get
        Set(ByVal Value As Boolean)
            mbStatus = Value
        End Set
    End Property

#End Region

#Region " Public methods "

    ''' <summary>
    ''' Blocks until the form closes; read Status afterwards to learn whether the token was updated.
    ''' </summary>
    Public Sub Go()

        Me.ShowDialog()

    End Sub

#End Region

#Region " Private methods "

    Private Sub frmEnterprisePractice_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        'Get the path to the initialization file.
        If msIniFile = Nothing Then msIniFile = modUtilityModule.GetIniFileName()

        'Read the last logged on enterprise and practice names from the .INI file.
        msLastEnterprise = IniHelper.ReadString("LOGON", "Last_Enterprise", "", msIniFile)
        msLastPractice = IniHelper.ReadString("LOGON", "Last_Provider", "", msIniFile)

        ' Both collections must exist before filling, because setting the enterprise SelectedIndex
        ' fires SelectedIndexChanged, which runs FillPracticeInfo and clears mcolPractices.
        mcolEnterprises = New NGCEnterprises
        mcolPractices = New NGCPractices

        'Fill the combo boxes.
        FillEnterpriseInfo()
        ' Runs after any fill already triggered by the enterprise selection, so the practice list
        ' matches the selected enterprise either way.
        FillPracticeInfo()

    End Sub

    'Updated for Multi-Firm
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        Dim sPracticeID As String = String.Empty
        Dim sPracticeName As String = String.Empty
        Dim sEnterpriseID As String = String.Empty
        Dim sEnterpriseName As String = String.Empty

        sEnterpriseName = cboEnterprise.Text.Trim()
        sPracticeName = cboPractice.Text.Trim()

        If sEnterpriseName.Length = 0 Then
            MessageBox.Show("Please select an enterprise.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        If sPracticeName.Length = 0 Then
            MessageBox.Show("Please select a practice.", MESSAGE_BOX_TITLE, MessageBoxButtons.OK, _
                MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Matching ignores case; if nothing matches, for example text typed into the combo, the ID
        ' stays empty and is still written to the token.
        For Each PracticeItem As NGCPractice In mcolPractices.Values
            If PracticeItem.PracticeName.Equals(sPracticeName, StringComparison.CurrentCultureIgnoreCase) Then
                sPracticeID = PracticeItem.PracticeID
                Exit For
            End If
        Next

        For Each EnterpriseItem As NGCEnterprise In mcolEnterprises.Values
            If EnterpriseItem.EnterpriseName.Equals(sEnterpriseName, StringComparison.CurrentCultureIgnoreCase) Then
                sEnterpriseID = EnterpriseItem.EnterpriseID
                Exit For
            End If
        Next

        'NGCS1036
        With moUserAccessToken
            .GSMEnterpriseID = sEnterpriseID
            .GSMPracticeID = sPracticeID
        End With

        ' Status is set only after the token is updated, so a True Status always comes with new
        ' IDs.
        Me.mbStatus = True

        Me.Close()

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        mbStatus = False

        Me.Close()

    End Sub

    Private Sub cboEnterprise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEnterprise.Click

    End Sub

    'Moved here to update combo box or enterprise changes
    Private Sub cboEnterprise_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboEnterprise.SelectedIndexChanged
        ' Each enterprise change reloads the practices that belong to it.
        FillPracticeInfo()
    End Sub

    'Updated to fill the enterprise combo box with all values
    Private Sub FillEnterpriseInfo()

        Dim iCounter As Short
        Dim iDefaultEnterprise As Short
        Dim sSelectClause As New System.Text.StringBuilder
        Dim sEnterpriseID As String = String.Empty
        Dim sEnterpriseName As String = String.Empty
        Dim SmartParams As New List(Of SmartParam)

        'Get the path to the initialization file.
        If msIniFile = Nothing Then msIniFile = modUtilityModule.GetIniFileName()

        'Read the last logged on enterprise and practice names from the .INI file.
        msLastEnterprise = IniHelper.ReadString("LOGON", "Last_Enterprise", "", msIniFile)
        msLastPractice = IniHelper.ReadString("LOGON", "Last_Provider", "", msIniFile)

        'Initialize variables.
        iCounter = -1
        iDefaultEnterprise = -1

        'Build the sql statement.
        sSelectClause.Append("SELECT enterprise_id, enterprise_name ")
        sSelectClause.Append("FROM enterprise ")
        sSelectClause.Append("WHERE delete_ind = 'N' ")
        sSelectClause.Append("AND enterprise_id IN (")
        sSelectClause.Append(msEnterprises)
        sSelectClause.Append(")")
        sSelectClause.Append("ORDER BY enterprise_name ")

        Using dt As Object = UserSecurityDBClient.GetDatabaseClient()
            Using rsTemp As New SmartDataReader(sSelectClause.ToString, dt, SmartParams.ToArray)
                Do While rsTemp.Read()
                    ' Rows with a blank name are skipped without advancing iCounter, which keeps
                    ' iCounter equal to the combo item index.
                    If CType(rsTemp("enterprise_name"), NGValue).GetString.Trim.Length > 0 Then

                        iCounter = iCounter + CShort(1)
                        sEnterpriseID = CType(rsTemp("enterprise_id"), NGValue).GetString.Trim
                        sEnterpriseName = CType(rsTemp("enterprise_name"), NGValue).GetString.Trim
                        cboEnterprise.Items.Add(sEnterpriseName)

                        ' Dictionary.Add throws if the same enterprise_id is returned twice.
                        mcolEnterprises.Add(sEnterpriseID, _
                            New NGCEnterprise(sEnterpriseID, sEnterpriseName))

                        ' There is no Exit on a match, so a later matching row overrides an
                        ' earlier one. With the token's ID on row 0 and the last-used ID on row 2,
                        ' the default becomes index 2.
                        If sEnterpriseID = moUserAccessToken.EnterpriseID OrElse _
                            sEnterpriseID = msLastEnterprise Then

                            iDefaultEnterprise = iCounter
                        End If
                    End If
                Loop
            End Using
        End Using

        'Initialize variable.
        iCounter = -1

        ' A lone enterprise is preselected even when nothing matched; otherwise an index of -1
        ' leaves the combo unselected and the practice list empty.
        If cboEnterprise.Items.Count = 1 Then
            cboEnterprise.SelectedIndex = 0
        Else
            cboEnterprise.SelectedIndex = iDefaultEnterprise
        End If

    End Sub

    'Updated to fill based on the text of the entprise drop down box
    Private Sub FillPracticeInfo()

        Dim iCounter As Short
        Dim iDefaultProvider As Short
        Dim sSelectClause As New System.Text.StringBuilder
        Dim sEnterpriseID As String = String.Empty
        Dim sEnterpriseName As String = String.Empty
        Dim sPracticeId As String = String.Empty
        Dim sPracticeName As String = String.Empty
        Dim bFound As Boolean
        Dim SmartParams As New List(Of SmartParam)

        ' Cleared first because this runs on every enterprise change; otherwise the previous
        ' enterprise's practices would remain and Add would throw on repeated IDs.
        cboPractice.Items.Clear()
        mcolPractices.Clear()

        'Get the enterprise name.
        If cboEnterprise.SelectedIndex <> -1 Then
            ' If no enterprise is selected, both practice lists stay empty.
            sEnterpriseName = cboEnterprise.Text
            bFound = False

            'Get the enterprise ID.
            For Each EnterpriseItem As NGCEnterprise In mcolEnterprises.Values
                ' This is an exact trimmed comparison, unlike the case-insensitive one in
                ' cmdOK_Click; bFound keeps the first match if names repeat.
                If Trim(EnterpriseItem.EnterpriseName) = Trim(sEnterpriseName) And Not bFound Then
                    sEnterpriseID = EnterpriseItem.EnterpriseID
                    bFound = True
                End If
            Next

            'Initialize variables.
            iCounter = -1
            iDefaultProvider = -1

            'Add enterprise ID.
            SmartParams.Add(New SmartParam("@enterprise_id", sEnterpriseID, ParameterDirection.Input))

            'Build the sql statement.
            sSelectClause.Append("SELECT practice_name, practice_id ")
            sSelectClause.Append("FROM practice ")
            sSelectClause.Append("WHERE enterprise_id = @enterprise_id ")
            sSelectClause.Append("AND delete_ind = 'N' ")
            sSelectClause.Append("AND practice_id IN (")
            sSelectClause.Append(msPractices)
            sSelectClause.Append(") ")
            sSelectClause.Append("ORDER BY practice_name ")

            Using dt As Object = UserSecurityDBClient.GetDatabaseClient()
                Using rsTemp As New SmartDataReader(sSelectClause.ToString, dt, SmartParams.ToArray)
                    Do While rsTemp.Read()
                        If CType(rsTemp("practice_name"), NGValue).GetString.Trim.Length > 0 Then

                            iCounter = iCounter + CShort(1)
                            sPracticeId = CType(rsTemp("practice_id"), NGValue).GetString.Trim
                            sPracticeName = CType(rsTemp("practice_name"), NGValue).GetString.Trim
                            cboPractice.Items.Add(sPracticeName)

                            mcolPractices.Add(sPracticeId, _
                                New NGCPractice(sPracticeId, sPracticeName))

                            ' The token's practice and the last-used practice rank equally across
                            ' rows, so the last matching row in name order wins, as in
                            ' FillEnterpriseInfo; ElseIf only decides within a single row.
                            If sPracticeId = moUserAccessToken.PracticeID Then	'NGCS1036
                                iDefaultProvider = iCounter
                            ElseIf sPracticeId = msLastPractice Then
                                iDefaultProvider = iCounter
                            End If
                        End If
                    Loop
                End Using
            End Using

            'Initialize variable.
            iCounter = -1

            ' As with enterprises, a single practice is selected automatically; otherwise -1
            ' leaves the practice combo unselected until the user picks one.
            If cboPractice.Items.Count = 1 Then
                cboPractice.SelectedIndex = 0
            Else
                cboPractice.SelectedIndex = iDefaultProvider
            End If
        End If

    End Sub

#End Region

End Class
