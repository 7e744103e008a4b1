Imports System.Drawing

Partial Public Class MITAREXImages

    ''' <summary>
    ''' Loads the image named by sType into oCtrl: an Image variable is replaced by it, a control gets
    ''' it as its Image. Matching ignores case and spaces around the name; an unknown name leaves
    ''' oCtrl unchanged.
    ''' </summary>
    Public Shared Sub SetupImage(ByRef oCtrl As Object, Optional ByVal sType As String = "")
        Dim oImage As Image

        Select Case sType.Trim.ToUpper
            Case "DBCURSOR" : oImage = LoadImageCursor(CursorType.DBWait)
            Case "PATPORTALINDICATORNOTENROLLED" : oImage = LoadImageIcon(IconType.PatientNotEnrolledIcon)
            Case "PATPORTALINDICATORPENDING" : oImage = LoadImageIcon(IconType.PatientPendingEnrollmentIcon)
            Case "PATPORTALINDICATORENROLLED" : oImage = LoadImageIcon(IconType.PatientEnrollCompletedIcon)
            Case "PATPORTALINDICATORDEACTIVATED" : oImage = LoadImageIcon(IconType.PatientDeactivatedIcon)
            Case "PATPORTALINDICATORACCOUNTDELETED" : oImage = LoadImageIcon(IconType.PatientAccountDeletedIcon)
            Case "PATPORTALINDICATORDECLINED", "PATPORTALINDICATORDEFERRED" : oImage = LoadImageIcon(IconType.PatientDeclinedDeferredIcon)
            Case Else : Exit Sub
        End Select

        If TypeOf oCtrl Is Image Then
            oCtrl = oImage
        Else
            oCtrl.Image = oImage
        End If
    End Sub

End Class
