' Configures a late-bound control from an uppercase keyword, giving it either an icon or bitmap
' from LoadImageIcon and LoadImageBitmap, or a caption with an access key. Option Strict Off lets
' each routine take the control as Object and set Image, Picture, Text or TabStop at run time, so
' a control without the property fails only when that line runs. Keywords that no case matches
' leave the control unchanged.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Shared.SysInfo
Imports System.Windows.Forms
Partial Public Class MITAREXImages


    ''' <summary>
    ''' Sets only the Image property; for example "ZOOMIN" gives the item the BtnZoomIn icon.
    ''' </summary>
    Private Shared Sub SetupToolStrip(ByRef cCtrl As Object, ByRef sType As String)
        Select Case sType
            Case "REFRESH" : cCtrl.Image = LoadImageIcon(IconType.BtnRefresh)
            Case "ZOOMIN" : cCtrl.Image = LoadImageIcon(IconType.BtnZoomIn)
            Case "ZOOMOUT" : cCtrl.Image = LoadImageIcon(IconType.BtnZoomOut)
            Case "SAVE" : cCtrl.Image = LoadImageIcon(IconType.BtnSave)
            Case "DELETE" : cCtrl.Image = LoadImageIcon(IconType.BtnDelete)
            Case "CLOSE" : cCtrl.Image = LoadImageIcon(IconType.BtnClose)
            Case "PRINT" : cCtrl.Image = LoadImageIcon(IconType.BtnPrint)
            Case "FILTERS" : cCtrl.Image = LoadImageIcon(IconType.BtnFilters)
            ' PREFERENCES takes the color wheel icon rather than a button icon.
            Case "PREFERENCES" : cCtrl.Image = LoadImageIcon(IconType.LstColorWheel)
            Case "HELP" : cCtrl.Image = LoadImageIcon(IconType.ImgHelp)
            Case "CHARTS" : cCtrl.Image = LoadImageIcon(IconType.BtnCharts)
            Case "DASHBOARDEXPORT" : cCtrl.Image = LoadImageIcon(IconType.DashboardExport)
            ' An unknown keyword falls through here and raises no error.
            Case Else

        End Select

    End Sub
    ''' <summary>
    ''' Sets the Picture property rather than Image. Each recognised keyword also clears TabStop, so
    ''' the button is skipped by keyboard tabbing.
    ''' </summary>
    Private Shared Sub SetupSSCommandButton(ByRef cCtrl As Object, ByRef sType As String)
        Select Case sType
            Case "DATE"
                cCtrl.Picture = LoadImageIcon(IconType.BTNDate)
                cCtrl.TabStop = False
            Case "MENU"
                cCtrl.Picture = LoadImageIcon(IconType.BTNMenu)
                cCtrl.TabStop = False
            Case "DRILL"
                cCtrl.Picture = LoadImageIcon(IconType.BTNDrill)
                cCtrl.TabStop = False
            Case "WHOWHEN"
                cCtrl.Picture = LoadImageIcon(IconType.WhoWhen)
                cCtrl.TabStop = False
            Case "QUESTION"
                cCtrl.Picture = LoadImageIcon(IconType.BTNQuestion)
                cCtrl.TabStop = False
            Case "BLUEBUTTON"
                cCtrl.Picture = LoadImageBitmap(BitmapType.BlueSquareButtonOn)
                ' BLUEBUTTON alone also sets PictureDisabled, so a disabled button shows the Off
                ' bitmap instead of the On one.
                cCtrl.PictureDisabled = LoadImageBitmap(BitmapType.BlueSquareButtonOff)
                cCtrl.TabStop = False
            Case Else

        End Select
    End Sub
    ''' <summary>
    ''' Sets the caption text, where the ampersand makes the next letter the access key:
    ''' "Pre&amp;view" underlines V and Alt+V triggers the button.
    ''' </summary>
    Private Shared Sub SetupVBCommandButton(ByRef cCtrl As Object, ByRef sType As String)
        Select Case sType
            Case "OK" : cCtrl.Text = "&OK"
            Case "SELECT" : cCtrl.Text = "&Select"
            Case "ENTER" : cCtrl.Text = "&Enter"
            Case "CANCEL" : cCtrl.Text = "&Cancel"
            Case "PRINT" : cCtrl.Text = "&Print"
            ' Without an ampersand, this caption has no access key.
            Case "FEETICKET" : cCtrl.Text = "Fee Ticket"
            Case "PREVIEW" : cCtrl.Text = "Pre&view"
            Case "ADD" : cCtrl.Text = "&Add"
            Case "NEW" : cCtrl.Text = "&New"
            Case "NEXT" : cCtrl.Text = "&Next"
            Case "IGNORE" : cCtrl.Text = "&Ignore"
            Case "CLEAR" : cCtrl.Text = "C&lear"
            Case "FILTER" : cCtrl.Text = "&Filter"
            Case "FIND" : cCtrl.Text = "&Find"
            Case "CLOSE" : cCtrl.Text = "&Close"
            Case "DELETE" : cCtrl.Text = "&Delete"
            ' The SMALL variants get the same captions as their full-size keywords.
            Case "OKSMALL" : cCtrl.Text = "&OK"
            Case "DELETESMALL" : cCtrl.Text = "&Delete"
            Case "CANCELSMALL" : cCtrl.Text = "&Cancel"
            Case "PRINTSMALL" : cCtrl.Text = "&Print"
            Case "CLOSESMALL" : cCtrl.Text = "&Close"
            Case "DROPDOWN"
                cCtrl.Image = LoadImageIcon(IconType.DropDown)
                cCtrl.TabStop = False
                ' Clearing the text leaves only the icon showing.
                cCtrl.Text = String.Empty
                ' DoEvents processes pending window messages, so the changed button is repainted
                ' before the caller continues.
                System.Windows.Forms.Application.DoEvents()
            Case "ZOOM"
                cCtrl.Image = LoadImageIcon(IconType.Zoom)
                cCtrl.TabStop = False
                cCtrl.Text = String.Empty
                System.Windows.Forms.Application.DoEvents()
            Case "SAVE" : cCtrl.Text = "&Save"

        End Select
    End Sub

End Class
