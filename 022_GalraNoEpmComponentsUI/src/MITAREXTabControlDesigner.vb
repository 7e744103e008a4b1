Option Strict On
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Windows.Forms

Imports Infragistics.Win.UltraWinTabs
Imports Infragistics.Win

''' <summary>
''' Designer that lets clicks at design time switch tabs, and forces tab images to load after the
''' first paint.
''' </summary>
Public Class MITAREXTabControlDesigner
    Inherits ParentControlDesigner
    Private frmOut As Form = New Form()
    Private lst As ListBox = New ListBox()
    Private mbFirstPaint As Boolean = True
    WithEvents mtmr As Timer = New Timer
    Private mbProcessing As Boolean = False
    
    Protected Overrides Sub OnPaintAdornments(ByVal pe As PaintEventArgs)
        'If the tab images have not been loaded in VB6 because we are at design time in an app, the tab
        'images never get loaded. To force load the images, switch the current tab.
        'Switching the tab directly here does not work, but firing a timer a second later
        'and switching the tab from there does.
        MyBase.OnPaintAdornments(pe)
        Try
            If mbFirstPaint Then
                mbFirstPaint = False
                'Fire a 1 second timer
                mtmr.Interval = 1000
                mtmr.Enabled = True
            End If
        Catch
        End Try
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If mbProcessing Then Exit Sub
        Try
            ' Guards against re-entry while SetTabForPos runs; Finally clears the flag even when
            ' the call throws.
            mbProcessing = True
            Const WM_LBUTTONDOWN As Integer = 513 'Message number for a left mouse button down
            Dim lngX As Integer
            Dim lngY As Integer
            'Run-of-the-mill LButtonDown, see what tab was clicked
            If m.Msg = WM_LBUTTONDOWN Then
                'Split Parameters
                lngX = m.LParam.ToInt32 And &HFFFF

                'Y is the high word / 65536
                lngY = (m.LParam.ToInt32 And &HFFFF0000) >> &H10
                ' LParam packs the client X in the low word and Y in the high word, e.g.
                ' &H00320064 gives X = 100, Y = 50.
                Dim tc As MITAREXTabControl = CType(Control, MITAREXTabControl)
                tc.SetTabForPos(lngX, lngY)
            End If
        Catch
        Finally
            mbProcessing = False
        End Try
    End Sub
   
    Private Sub mtmr_Tick(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles mtmr.Tick
        'Force a reload of the tab images (VB6 workaround for Design Mode load issue)!
        mtmr.Enabled = False
        Dim tc As MITAREXTabControl = CType(Control, MITAREXTabControl)
        ' Switching to another tab and back always leaves the first tab selected, whatever was
        ' current before.
        tc.CurrTab = 1
        tc.CurrTab = 0
        tc.Refresh()
    End Sub
End Class
