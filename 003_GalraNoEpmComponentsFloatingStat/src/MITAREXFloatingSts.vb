' Drives a modeless progress window of type TalbeTraFloatingStatusForm for long-running work. The
' caller sets options such as DetailedVersion, MaxRecValue and the captions, calls Go to create
' and show the window, calls FloatingStatus repeatedly to move the progress bar, and calls
' StopFloating at the end. Cancellation, caption and detail state sit in Shared fields, so every
' instance reads and writes the same values. Caption and detail setters store their text first and
' push it to the window's labels only while GlobalIsLoaded is True.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms


Public Class MITAREXFloatingSts

    ''' <summary>
    ''' Shared state: each instance of the class reads and writes these same values, and they
    ''' outlive any single window.
    ''' </summary>
    Friend Shared GlobalIsAllowCancel As Boolean = False
    Friend Shared GlobalIsLoaded As Boolean = False
    Friend Shared GlobalIsUserCancelled As Boolean = False
    ''' <summary>
    ''' Indexed by the detail slot number; sized in the constructor.
    ''' </summary>
    Friend Shared GlobalDetailCaptionArray() As String
    Friend Shared GlobalDetailValueArray() As String
    Friend Shared GlobalCaption As String = String.Empty
    Friend Shared GlobalCancelCaption As String = String.Empty
    Friend Shared GlobalIsUserInteraction As Boolean = False
    Friend Shared GlobalIsReportCancelled As Boolean = False

    Private mbDetailedVersion As Boolean

    Private miMaxRec As Integer
    Private mfrmFloatingStatus As TalbeTraFloatingStatusForm

    Private mbIsReportServer As Boolean
    ''' <summary>
    ''' Mirrors the Shared flag, so any instance reports a cancel made through another instance.
    ''' </summary>
    Public Property FloatingReportCancelled() As Boolean
        Get
            Return GlobalIsReportCancelled
        End Get
        Set(ByVal bValue As Boolean)
            GlobalIsReportCancelled = bValue
        End Set
    End Property

    Public WriteOnly Property DetailedVersion() As Boolean
        Set(ByVal bValue As Boolean)
            mbDetailedVersion = bValue
        End Set
    End Property

    Public WriteOnly Property FloatingAllowCancel() As Boolean
        Set(ByVal bValue As Boolean)
            GlobalIsAllowCancel = bValue
        End Set
    End Property

    ''' <summary>
    ''' The text is always stored; the label on the window is updated only while GlobalIsLoaded is
    ''' True.
    ''' </summary>
    Public WriteOnly Property FloatingCaption() As String
        Set(ByVal sValue As String)
            GlobalCaption = sValue

            If GlobalIsLoaded Then
                RefreshFloatingCaption()
            End If

        End Set
    End Property

    Public WriteOnly Property FloatingCancelCaption() As String
        Set(ByVal sValue As String)
            GlobalCancelCaption = sValue

            If GlobalIsLoaded Then
                RefreshFloatingCancelCaption()
            End If

        End Set
    End Property
    Public WriteOnly Property MaxRecValue() As Integer
        Set(value As Integer)
            miMaxRec = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the window's progress bar typed as Object, so Go must have created the window before
    ''' this is read.
    ''' </summary>
    Public ReadOnly Property ProgressObject() As Object
        Get
            Return mfrmFloatingStatus.prgBar
        End Get
    End Property

    ''' <summary>
    ''' Reports True when the window is not loaded, unless IsReportServer was set, so a caller's
    ''' loop can stop once there is no window.
    ''' </summary>
    Public ReadOnly Property FloatingUserCancelled() As Boolean
        Get
            If GlobalIsLoaded = False And mbIsReportServer = False Then
                Return True
            End If

            Return GlobalIsUserCancelled
        End Get
    End Property

    Public WriteOnly Property IsReportServer() As Boolean
        Set(ByVal value As Boolean)
            mbIsReportServer = value
        End Set
    End Property
    Public Sub New()
        GlobalIsLoaded = False
        ' ReDim with an upper bound of 6 gives seven slots, indices 0 to 6.
        ReDim GlobalDetailCaptionArray(6)
        ReDim GlobalDetailValueArray(6)
        mbIsReportServer = False
    End Sub
    ''' <summary>
    ''' Returns at once if GlobalIsLoaded is True, so a loaded window is not replaced.
    ''' </summary>
    Public Overloads Sub Go(ByVal formOwner As Form)
        If GlobalIsLoaded Then
            Exit Sub
        End If

        ' A window from an earlier call has its background image and label fonts disposed before
        ' it is replaced by a new one.
        If mfrmFloatingStatus IsNot Nothing Then
            mfrmFloatingStatus.BackgroundImage.Dispose()
            mfrmFloatingStatus.Font.Dispose()

            mfrmFloatingStatus._lblDetail_0.Font.Dispose()
            mfrmFloatingStatus._lblDetail_1.Font.Dispose()
            mfrmFloatingStatus._lblDetail_2.Font.Dispose()
            mfrmFloatingStatus._lblDetail_3.Font.Dispose()
            mfrmFloatingStatus._lblDetail_4.Font.Dispose()
            mfrmFloatingStatus._lblDetail_5.Font.Dispose()

            mfrmFloatingStatus._lblDetailValue_0.Font.Dispose()
            mfrmFloatingStatus._lblDetailValue_1.Font.Dispose()
            mfrmFloatingStatus._lblDetailValue_2.Font.Dispose()
            mfrmFloatingStatus._lblDetailValue_3.Font.Dispose()
            mfrmFloatingStatus._lblDetailValue_4.Font.Dispose()
            mfrmFloatingStatus._lblDetailValue_5.Font.Dispose()

            mfrmFloatingStatus.lblCancel.Font.Dispose()
            mfrmFloatingStatus.lblSub.Font.Dispose()
            mfrmFloatingStatus.lblPanel.Font.Dispose()

            mfrmFloatingStatus.Dispose()
        End If
        ' DetailedVersion picks between the Detail and Regular form modes; it must be set before
        ' Go for the choice to apply.
        If mbDetailedVersion Then
            mfrmFloatingStatus = New TalbeTraFloatingStatusForm(TalbeTraFloatingStatusForm.FormModeType.Detail)
        Else
            mfrmFloatingStatus = New TalbeTraFloatingStatusForm(TalbeTraFloatingStatusForm.FormModeType.Regular)
        End If
        ' Shown modeless so the caller's code keeps running; with an owner the window stays above
        ' that form, and Refresh paints it at once.
        With mfrmFloatingStatus
            If formOwner Is Nothing Then
                .Show()
            Else
                .Show(formOwner)
            End If
            .Refresh()
        End With

    End Sub

    Public Overloads Sub Go()
        Go(Nothing)
    End Sub
    ''' <summary>
    ''' Resets the user-interaction and user-cancel flags and the record count so the next run
    ''' starts clean; GlobalIsReportCancelled is left as it is.
    ''' </summary>
    Public Sub StopFloating()

        GlobalIsUserInteraction = False
        GlobalIsUserCancelled = False
        miMaxRec = 0

        If mfrmFloatingStatus IsNot Nothing Then
            mfrmFloatingStatus.Close()
            mfrmFloatingStatus.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Does nothing unless DetailedVersion is True; iIndex must lie within the array's bounds of 0
    ''' to 6.
    ''' </summary>
    Public Sub FloatingDetailCaption(ByVal sValue As String, ByVal iIndex As Integer)
        If mbDetailedVersion = False Then
            Exit Sub
        End If

        GlobalDetailCaptionArray(iIndex) = sValue
        If GlobalIsLoaded Then
            RefreshFloatingDetailCaption(iIndex)
        End If
    End Sub

    Public Sub FloatingDetailValue(ByVal sValue As String, ByVal iIndex As Integer)
        If mbDetailedVersion = False Then
            Exit Sub
        End If

        GlobalDetailValueArray(iIndex) = sValue
        If GlobalIsLoaded Then
            RefreshFloatingDetailValue(iIndex)
        End If
    End Sub

    Private Sub RefreshFloatingCaption()
        mfrmFloatingStatus.lblPanel.Text = GlobalCaption
    End Sub

    Private Sub RefreshFloatingCancelCaption()
        mfrmFloatingStatus.lblCancel.Text = GlobalCancelCaption
    End Sub

    Private Sub RefreshFloatingDetailCaption(ByVal iIndex As Integer)
        mfrmFloatingStatus.lblDetail(iIndex).Text = GlobalDetailCaptionArray(iIndex)
    End Sub

    Private Sub RefreshFloatingDetailValue(ByVal iIndex As Integer)
        mfrmFloatingStatus.lblDetailValue(iIndex).Text = GlobalDetailValueArray(iIndex)
    End Sub


    ''' <summary>
    ''' When cancelling is allowed and GlobalIsUserInteraction is set, asks the user to confirm. Yes
    ''' sets both cancel flags; No clears the interaction flag so the question is not asked again
    ''' until the flag is set once more.
    ''' </summary>
    Public Sub FloatingStatus(ByVal iValue As Integer, Optional ByVal iRecord As Integer = 0, Optional ByVal sMsg As String = "", Optional ByVal bCheckForKey As Boolean = False)
        If mfrmFloatingStatus Is Nothing Then Exit Sub

        If GlobalIsAllowCancel AndAlso GlobalIsUserInteraction Then
            Dim eResult As DialogResult = MessageBox.Show("Do you want to cancel the current request?", "GalraNo", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)

            If eResult = System.Windows.Forms.DialogResult.Yes Then
                GlobalIsUserCancelled = True
                GlobalIsReportCancelled = True
            Else
                GlobalIsUserInteraction = False
            End If
        Else
            ' Without a pending interaction the report-cancel flag is cleared on every call.
            GlobalIsReportCancelled = False
        End If

        ' A message that is empty or only whitespace keeps the current panel text.
        If sMsg.Trim.Length > 0 Then
            mfrmFloatingStatus.lblPanel.Text = sMsg
        End If

        ' DoEvents lets queued window messages run during a busy loop, so the window can repaint
        ' and handle input.
        If bCheckForKey Then
            System.Windows.Forms.Application.DoEvents()
        End If

        ' The count shows only when both numbers are positive, for example iRecord 15 with
        ' MaxRecValue 200 displays "15 of 200"; otherwise the sub-label is blanked.
        If (miMaxRec > 0) AndAlso (iRecord > 0) Then
            With mfrmFloatingStatus.lblSub
                .Text = iRecord & " of " & miMaxRec
                .Visible = True
                .Refresh()
            End With
        Else
            mfrmFloatingStatus.lblSub.Text = String.Empty
        End If

        With mfrmFloatingStatus.prgBar
            ' Values above the bar's Maximum are clamped, so with Maximum 100 a value of 150 sets
            ' the bar to 100.
            If (iValue <= .Maximum) Then
                .Value = iValue
            Else
                .Value = .Maximum
            End If
        End With

    End Sub

End Class
