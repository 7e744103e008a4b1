' Configures a late-bound picture button from a string token. Each recognised token picks one
' IconType and passes it to LoadImageIcon twice, once for Picture and once for PictureDisabled, so
' the disabled button shows the same icon as the enabled one. Most branches then set TabStop,
' DrawFocusRect, caption or alignment. The control arrives typed as Object, so each property write
' is resolved at run time against whatever control is passed. A token matching no Case changes
' nothing, because the Select has no Case Else.
#Region "Imports"

Imports System.Drawing

#End Region

Partial Public Class MITAREXImages
    Implements IDisposable

#Region "Events Area"


#End Region

#Region "Properties Area"

#End Region

#Region "Variables Area"

#End Region

#Region "Methods Area"

#Region "Set Up"

#Region "Obsolete"

    ''' <summary>
    ''' Being Private Shared, this is callable only from inside MITAREXImages and reads no instance
    ''' state. Neither ByRef parameter is reassigned here, so callers see only the property changes
    ''' made on the object. Any member the runtime object lacks raises a late-binding error for that
    ''' branch.
    ''' </summary>
    Private Shared Sub SetupPictureCommandButton_OLD(ByRef cCtrl As Object, ByRef sType As String)
        ' sKeep is used only by the FLOW and FINISH branches, to carry the caption across the
        ' picture swap.
        Dim sKeep As String

        Select Case sType
            Case "DELETE"
                With cCtrl
                    ' Each picture comes from its own LoadImageIcon call with the same IconType.
                    ' Whether the two calls return a shared image or separate ones depends on
                    ' LoadImageIcon.
                    .Picture = LoadImageIcon(IconType.BtnDelete)
                    .PictureDisabled = LoadImageIcon(IconType.BtnDelete)
                    ' TabStop False takes the button out of the keyboard tab order. Branches that
                    ' skip this line, such as LEFT or SMALLTOOLAPPT, leave TabStop as the caller
                    ' had it.
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "DATE"

                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDate)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDate)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "MENU"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNMenu)
                    .PictureDisabled = LoadImageIcon(IconType.BTNMenu)
                    .TabStop = False
                    ' The caption is emptied in MENU, the DRILL variants, DROPDOWN/ARROW and
                    ' MATTSEARCH. The other branches keep whatever text the control already had.
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "DRILLFULL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDrillFull)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDrillFull)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "DRILL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDrill)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDrill)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "WHOWHENSMALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.WhoWhen)
                    .PictureDisabled = LoadImageIcon(IconType.WhoWhen)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "WHOWHEN"
                With cCtrl
                    ' WHOWHEN is the only branch that sets size, font and cell layout. All other
                    ' branches keep the control's existing dimensions and font.
                    .Width = 1185
                    .Height = 405
                    .CellCount = 1
                    ' CellIndex is -1 while the caption, font and text alignment are written. It
                    ' is then switched to 0 before the cell geometry and picture alignment, so
                    ' reordering these lines changes which index each group of settings is made
                    ' under.
                    .CellIndex = -1
                    .Text = "&Who\When"
                    .FontName = "MS Sans Serif"
                    ' FontSize is given the string "8". Under late binding it is converted to the
                    ' property's type at run time.
                    .FontSize = "8"
                    .AlignTextH = 2
                    .CellIndex = 0
                    .CellLeft = 0
                    .CellTop = 5
                    .CellWidth = 20
                    .CellHeight = 85
                    .AlignPictureH = 1
                    .Picture = LoadImageIcon(IconType.WhoWhen)
                    .PictureDisabled = LoadImageIcon(IconType.WhoWhen)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "DRILLSMALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDrillSmall)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDrillSmall)
                    .TabStop = False
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
            Case "QUESTION"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNQuestion)
                    .PictureDisabled = LoadImageIcon(IconType.BTNQuestion)
                    .TabStop = False
                    .DrawFocusRect = 1
                End With
            Case "CALENDER"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNCalendar)
                    .PictureDisabled = LoadImageIcon(IconType.BTNCalendar)
                    .TabStop = False
                    .DrawFocusRect = 1
                    ' DoEvents processes pending window messages before the method returns, so
                    ' queued events from other controls may run in the middle of setup. Only
                    ' CALENDER, DROPDOWN/ARROW, ADD, LOOKUP, PROMOTE and DEMOTE call it.
                    System.Windows.Forms.Application.DoEvents()
                End With
            ' DROPDOWN and ARROW are two tokens for one identical setup.
            Case "DROPDOWN", "ARROW"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.DropDown)
                    .PictureDisabled = LoadImageIcon(IconType.DropDown)
                    .TabStop = False
                    .DrawFocusRect = 1
                    .Text = String.Empty
                    System.Windows.Forms.Application.DoEvents()
                End With
            Case "ADD"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNAdd)
                    .PictureDisabled = LoadImageIcon(IconType.BTNAdd)
                    .TabStop = False
                    .DrawFocusRect = 1
                    System.Windows.Forms.Application.DoEvents()
                End With
            Case "LOOKUP"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNLookUp)
                    .PictureDisabled = LoadImageIcon(IconType.BTNLookUp)
                    .TabStop = False
                    .DrawFocusRect = 1
                    System.Windows.Forms.Application.DoEvents()
                End With
            Case "FLASHLIGHT"
                With cCtrl
                    ' FLASHLIGHT maps to the SearchEnabled icon for both states, not to a separate
                    ' disabled icon.
                    .Picture = LoadImageIcon(IconType.SearchEnabled)
                    .PictureDisabled = LoadImageIcon(IconType.SearchEnabled)
                    .TabStop = False
                    .DrawFocusRect = 1

                End With
            Case "NOTEPAD"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.NotePad)
                    .PictureDisabled = LoadImageIcon(IconType.NotePad)
                    .TabStop = False
                    .DrawFocusRect = 1

                End With

            Case "PROMOTE"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNPromote)
                    .PictureDisabled = LoadImageIcon(IconType.BTNPromote)
                    .TabStop = False
                    .DrawFocusRect = 1
                    System.Windows.Forms.Application.DoEvents()
                End With
            Case "DEMOTE"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDemote)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDemote)
                    .TabStop = False
                    .DrawFocusRect = 1
                    System.Windows.Forms.Application.DoEvents()
                End With
            ' SMALLTOOLAPPT replaces only the two pictures. TabStop, DrawFocusRect and the caption
            ' are left as they were.
            Case "SMALLTOOLAPPT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNSmallToolAppt)
                    .PictureDisabled = LoadImageIcon(IconType.BTNSmallToolAppt)
                End With
            Case "FLOW"
                With cCtrl
                    ' The caption is saved, cleared, both pictures are blanked with vbNullString
                    ' and then reloaded, and finally the caption is restored. The net effect is
                    ' new pictures with an unchanged caption. Dropping the restore would leave the
                    ' button with an empty caption.
                    sKeep = .Text
                    .Text = String.Empty
                    .Picture = vbNullString
                    .PictureDisabled = vbNullString
                    .Picture = LoadImageIcon(IconType.Flow)
                    .PictureDisabled = LoadImageIcon(IconType.Flow)
                    .AlignPictureH = 2
                    .Text = sKeep
                    ' FLOW and FINISH set DrawFocusRect to 3, while the other branches that set it
                    ' use 1.
                    .DrawFocusRect = 3
                End With
            Case "FINISH"
                With cCtrl
                    sKeep = .Text
                    .Text = String.Empty
                    .Picture = vbNullString
                    .PictureDisabled = vbNullString
                    .Picture = LoadImageIcon(IconType.Finish)
                    .PictureDisabled = LoadImageIcon(IconType.Finish)
                    .AlignPictureH = 2
                    .Text = sKeep
                    .DrawFocusRect = 3
                End With
            ' The four horizontal arrow branches set AlignPictureH to 3. They do not touch TabStop
            ' or the caption.
            Case "LEFT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNLeft)
                    .PictureDisabled = LoadImageIcon(IconType.BTNLeft)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "RIGHT"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNRight)
                    .PictureDisabled = LoadImageIcon(IconType.BTNRight)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "LEFTALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.LeftAll)
                    .PictureDisabled = LoadImageIcon(IconType.LeftAll)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "RIGHTALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.RightAll)
                    .PictureDisabled = LoadImageIcon(IconType.RightAll)
                    .AlignPictureH = 3
                    .DrawFocusRect = 1
                End With
            Case "DOWN"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDown)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDown)
                    .AlignPictureH = 3
                    ' ToolTipText is written through cCtrl explicitly inside the With block. That
                    ' is the same object the dotted members target, so the effect is the same as
                    ' .ToolTipText.
                    cCtrl.ToolTipText = "Move selected item down one position"
                    .DrawFocusRect = 1
                End With
            Case "UP"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNUp)
                    .PictureDisabled = LoadImageIcon(IconType.BTNUp)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item up one position"
                    .DrawFocusRect = 1
                End With
            ' DOWN, UP, DOWNALL and UPALL are the only branches that set a tooltip. The other
            ' branches keep any tooltip already on the control.
            Case "DOWNALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNDownAll)
                    .PictureDisabled = LoadImageIcon(IconType.BTNDownAll)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item to the last position"
                    .DrawFocusRect = 1
                End With
            Case "UPALL"
                With cCtrl
                    .Picture = LoadImageIcon(IconType.BTNUpAll)
                    .PictureDisabled = LoadImageIcon(IconType.BTNUpAll)
                    .AlignPictureH = 3
                    cCtrl.ToolTipText = "Move selected item to the first position"
                    .DrawFocusRect = 1
                End With
            ' MATTSEARCH reuses the DropDown icon just as DROPDOWN does. It adds PictureStyle = 0
            ' and does not call DoEvents.
            Case "MATTSEARCH"
                With cCtrl

                    ' PictureStyle is the one property written only by this branch. Every other
                    ' branch leaves it as the control already had it.
                    .Picture = LoadImageIcon(IconType.DropDown)
                    .PictureDisabled = LoadImageIcon(IconType.DropDown)
                    .TabStop = False
                    .PictureStyle = 0
                    .Text = String.Empty
                    .DrawFocusRect = 1
                End With
        End Select

    End Sub

#End Region

#End Region

#End Region


End Class
