' Lays out the logon form's controls for the mode chosen by its flags, and exposes a few settings
' as properties over private backing fields. PositionImages reads mbAuthMode, mbAllowPIN,
' mbBypassEntPract, mbAllowADAuth and mbAllowWIAuth, then takes one of six branches. Each branch
' sets ClientSize and moves every control it handles to fixed pixel coordinates. The flags' values
' at the time of the call decide the layout, so they need to be set before it runs. After the
' branches, the system message label is aligned to whichever layout was applied.
Option Explicit On

Imports GalraNo.Epm.Components.UI
Imports GalraNo.[Shared].PermissionSets

Partial Friend Class frmLogonSecure
	
	Inherits System.Windows.Forms.Form

	Public WithEvents lblDatabase As System.Windows.Forms.Label
	Public WithEvents txtDisclaimer As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Records that the form has been moved. The flag is set on every Move event, and nothing in
    ''' this code sets it back to False.
    ''' </summary>
    Private Sub frmLogonSecure_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move
        mbMoved = True
    End Sub
    ''' <summary>
    ''' Every layout branch gives imgCloseReg and imgCloseFly the same coordinates, so the two
    ''' buttons of this pair always sit on top of each other.
    ''' </summary>
    Public WithEvents imgCloseReg As GalraNo.Epm.Components.UI.ImageHoverButton
    Public WithEvents imgCloseFly As GalraNo.Epm.Components.UI.ImageHoverButton

    ' Return Authentication Mode
    ReadOnly Property AuthMode() As modUtilityModule.AuthenticationMode
        Get
            ' The property is read-only, so the mode it reports can only change through
            ' mbAuthMode. PositionImages reads that field directly to choose the layout.
            AuthMode = mbAuthMode
        End Get
    End Property
	
	Public Property SupressWIAuth() As Boolean
		Get
			' Only stored and returned here; nothing in PositionImages reads mbSupressWIAuth, so
			' setting it has no effect on the layout.
			SupressWIAuth = mbSupressWIAuth
		End Get
		Set(ByVal Value As Boolean)
			mbSupressWIAuth = Value
		End Set
	End Property
	Public Property Enterprises() As NGCEnterprises
		Set(ByVal Value As NGCEnterprises)
			' Stores whatever it is given in mcolEnterprises, including Nothing, with no check.
			mcolEnterprises = Value
		End Set
		Get
			Enterprises = mcolEnterprises
		End Get
	End Property
	Public Property Practices() As NGCPractices
		Set(ByVal Value As NGCPractices)
			' Stores the value in mcolPractices without any check. The layout code below does not
			' use this collection.
			mcolPractices = Value
		End Set
		Get
			Practices = mcolPractices
		End Get
	End Property
	Public Property DBConnectionString() As String
		Get
			' Only holds msConnectionString for other code to read; this code never parses or uses
			' it.
			DBConnectionString = msConnectionString
		End Get
		Set(ByVal Value As String)
			msConnectionString = Value
		End Set
	End Property

    ''' <summary>
    ''' Resizes the form and places its controls for one of six layouts. A non-Normal auth mode
    ''' takes priority over the PIN pad, and within each case mbBypassEntPract picks the condensed
    ''' (no enterprise/practice) or expanded variant. Controls that a branch does not touch keep
    ''' their previous bounds and visibility.
    ''' </summary>
    Private Sub PositionImages()
        Dim lCurrentLeft As Int32
        Dim iOffset As Int32

        pnlBG.Location = New Point(-12,-9)

        ' lCurrentLeft and iOffset are only used for the PIN pad column positions. Column x is
        ' (column index × iOffset) + lCurrentLeft + a per-column constant, so changing iOffset
        ' widens the gap between all three columns at once.
        lCurrentLeft = 50
        iOffset = 7

        txtDisclaimer.TabStop = False	'Don't let people highlite the disclaimer text

        pnlBG.Location = New Point(-1, -1) 'Move the transparent panel the appropriate spot

		' This test comes first, so the PIN pad layout is only reached when the mode is Normal. In
		' this branch lblAuthMode and cboAuthMode are always positioned, without checking the AD
		' or WI flags and without changing their Visible state.
		If mbAuthMode <> modUtilityModule.AuthenticationMode.Normal Then
            ' Condensed variant. cboEnterprise and cboPractice are not moved here, so they stay
            ' where they were. The domain box takes the third row under user name and password.
            If mbBypassEntPract Then
                Me.ClientSize = New System.Drawing.Size(482, 489)
                ' With BoundsSpecified.X Or Y, only the location changes, and the zero width and
                ' height are ignored. Calls that pass all four numbers, such as the buttons below,
                ' resize the control as well.
                Me.txtUserName.SetBounds(138, 120, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtPassword.SetBounds(138, 167, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboDomain.SetBounds(138, 214, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.btnLogon.SetBounds(185, 266, 72, 23)
                Me.btnExit.SetBounds(267, 266, 72, 23)
                Me.txtDisclaimer.SetBounds(23, 387, 438, 68)
                Me.lblCopyright.SetBounds(20, 460, 460, 26)
                Me.lblAuthMode.SetBounds(138, 245, 150, 13)
                Me.cboAuthMode.Location = New System.Drawing.Point(218, 240)
                Me.lblDatabase.SetBounds(319, 16, 150, 13)
                Me.lblVersion.setBounds(319, 30, 150, 13)
                ' In a 482-wide client area, x = 450 leaves the close button about 32 pixels from
                ' the right edge.
                Me.imgCloseReg.SetBounds(450, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgCloseFly.SetBounds(450, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.picProduct.Location = New System.Drawing.Point(21, 18)
            Else
                ' Expanded variant with two columns. The credentials and domain go on the left at
                ' x = 35, and enterprise and practice on the right at x = 272. They share the 113
                ' and 161 rows, so each pair lines up.
                Me.ClientSize = New System.Drawing.Size(505, 465)
                Me.cboDomain.SetBounds(35, 209, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtUserName.SetBounds(35, 113, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtPassword.SetBounds(35, 161, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboEnterprise.SetBounds(272, 113, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboPractice.SetBounds(272, 161, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.btnLogon.SetBounds(321, 228, 72, 23)
                Me.btnExit.SetBounds(402, 228, 72, 23)
                Me.lblAuthMode.SetBounds(34, 240, 150, 13)
                Me.cboAuthMode.Location = New System.Drawing.Point(116, 235)
                Me.txtDisclaimer.SetBounds(35, 348, 437, 78)
                Me.lblCopyright.SetBounds(32, 431, 460, 30)
                Me.lblDatabase.SetBounds(340, 24, 150, 13)
                Me.lblVersion.setBounds(340, 38, 150, 13)
                Me.imgCloseReg.SetBounds(473, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgCloseFly.SetBounds(473, 27, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.picProduct.Location = New System.Drawing.Point(20, 15)
            End If
        ElseIf mbAllowPIN = True Then 'Just the PIN pad

            'Added PIN Pad capabilities
            Dim iFirstSpacing As Int32
            ' Vertical offset added to every keypad row. Each branch below adjusts it before any
            ' button is placed.
            iFirstSpacing = 82
            ' Condensed PIN layout: the keypad is on the left and the user name and password
            ' fields are on the right at x = 276.
            If mbBypassEntPract Then
                Me.ClientSize = New System.Drawing.Size(532, 533)
                lCurrentLeft = lCurrentLeft - 12
                iFirstSpacing = iFirstSpacing - 10
                Me.txtPIN.SetBounds(56, 111, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                ' Worked example: lCurrentLeft is now 38 and iFirstSpacing is 72. The three
                ' columns land at x = 51, 100 and 146, and the four rows at y = 150, 194, 238 and
                ' 282, giving a 44-pixel row pitch.
                Me.img1Reg.SetBounds(lCurrentLeft + 13, 78 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img1Fly.SetBounds(lCurrentLeft + 13, 78 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img2Reg.SetBounds(iOffset + lCurrentLeft + 55, 78 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img2Fly.SetBounds(iOffset + lCurrentLeft + 55, 78 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img3Reg.SetBounds(iOffset * 2 + lCurrentLeft + 94, 78 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img3Fly.SetBounds(iOffset * 2 + lCurrentLeft + 94, 78 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img4Reg.SetBounds(lCurrentLeft + 13, 122 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img4Fly.SetBounds(lCurrentLeft + 13, 122 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img5Reg.SetBounds(iOffset + lCurrentLeft + 55, 122 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img5Fly.SetBounds(iOffset + lCurrentLeft + 55, 122 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img6Reg.SetBounds(iOffset * 2 + lCurrentLeft + 94, 122 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img6Fly.SetBounds(iOffset * 2 + lCurrentLeft + 94, 122 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img7Reg.SetBounds(lCurrentLeft + 13, 166 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img7Fly.SetBounds(lCurrentLeft + 13, 166 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img8Reg.SetBounds(iOffset + lCurrentLeft + 55, 166 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img8Fly.SetBounds(iOffset + lCurrentLeft + 55, 166 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img9Reg.SetBounds(iOffset * 2 + lCurrentLeft + 94, 166 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img9Fly.SetBounds(iOffset * 2 + lCurrentLeft + 94, 166 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                ' The bottom keypad row holds erase, 0 and back, in the same three columns as the
                ' digit rows above it.
                Me.imgEraseReg.SetBounds(lCurrentLeft + 13, 210 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgEraseFly.SetBounds(lCurrentLeft + 13, 210 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img0Reg.SetBounds(iOffset + lCurrentLeft + 55, 210 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img0Fly.SetBounds(iOffset + lCurrentLeft + 55, 210 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgBackReg.SetBounds(iOffset * 2 + lCurrentLeft + 94, 210 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgBackFly.SetBounds(iOffset * 2 + lCurrentLeft + 94, 210 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtUserName.SetBounds(276, 111, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtPassword.SetBounds(276, 160, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.btnLogon.SetBounds(325, 300, 69, 23)
                Me.btnExit.SetBounds(406, 300, 69, 23)
                Me.txtDisclaimer.SetBounds(22, 418, 486, 73)
                Me.lblCopyright.SetBounds(19, 496, 500, 30)
                Me.lblDatabase.SetBounds(368, 14, 150, 13)
                Me.lblVersion.setBounds(368, 28, 150, 13)
                Me.imgCloseReg.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgCloseFly.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.picProduct.Location = New System.Drawing.Point(20, 16)
                ' The auth-mode label and combo are placed only when AD or Windows-integrated auth
                ' is allowed; otherwise both are hidden. This branch never sets Visible back to
                ' True.
                If mbAllowADAuth Or mbAllowWIAuth Then
                    Me.lblAuthMode.SetBounds(276, 209, 150, 13)
                    Me.cboAuthMode.Location = New System.Drawing.Point(358, 204)
                Else
                    Me.lblAuthMode.Visible = False
                    Me.cboAuthMode.Visible = False
                End If
            Else 'Form Expanded
                ' Expanded PIN layout: the form is 59 pixels taller than the condensed one. The
                ' keypad moves to the right side, enterprise and practice sit on the left, and the
                ' credentials go below them.
                Me.ClientSize = New System.Drawing.Size(532, 592)
                ' Reset to 92 and then reduced by 10, so the rows here use 82 rather than the 72
                ' of the condensed branch.
                iFirstSpacing = 92
                lCurrentLeft = lCurrentLeft - 12
                iFirstSpacing = iFirstSpacing - 10
                Me.txtPIN.SetBounds(329, 111, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                ' Worked example: with lCurrentLeft = 38 and iFirstSpacing = 82, the columns land
                ' at x = 325, 370 and 415, and the rows at y = 150, 196, 242 and 288, giving a
                ' 46-pixel row pitch.
                Me.img1Reg.SetBounds(lCurrentLeft + 287, 68 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img1Fly.SetBounds(lCurrentLeft + 287, 68 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img2Reg.SetBounds(iOffset + lCurrentLeft + 325, 68 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img2Fly.SetBounds(iOffset + lCurrentLeft + 325, 68 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img3Reg.SetBounds(iOffset * 2 + lCurrentLeft + 363, 68 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img3Fly.SetBounds(iOffset * 2 + lCurrentLeft + 363, 68 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img4Reg.SetBounds(lCurrentLeft + 287, 114 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img4Fly.SetBounds(lCurrentLeft + 287, 114 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img5Reg.SetBounds(iOffset + lCurrentLeft + 325, 114 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img5Fly.SetBounds(iOffset + lCurrentLeft + 325, 114 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img6Reg.SetBounds(iOffset * 2 + lCurrentLeft + 363, 114 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img6Fly.SetBounds(iOffset * 2 + lCurrentLeft + 363, 114 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img7Reg.SetBounds(lCurrentLeft + 287, 160 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img7Fly.SetBounds(lCurrentLeft + 287, 160 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img8Reg.SetBounds(iOffset + lCurrentLeft + 325, 160 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img8Fly.SetBounds(iOffset + lCurrentLeft + 325, 160 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img9Reg.SetBounds(iOffset * 2 + lCurrentLeft + 363, 160 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img9Fly.SetBounds(iOffset * 2 + lCurrentLeft + 363, 160 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgEraseReg.SetBounds(lCurrentLeft + 287, 206 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgEraseFly.SetBounds(lCurrentLeft + 287, 206 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img0Reg.SetBounds(iOffset + lCurrentLeft + 325, 206 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.img0Fly.SetBounds(iOffset + lCurrentLeft + 325, 206 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgBackReg.SetBounds(iOffset * 2 + lCurrentLeft + 363, 206 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgBackFly.SetBounds(iOffset * 2 + lCurrentLeft + 363, 206 + iFirstSpacing, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                ' The credentials stack under enterprise (y 112) and practice (y 161) at the same
                ' x = 76, giving four left-hand fields in one column.
                Me.txtUserName.SetBounds(76, 255, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtPassword.SetBounds(76, 303, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboEnterprise.SetBounds(76, 112, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboPractice.SetBounds(76, 161, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.btnLogon.SetBounds(306, 360, 70, 23)
                Me.btnExit.SetBounds(387, 360, 70, 23)
                Me.txtDisclaimer.SetBounds(22, 478, 486, 73)
                Me.lblCopyright.SetBounds(19, 556, 500, 30)
                Me.lblDatabase.SetBounds(368, 14, 150, 13)
                Me.lblVersion.setBounds(368, 28, 150, 13)
                Me.imgCloseReg.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgCloseFly.SetBounds(491, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.picProduct.Location = New System.Drawing.Point(20, 16)
                ' The same AD/WI test as the condensed branch. Here the selector goes at y = 351,
                ' between the password field and the disclaimer.
                If mbAllowADAuth Or mbAllowWIAuth Then
                    Me.lblAuthMode.SetBounds(76, 351, 150, 13)
                    Me.cboAuthMode.Location = New System.Drawing.Point(158, 346)
                Else
                    Me.lblAuthMode.Visible = False
                    Me.cboAuthMode.Visible = False
                End If
            End If
        Else
            ' Plain user name and password layout, with no PIN pad and no domain box. Neither of
            ' the two branches below positions txtPIN, cboDomain or the keypad buttons.
            If mbBypassEntPract = True Then
                'Condensed the form when the Practice/Enterprise boxes aren't used
                Me.ClientSize = New System.Drawing.Size(482, 450)
                ' The fields are centred at x = 137 in the 482-wide form, because there is no
                ' right-hand column.
                Me.txtUserName.SetBounds(137, 120, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtPassword.SetBounds(137, 166, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.btnLogon.SetBounds(185, 218, 72, 23)
                Me.btnExit.SetBounds(266, 218, 72, 23)
                Me.txtDisclaimer.SetBounds(23, 344, 438, 68)
                Me.lblCopyright.SetBounds(20, 417, 460, 30)
                Me.lblDatabase.SetBounds(321, 16, 150, 13)
                Me.lblVersion.setBounds(321, 30, 150, 13)
                Me.imgCloseReg.SetBounds(441, 19, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgCloseFly.SetBounds(441, 19, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.picProduct.Location = New System.Drawing.Point(20, 16)
                ' The auth-mode selector goes between the password field (y 166) and the buttons
                ' (y 218), and only when AD or WI auth is allowed.
                If mbAllowADAuth Or mbAllowWIAuth Then
                    Me.lblAuthMode.SetBounds(135, 195, 150, 13)
                    Me.cboAuthMode.Location = New System.Drawing.Point(217, 190)
                Else
                    Me.lblAuthMode.Visible = False
                    Me.cboAuthMode.Visible = False
                End If
            Else
                ' Two-column variant: credentials at x = 34 and enterprise/practice at x = 271,
                ' sharing the 112 and 160 rows so each pair lines up.
                Me.ClientSize = New System.Drawing.Size(500, 450)
                Me.txtUserName.SetBounds(34, 112, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.txtPassword.SetBounds(34, 160, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboEnterprise.SetBounds(271, 112, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.cboPractice.SetBounds(271, 160, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.btnLogon.SetBounds(319, 208, 72, 23)
                Me.btnExit.SetBounds(400, 208, 72, 23)
                Me.txtDisclaimer.SetBounds(34, 333, 437, 78)
                Me.lblCopyright.SetBounds(31, 416, 460, 30)
                Me.lblDatabase.SetBounds(335, 14, 150, 13)
                Me.lblVersion.setBounds(335, 28, 150, 13)
                Me.imgCloseReg.SetBounds(468, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.imgCloseFly.SetBounds(468, 17, 0, 0, BoundsSpecified.X Or BoundsSpecified.Y)
                Me.picProduct.Location = New System.Drawing.Point(20, 15)
                ' The auth-mode label at y = 208 is on the same row as the logon and exit buttons.
                ' They do not overlap because the buttons start at x = 319.
                If mbAllowADAuth Or mbAllowWIAuth Then
                    Me.lblAuthMode.SetBounds(34, 208, 150, 13)
                    Me.cboAuthMode.Location = New System.Drawing.Point(116, 203)
                Else
                    Me.lblAuthMode.Visible = False
                    Me.cboAuthMode.Visible = False
                End If
            End If
        End If
        ' Runs after every branch, so the label follows the final layout. For example, in the
        ' plain two-column layout it gets Left = 20 from picProduct and Width = 437 from
        ' txtDisclaimer. Its Top is fixed at 70 in all layouts.
        lblSystemMessage.Top = 70
        lblSystemMessage.Left = Me.picProduct.Left
        lblSystemMessage.Width = Me.txtDisclaimer.Width
End Sub

End Class
