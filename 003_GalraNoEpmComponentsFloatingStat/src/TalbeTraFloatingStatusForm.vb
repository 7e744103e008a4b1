''' <summary>
''' A floating status window, with progress bar, whose layout depends on the mode passed to its
''' constructor and whose text comes from shared fields on MITAREXFloatingSts. On Load it registers
''' the indexed label arrays, lays out the controls for detail or regular mode, and copies captions
''' and the cancel setting from those shared fields. It then sets GlobalIsLoaded to True. A key
''' press sets GlobalIsUserInteraction, and closing clears the loaded, cancel-allowed and
''' user-cancelled flags and the cancel caption. Callers must fill the shared fields before the form
''' loads, because Load is where this code reads them.
''' </summary>
Friend Class TalbeTraFloatingStatusForm
	'Enumeration of Form Modes
	Friend Enum FormModeType
		Regular = 0
		Detail = 1
	End Enum
	'Form Mode Property
	Private meFormMode As FormModeType = FormModeType.Regular

	Private Property FormMode() As FormModeType
		Get
			Return meFormMode
		End Get
		Set(ByVal Value As FormModeType)
			meFormMode = Value
		End Set
	End Property

	''' <summary>
	''' The mode is stored here, before Load runs, because Load reads FormMode to pick the layout;
	''' changing it after the form has loaded has no effect on the controls.
	''' </summary>
	Public Sub New(ByVal eFormMode As FormModeType)
		MyBase.New()

		'This call is required by the Win Form Designer.
		InitializeComponent()

		Me.FormMode = eFormMode
	End Sub

	Private Sub TalbeTraFloatingStatusMainForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		Dim iCounter As Integer

		' Must run before either loop below, since lblDetail(iCounter) and
		' lblDetailValue(iCounter) only resolve once the six labels are registered under indices 0
		' to 5.
		Call SetIndex()

		If Me.FormMode = FormModeType.Detail Then
			'Detail mode -- show the status controls
			Me.Height = CInt(VB6Helper.TwipsToPixelsY(3120))
			With lblPanel
				' Only X, Y and Width are applied, so the zero height argument is ignored and the
				' label keeps its existing height.
				.SetBounds(CInt(VB6Helper.TwipsToPixelsX(120)), CInt(VB6Helper.TwipsToPixelsY(120)), CInt(VB6Helper.TwipsToPixelsX(5700)), 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
			End With

			With lblSub
				.SetBounds(CInt(VB6Helper.TwipsToPixelsX(480)), CInt(VB6Helper.TwipsToPixelsY(2330)), 0, 0, Windows.Forms.BoundsSpecified.Location)
			End With

			With lblCancel
				.Top = CInt(VB6Helper.TwipsToPixelsY(2570))
			End With

			Me.BackColor = System.Drawing.Color.Black

			With prgBar
				.SetBounds(CInt(VB6Helper.TwipsToPixelsX(540)), CInt(VB6Helper.TwipsToPixelsY(1940)), CInt(VB6Helper.TwipsToPixelsX(5700)), CInt(VB6Helper.TwipsToPixelsY(225)))
				.Visible = True
				.Value = 1
			End With

			' Each row sits 240 twips below the previous one, starting at 440; for example row 2
			' lands at 440 + 2 * 240 = 920 twips. Both global arrays need elements 0 through 5.
			For iCounter = 0 To 5
				lblDetail(iCounter).Text = MITAREXFloatingSts.GlobalDetailCaptionArray(iCounter)
				lblDetail(iCounter).SetBounds(CInt(VB6Helper.TwipsToPixelsX(480)), CInt(VB6Helper.TwipsToPixelsY(440 + iCounter * 240)), CInt(VB6Helper.TwipsToPixelsX(2950)), 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
				lblDetail(iCounter).Visible = True

				lblDetailValue(iCounter).Text = MITAREXFloatingSts.GlobalDetailValueArray(iCounter)
				lblDetailValue(iCounter).SetBounds(CInt(VB6Helper.TwipsToPixelsX(2500)), CInt(VB6Helper.TwipsToPixelsY(440 + iCounter * 240)), CInt(VB6Helper.TwipsToPixelsX(4000)), 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
				lblDetailValue(iCounter).Visible = True
			Next iCounter


		Else
			'Regular mode -- status icon and bitmap
			Me.Height = CInt(VB6Helper.TwipsToPixelsY(1635))

			With lblPanel
				.SetBounds(CInt(VB6Helper.TwipsToPixelsX(480)), CInt(VB6Helper.TwipsToPixelsY(240)), CInt(VB6Helper.TwipsToPixelsX(5700)), 0, Windows.Forms.BoundsSpecified.X Or Windows.Forms.BoundsSpecified.Y Or Windows.Forms.BoundsSpecified.Width)
			End With

			With lblSub
				.Left = CInt(VB6Helper.TwipsToPixelsX(480))
				.Top = CInt(VB6Helper.TwipsToPixelsY(960))
			End With

			With lblCancel
				.Top = CInt(VB6Helper.TwipsToPixelsY(1260))
			End With

			' Regular mode draws a bitmap background instead of the solid black used in detail
			' mode.
			Me.BackgroundImage = GalraNo.Epm.Components.Images.MITAREXImages.LoadImageBitmap(GalraNo.Epm.Components.Images.MITAREXImages.BitmapType.imgFloatStatusPanel)

			With prgBar
				.SetBounds(CInt(VB6Helper.TwipsToPixelsX(540)), CInt(VB6Helper.TwipsToPixelsY(675)), CInt(VB6Helper.TwipsToPixelsX(5700)), CInt(VB6Helper.TwipsToPixelsY(225)))
				.Visible = True
				.Value = 1
			End With

			' Detail rows are hidden so only the panel text, progress bar and sub and cancel
			' labels show in the shorter window.
			For iCounter = 0 To 5
				lblDetail(iCounter).Visible = False

				lblDetailValue(iCounter).Visible = False
			Next iCounter

		End If

		lblPanel.Text = MITAREXFloatingSts.GlobalCaption

		' The cancel text is replaced only when the caption is non-null and not all whitespace;
		' otherwise the label keeps the text it already has.
		If Not MITAREXFloatingSts.GlobalCancelCaption Is Nothing AndAlso MITAREXFloatingSts.GlobalCancelCaption.Trim.Length > 0 Then
			lblCancel.Text = MITAREXFloatingSts.GlobalCancelCaption
			lblCancel.Width = CInt(VB6Helper.TwipsToPixelsX(7000))
		End If

		lblPanel.BringToFront()

		' Whether the cancel label shows is decided by the shared flag alone, whichever caption it
		' holds.
		lblCancel.Visible = MITAREXFloatingSts.GlobalIsAllowCancel

		' Set last, after layout and captions are in place, so code watching this flag sees a
		' fully prepared form.
		MITAREXFloatingSts.GlobalIsLoaded = True
	End Sub

	Private Sub SetIndex()
		lblDetailValue.SetIndex(_lblDetailValue_5, 5)
		lblDetailValue.SetIndex(_lblDetailValue_4, 4)
		lblDetailValue.SetIndex(_lblDetailValue_3, 3)
		lblDetailValue.SetIndex(_lblDetailValue_2, 2)
		lblDetailValue.SetIndex(_lblDetailValue_1, 1)
		lblDetailValue.SetIndex(_lblDetailValue_0, 0)
		lblDetail.SetIndex(_lblDetail_5, 5)
		lblDetail.SetIndex(_lblDetail_4, 4)
		lblDetail.SetIndex(_lblDetail_3, 3)
		lblDetail.SetIndex(_lblDetail_2, 2)
		lblDetail.SetIndex(_lblDetail_1, 1)
		lblDetail.SetIndex(_lblDetail_0, 0)
	End Sub

	''' <summary>
	''' Any key pressed while the form has focus counts as user interaction.
	''' </summary>
	Private Sub TalbeTraFloatingStatusMainForm_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		MITAREXFloatingSts.GlobalIsUserInteraction = True
	End Sub

	''' <summary>
	''' Resetting these shared values stops a later status window from inheriting a stale cancel
	''' caption or cancel state.
	''' </summary>
	Private Sub TalbeTraFloatingStatusMainForm_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		MITAREXFloatingSts.GlobalIsLoaded = False
		MITAREXFloatingSts.GlobalIsAllowCancel = False
		MITAREXFloatingSts.GlobalIsUserCancelled = False
		MITAREXFloatingSts.GlobalCancelCaption = Nothing
	End Sub
End Class
