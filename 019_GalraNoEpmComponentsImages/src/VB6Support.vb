' Stands in for Microsoft.VisualBasic.Compatibility.VB6.Support (the VB6 compatibility library,
' which Mono lacks): only IconToIPicture, which MITAREXImages.COMSetupIcon calls.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Friend Module Support

        ''' <summary>
        ''' The OLE picture (stdole.IPicture) of an icon, for COM clients' Icon/Picture properties.
        ''' Where the runtime has no OLE pictures (Mono), this throws.
        ''' </summary>
        Public Function IconToIPicture(ByVal icon As Icon) As Object
            Return PictureHost.ToIPicture(icon.ToBitmap())
        End Function

        ' AxHost keeps the Image to IPicture conversion protected.
        Private NotInheritable Class PictureHost
            Inherits AxHost

            Private Sub New()
                MyBase.New(Guid.Empty.ToString())
            End Sub

            Friend Shared Function ToIPicture(ByVal image As Image) As Object
                Return GetIPictureFromPicture(image)
            End Function
        End Class

    End Module

End Namespace
