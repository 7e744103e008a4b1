Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Public Module Utilities

    <DllImport("user32", CharSet:=CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)> _
    Public Function LockWindowUpdate(ByVal hwndLock As Integer) As Integer
    End Function
    ''' <summary>
    ''' Tracks outstanding locks so only the final unlock calls LockWindowUpdate(0).
    ''' </summary>
    Private miLockWindowCount As Integer

    Public Sub LockWindowUpdateSafe(ByVal hwndLock As Integer)
        'Lock/Unlock Window in a way that doesn't muck up when called from
        'asynchronous threads so they can gain control of it. Extra attempts 
        'to unlock don't cause a problem for this call, but they do 
        'interfere with other threads because they unlock the window lock.
        If hwndLock = 0 Then
            miLockWindowCount = miLockWindowCount - 1
            If miLockWindowCount <= 0 Then
                LockWindowUpdate(0)
                miLockWindowCount = 0
            End If
        Else
            ' Windows lets only one window be locked at a time, so any earlier lock is released
            ' before this one is locked.
            LockWindowUpdate(0)
            LockWindowUpdate(hwndLock)
            miLockWindowCount = miLockWindowCount + 1
        End If
    End Sub
End Module
