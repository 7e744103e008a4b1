' Shows a disclaimer read from an embedded rich-text resource and records whether the user agreed
' to it. Image controls act as buttons and a check box: LoadImages fills them, the mouse handlers
' swap regular, pushed and hover bitmaps, and clicks on the images, or Enter and Escape in the
' text box, are sent to the agree and decline handlers. Both handlers set the shared acceptance
' flag and hide the form. Agreeing is refused while the unchecked image is showing.
Imports System.IO
Imports GalraNo.Epm.Components.Images

Friend Class frmDisclaimer

    ''' <summary>
    ''' Cleared on each load, and only cmdAgree_Click sets it True.
    ''' </summary>
    Private mbUserAcceptedDisclaimer As Boolean

    Public Property UserAcceptedDisclaimer() As Boolean
        Get
            Return mbUserAcceptedDisclaimer
        End Get
        Set(ByVal Value As Boolean)
            mbUserAcceptedDisclaimer = Value
        End Set
    End Property

    Private Sub frmDisclaimer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The name must match the embedded resource's full manifest name, and the stream is closed
        ' once the rich text box has read it.
        Dim objTextStream As Stream = Me.GetType().Assembly.GetManifestResourceStream("GalraNo.Shared.UserSecurity.Disclaimer4.rtf")
        txtDisclaimer.LoadFile(objTextStream, RichTextBoxStreamType.RichText)
        objTextStream.Close()

        ' Cleared on every load so that an earlier agreement does not carry over into a new
        ' showing.
        mbUserAcceptedDisclaimer = False

        LoadImages()
        ' The box starts checked, with the checked image on top and the unchecked one hidden, so
        ' Agree goes through unless the user clicks the box off.
        imgUnchecked.Visible = False
        imgChecked.Visible = True
        imgChecked.BringToFront()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    Private Sub LoadImages()

        imgMain.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.QuestionMain)

        imgOKReg.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.OkReg)
        imgOKPush.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.OkPush)
        imgOKFly.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.OkFly)

        imgCancelReg.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.CancelReg)
        imgCancelPush.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.CancelPush)
        imgCancelFly.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.CancelFly)

        imgChecked.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.Checked)
        imgUnchecked.Image = MITAREXImages.LoadImageBitmap(MITAREXImages.BitmapType.Unchecked)

        ' The static controls keep the regular bitmaps because the Reg controls' own images get
        ' swapped; the hover checks compare against them and imgMain_MouseMove restores from them.
        imgCancelStatic.Image = imgCancelReg.Image
        imgOKStatic.Image = imgOKReg.Image
    End Sub
    ''' <summary>
    ''' The box state is whichever image is visible, and cmdAgree_Click reads it from
    ''' imgUnchecked.Visible; clicking swaps to the other image.
    ''' </summary>
    Private Sub imgChecked_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgChecked.Click
        imgUnchecked.Visible = True
        imgUnchecked.BringToFront()
        imgChecked.Visible = False
    End Sub

    Private Sub imgOKReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgOKReg.Click
        cmdAgree_Click(cmdAgree, New System.EventArgs())
    End Sub
    Private Sub imgOKReg_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgOKReg.MouseDown
        imgOKReg.Image = imgOKPush.Image
    End Sub
    Private Sub imgOKReg_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgOKReg.MouseMove
        ' The hover bitmap is set only while the regular one shows, so moving over a pressed
        ' button keeps the pushed image.
        If imgOKReg.Image.Equals(imgOKStatic.Image) Then
            imgOKReg.Image = imgOKFly.Image
        End If
    End Sub
    Private Sub imgOKReg_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgOKReg.MouseUp
        ' After the release the pointer is still over the button, so the hover image is shown
        ' rather than the regular one.
        imgOKReg.Image = imgOKFly.Image
    End Sub
    Private Sub imgCancelReg_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgCancelReg.Click
        cmdDecline_Click(cmdDecline, New System.EventArgs())
    End Sub
    Private Sub imgCancelReg_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgCancelReg.MouseDown
        imgCancelReg.Image = imgCancelPush.Image
    End Sub
    Private Sub imgCancelReg_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgCancelReg.MouseMove
        ' Same rule as the OK button: a pressed Cancel image is not replaced by the hover image
        ' while the mouse moves.
        If imgCancelReg.Image.Equals(imgCancelStatic.Image) Then
            imgCancelReg.Image = imgCancelFly.Image
        End If
    End Sub
    Private Sub imgCancelReg_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgCancelReg.MouseUp
        imgCancelReg.Image = imgCancelFly.Image
    End Sub
    ''' <summary>
    ''' Moving over the main image counts as leaving the buttons, which puts both back to their
    ''' regular bitmaps.
    ''' </summary>
    Private Sub imgMain_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgMain.MouseMove
        imgCancelReg.Image = imgCancelStatic.Image
        imgOKReg.Image = imgOKStatic.Image
    End Sub
    Private Sub cmdAgree_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAgree.Click
        ' For example, after one click on the checked image imgUnchecked is visible, so this
        ' message shows, the flag stays False and the form stays open.
        If imgUnchecked.Visible Then
            MsgBox("You cannot continue without checking the 'I accept' box.", MsgBoxStyle.Exclamation)
        Else
            mbUserAcceptedDisclaimer = True
            ' The form is hidden rather than closed, so it and its flag stay available to the code
            ' that showed it.
            Me.Visible = False
        End If
    End Sub
    Private Sub cmdDecline_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDecline.Click
        mbUserAcceptedDisclaimer = False
        Me.Visible = False
    End Sub
    Private Sub imgUnchecked_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles imgUnchecked.Click
        imgChecked.Visible = True
        imgChecked.BringToFront()
        imgUnchecked.Visible = False
    End Sub
    Private Sub txtDisclaimer_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtDisclaimer.KeyDown
        ' Enter and Escape act as Agree and Decline, so Enter still needs the box checked.
        Select Case eventArgs.KeyCode
            Case System.Windows.Forms.Keys.Enter
                cmdAgree_Click(cmdAgree, New System.EventArgs())
            Case System.Windows.Forms.Keys.Escape
                cmdDecline_Click(cmdDecline, New System.EventArgs())
        End Select
    End Sub
End Class
