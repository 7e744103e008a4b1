Imports System.Drawing
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6.Support

Partial Public Class MITAREXImages
    Implements System.IDisposable

    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean

#Region "Public Methods"
    ''' <summary>
    ''' Same as SetImageAnimation.
    ''' </summary>
    Public Shared Sub SetAnimation(ByVal oCtrl As Object, ByVal sCase As String)
        SetImageAnimation(oCtrl, sCase)
    End Sub

    Public Shared Sub SetImageAnimation(ByVal oCtrl As Object, ByVal sCase As String)
        ' /******************************************************************************************************'
        ' * Function:    SetImageAnimation()                                                                     '
        ' *                                                                                                      '
        ' * Description: Sets the Animations for the controls images.                                        '
        ' *                                                                                                      '
        ' * Parameters:  oCtrl:        The control to set the animation for.                                   '
        ' *              sCase:           The Case type                                                      '
        ' *                                                                                                      '
        ' *****************************************************************************************************/'

        Dim sType As String = String.Empty

        ' A Nothing sCase throws here, so callers must pass a string.
        sCase = sCase.Trim.ToUpper
        ' TypeName gives the runtime class name, so matching works on any object, and members such
        ' as AnimatedImage are resolved late at run time. Unlisted types are left untouched.
        sType = VB.TypeName(oCtrl).Trim.ToUpper

        Select Case sType

            Case "NGEPMCPANEL"
                Select Case UCase(sCase)
                    Case "SIREN"
                        ' Low-res mode sets a static BackgroundImage; otherwise the 16-frame
                        ' animated strip is used. The mask below applies in both cases.
                        If UseLowResImage() Then
                            With oCtrl
                                .BackgroundImage = LoadImageBitmap(MITAREXImages.BitmapType.SirenA)
                            End With
                        Else
                            With oCtrl
                                .AnimatedImage = LoadImageBitmap(MITAREXImages.BitmapType.SirenB)
                                .PictureAnimationEnabled = True
                                .PictureFrames = 16
                            End With
                        End If
                        ' Blue is drawn as transparent for either siren image.
                        With oCtrl
                            .PictureUseMask = True
                            .PictureMaskColor = Color.Blue
                        End With
                    Case "SIRENSMALL"
                        With oCtrl
                            .AnimatedImage = LoadImageBitmap(MITAREXImages.BitmapType.SirenSmall)
                            .PictureAnimationEnabled = True
                            .PictureFrames = 16
                            .PictureUseMask = True
                            .PictureMaskColor = Color.Blue
                        End With

                    Case Else
                        'Do Nothing
                End Select
            Case Else
                'Do Nothing.

        End Select

        Exit Sub


    End Sub

    Public Shared Sub SetupCommandButton(ByVal cCtrl As Object, Optional ByVal sType As String = "")
        ' /******************************************************************************************************'
        ' * Function:    SetupCommandButton                                                                      '
        ' *                                                                                                      '
        ' * Description: Revised method for setting up FCUI buttons.                                             '
        ' *                                                                                                      '
        ' * Parameters:  cCtrl:      The control that is being set up.                                           '
        ' *              sType:      The type of control, to select the control from the resource library.       '
        ' *                                                                                                      '
        ' *****************************************************************************************************/'

        Dim sCtrlType As String = String.Empty
        Dim sName As String

        'Get the control type.
        sCtrlType = VB.TypeName(cCtrl).Trim.ToUpper

        'Set up the control type if one is not passed in to the function.
        sType = sType.Trim.ToUpper
        ' The image type comes from the control name only when none is passed, so an explicit type
        ' always wins.
        If sType.Length = 0 Then
            sName = cCtrl.Name

            ' Names starting with "_" take the text between index 4 and the last underscore, e.g.
            ' "_cmdSave_0" gives "SAVE"; other names drop their first three characters, e.g.
            ' "cmdSave" gives "SAVE". An empty name throws here, and an underscore name needs its
            ' last underscore at index 4 or later.
            If sName(0) = "_" Then
                sType = sName.Substring(4, sName.LastIndexOf("_") - 4)
            Else
                sType = Right(cCtrl.Name, Len(cCtrl.Name) - 3)
            End If
            sType = sType.ToUpper
        End If

        'Setup the Command or Tool Strip Button, depending on the the type of control.
        Select Case sCtrlType
            Case "BUTTON", "COMMANDBUTTON"
                SetupVBCommandButton(cCtrl, sType)
                ' This runs after the button is set up, replacing its font with a regular-style
                ' copy of the current font so no bold or italic remains.
                cCtrl.Font = New System.Drawing.Font(CType(cCtrl.Font, System.Drawing.Font), FontStyle.Regular)
            Case "TOOLSTRIPBUTTON"
                SetupToolStrip(cCtrl, sType)
            Case "SSCOMMAND"
                SetupSSCommandButton(cCtrl, sType)
            Case "NGEPMCFPBTN"
                With cCtrl
                    ' Bold is cleared before the picture setup so the setup starts from a non-bold
                    ' font.
                    .FontBold = False
                End With
                'Set up the Button Type
                SetupPictureCommandButton(cCtrl, sType)
            ' Checkboxes get the same picture-button setup; other control types are ignored.
            Case "CHECKBOX"
                SetupPictureCommandButton(cCtrl, sType)
        End Select

        Exit Sub


    End Sub

    Public Shared Sub SetupControlImage(ByVal cCtrl As Object, Optional ByVal sType As String = "")
        ' /******************************************************************************************************'
        ' * Function:    SetupControlImage()                                                                     '
        ' *                                                                                                      '
        ' * Description: Sets the image for the control.                                                        '
        ' *                                                                                                      '
        ' * Parameters:  cCtrl:        The control to set the image for.                                       '
        ' *              sType:           The Type of image to set.                                          '
        ' *                                                                                                      '
        ' *****************************************************************************************************/'

        Dim sCtrlType As String = String.Empty
        Dim sName As String

        'Get the control type.
        sCtrlType = VB.TypeName(cCtrl).Trim.ToUpper

        'Set up the control type if one is not passed in to the function.
        sType = sType.Trim.ToUpper
        If sType.Length = 0 Then
            sName = cCtrl.Name

            ' Same name rule as SetupCommandButton, e.g. "_chkFlag_2" gives "FLAG" and "chkFlag"
            ' gives "FLAG".
            If sName(0) = "_" Then
                sType = sName.Substring(4, sName.LastIndexOf("_") - 4)
            Else
                sType = Right(cCtrl.Name, Len(cCtrl.Name) - 3)
            End If
            sType = sType.ToUpper
        End If

        'Set up the image, depending on the type of control.
        Select Case sCtrlType
            ' Only checkboxes get an image here; any other control type is left unchanged.
            Case "CHECKBOX"
                SetupPictureControl(cCtrl, sType)
        End Select

        Exit Sub


    End Sub

    ''' <summary>
    ''' Instance entry point for COM callers, who cannot call the shared methods directly.
    ''' </summary>
    Public Sub COMSetupImage(ByRef oCtrl As Object, Optional ByVal sType As String = "")
        ' /******************************************************************************************************'
        ' * Function:    COMSetupImage()                                                                         '
        ' *                                                                                                      '
        ' * Description: Sets the Bitmap for the passed in button.                                               '
        ' *                                                                                                      '
        ' * Parameters:  oCtrl:          The control that is being set up.                                       '
        ' *              sType:          The type of control, to select the control from the resource library.   '
        ' *                                                                                                      '
        ' *****************************************************************************************************/'

        SetupImage(oCtrl, sType)

        Exit Sub


    End Sub

    Public Sub COMSetupIcon(ByRef oCtrl As Object, Optional ByVal sType As String = "")
        Dim pbBtn As New PictureBox
        objCompb = pbBtn

        ' The image is set on a new PictureBox, then converted to an icon. SetupImage must leave a
        ' Bitmap in pbBtn.Image, or the cast or GetHicon below fails.
        SetupImage(objCompb, sType)

        Dim icoIcon As System.Drawing.Icon

        Dim bitMap As Bitmap = CType(pbBtn.Image, Bitmap)

        Dim hIcon As IntPtr = bitMap.GetHicon()
        icoIcon = CType(System.Drawing.Icon.FromHandle(hIcon).Clone(), System.Drawing.Icon)
        ' user32 is there only on Windows; Mono elsewhere has no DestroyIcon entry point.
        If Environment.OSVersion.Platform = PlatformID.Win32NT Then DestroyIcon(hIcon)

        ' The target's Icon property is tried first and Picture second; if it has neither, the
        ' failure is swallowed and the control is left unchanged.
        Try
            oCtrl.Icon = VB6.IconToIPicture(icoIcon)
        Catch
            Try
                oCtrl.Picture = VB6.IconToIPicture(icoIcon)
            Catch

            End Try
        End Try

        Exit Sub

    End Sub

    ''' <summary>
    ''' Copying into an Object local makes the call bind to the Object overload instead of this one,
    ''' and the ByRef result is cast back into the caller's variable.
    ''' </summary>
    Public Shared Sub SetupImage(ByRef oCtrl As System.Drawing.Image, Optional ByVal sType As String = "")
        Dim oImage As Object = oCtrl
        SetupImage(oImage, sType)
        oCtrl = CType(oImage, System.Drawing.Image)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Copying into an Object local makes the call bind to the Object overload instead of this one,
    ''' and the ByRef result is cast back into the caller's variable.
    ''' </summary>
    Public Shared Sub SetupImage(ByRef oCtrl As PictureBox, Optional ByVal sType As String = "")
        Dim oPicture As Object = oCtrl
        SetupImage(oPicture, sType)
        oCtrl = CType(oPicture, PictureBox)
        Exit Sub
    End Sub

    Public Shared Sub SetupImageIcon(ByRef oCtrl As Object, Optional ByVal sType As String = "")

    End Sub

#End Region


End Class
