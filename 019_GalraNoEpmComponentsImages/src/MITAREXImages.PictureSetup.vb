' Maps a keyword string onto a passed control, setting its icon from LoadImageIcon and, depending
' on the keyword, its tab stop, caption, size and alignment. SetupPictureCommandButton covers the
' button keywords, and SetupPictureControl covers three message-channel keywords, one of which
' (EMAIL) is handled the same way in both. Both methods take the control as Object, so every
' property assignment is late-bound and resolved at run time. A keyword that matches no Case
' leaves the control unchanged.
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class MITAREXImages

    ''' <summary>
    ''' Because cCtrl is Object, a control that lacks a member such as AlignPictureH or AlignTextH
    ''' fails only at run time, and only when a branch that sets that member runs. Most branches set
    ''' TabStop to False, which takes the button out of keyboard tab order.
    ''' </summary>
    Private Shared Sub SetupPictureCommandButton(ByVal cCtrl As Object, ByVal sType As String)

        ' Used only by FLOW and FINISH to hold the caption while the image is swapped; the other
        ' branches ignore it.
        Dim sReturn As String = String.Empty

        Select Case sType

            ' DATE sets only the image and tab stop, so any caption already on the control stays.
            Case "DATE"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDate)
                cCtrl.TabStop = False

            Case "MENU"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNMenu)
                cCtrl.TabStop = False
                ' The caption is cleared, so the button shows only its image.
                cCtrl.Text = String.Empty

            Case "DRILLFULL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDrillFull)
                cCtrl.TabStop = False
                cCtrl.Text = String.Empty

            Case "DRILL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDrill)
                cCtrl.TabStop = False
                cCtrl.Text = String.Empty

            Case "WHOWHENSMALL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.WhoWhen)
                cCtrl.TabStop = False

            ' This branch uses the same icon as WHOWHENSMALL but also fixes the size at 79 by 27
            ' and sets a caption. The ampersand marks W as the access key on controls that honour
            ' mnemonics.
            Case "WHOWHEN"
                cCtrl.Width = 79
                cCtrl.Height = 27
                cCtrl.Text = "&Who\When"
                cCtrl.AlignTextH = 2
                cCtrl.AlignPictureH = 0
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.WhoWhen)
                cCtrl.TabStop = False

            Case "DRILLSMALL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDrillSmall)
                cCtrl.TabStop = False
                cCtrl.Text = String.Empty

            Case "QUESTION"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNQuestion)
                cCtrl.TabStop = False

            Case "DELETE"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BtnDelete)
                cCtrl.TabStop = False

            Case "CALENDER"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNCalendar)
                cCtrl.TabStop = False
                ' DoEvents processes pending window messages, such as repaints, before the method
                ' returns, so other event handlers can run re-entrantly here. Only some branches
                ' do this.
                Application.DoEvents()

            ' These three keywords share one branch. MATTSEARCH further down applies identical
            ' settings with the same DropDown icon.
            Case "DROPDOWN", "ARROW", "LETTERSARROW"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.DropDown)
                cCtrl.TabStop = False
                cCtrl.Text = String.Empty
                Application.DoEvents()

            Case "ADD"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNAdd)
                cCtrl.TabStop = False
                Application.DoEvents()

            Case "LOOKUP"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNLookUp)
                cCtrl.TabStop = False
                Application.DoEvents()

            Case "FLASHLIGHT"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.SearchEnabled)
                cCtrl.TabStop = False


            Case "NOTEPAD"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.NotePad)
                cCtrl.TabStop = False

            Case "PROMOTE"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNPromote)
                cCtrl.TabStop = False
                Application.DoEvents()

            Case "DEMOTE"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDemote)
                cCtrl.TabStop = False
                Application.DoEvents()

            ' SMALLTOOLAPPT sets only the image, as REFRESH does, so TabStop and Text keep
            ' whatever values they had.
            Case "SMALLTOOLAPPT"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNSmallToolAppt)

            ' The caption is read, then cleared along with the image, and written back only after
            ' the Flow icon and AlignPictureH 2 are applied. The button ends up with its original
            ' text alongside the new picture.
            Case "FLOW"
                sReturn = cCtrl.Text
                cCtrl.Text = String.Empty
                cCtrl.Image = Nothing
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.Flow)
                cCtrl.AlignPictureH = 2
                cCtrl.Text = sReturn

            ' FINISH follows the same save, clear and restore sequence as FLOW, using the Finish
            ' icon.
            Case "FINISH"
                sReturn = cCtrl.Text
                cCtrl.Text = String.Empty
                cCtrl.Image = Nothing
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.Finish)
                cCtrl.AlignPictureH = 2
                cCtrl.Text = sReturn

            ' The eight arrow keywords from LEFT to UPALL set only the image and AlignPictureH 3.
            ' They leave TabStop and Text untouched, so these buttons stay in the tab order.
            Case "LEFT"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNLeft)
                cCtrl.AlignPictureH = 3

            Case "RIGHT"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNRight)
                cCtrl.AlignPictureH = 3

            Case "LEFTALL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.LeftAll)
                cCtrl.AlignPictureH = 3

            Case "RIGHTALL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.RightAll)
                cCtrl.AlignPictureH = 3

            Case "DOWN"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDown)
                cCtrl.AlignPictureH = 3

            Case "UP"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNUp)
                cCtrl.AlignPictureH = 3

            Case "DOWNALL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNDownAll)
                cCtrl.AlignPictureH = 3

            Case "UPALL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BTNUpAll)
                cCtrl.AlignPictureH = 3

            Case "REFRESH"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.BtnRefresh)

            Case "MATTSEARCH"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.DropDown)
                cCtrl.TabStop = False
                cCtrl.Text = String.Empty

            ' EMAIL gives the button an "Email" caption beside its icon instead of clearing the
            ' text.
            Case "EMAIL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.Email)
                cCtrl.TabStop = False
                cCtrl.Text = "Email"

        End Select
    End Sub
    ''' <summary>
    ''' This procedure will setup passed buttons to display specific images
    ''' </summary>
    Private Shared Sub SetupPictureControl(ByVal cCtrl As Object, ByVal sType As String)

        Dim sReturn As String = String.Empty

        ' Only three keywords are recognised here, and each one sets an icon, removes the control
        ' from tab order and writes a fixed caption; for example, SMS uses the Talk icon with the
        ' caption "SMS (Text)".
        Select Case sType

            Case "EMAIL"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.Email)
                cCtrl.TabStop = False
                cCtrl.Text = "Email"

            Case "SMS"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.Talk)
                cCtrl.TabStop = False
                cCtrl.Text = "SMS (Text)"

            Case "VOICE REMINDERS"
                cCtrl.Image = LoadImageIcon(MITAREXImages.IconType.Voice)
                cCtrl.TabStop = False
                cCtrl.Text = "Voice Reminders"

        End Select
    End Sub

End Class
