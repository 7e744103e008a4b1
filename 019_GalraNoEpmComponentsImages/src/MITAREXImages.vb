' Maps enum values for bitmaps, cursors and icons to zero-padded resource keys such as "bmp007" or
' "ico042" and fetches them from the embedded resource managers. Each method returns either the
' raw resource or a Bitmap copy of it. The cursor and icon loaders convert the Icon with ToBitmap
' and then dispose the Icon in a Finally block, so callers own only the returned image. GetImage
' hands its three string keys to GetImageFromResourceFile, and the class is exposed to COM through
' the identifiers below.
#Region "IMPORTS"
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports GalraNo.Shared.SysInfo


#End Region

<ComClass(MITAREXImages.ClassId, MITAREXImages.InterfaceId, MITAREXImages.EventsId)>
Partial Public Class MITAREXImages
    Implements IDisposable

#Region "DECLARATIONS"
    ''' <summary>
    ''' These GUIDs are read by the ComClass attribute, and changing any of them changes the COM
    ''' identity that registered clients bind to.
    ''' </summary>
    Public Const ClassId As String = "e691191a-361a-40d5-8ee4-f61c1cd2ac61"
    Public Const InterfaceId As String = "4e059cdd-a5bf-4c78-9543-e0fc32b215da"
    Public Const EventsId As String = "ef95e28e-3386-4f52-ad2e-bfd53acd00e1"
    Private Shared _sysInfo As NGCSysInfo
    Private Shared objCompb As Object = Nothing
#End Region

#Region "PRIVILEGED METHODS"
    '---------------------------------------------------
    'Method Name:   InitCom
    '---------------------------------------------------
    Public Sub InitCom()

    End Sub

    ''' <summary>
    ''' COM activation needs a public parameterless constructor, so this stays even though it is
    ''' empty.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Shared Function LoadImageBitmap(ByVal eBitmapType As BitmapType) As Image

        ' need to convert to string since the
        ' bitmap resources have leading zeros!!!
        Dim sBmpType As String = String.Empty
        ' Format "000" pads to three digits, so BitmapType value 7 becomes "007" and the key
        ' "bmp007", while values of 1000 or more keep all their digits.
        sBmpType = Convert.ToInt32(eBitmapType).ToString("000")

        ' A missing resource yields a blank placeholder, while a resource that is not a Bitmap throws
        ' InvalidCastException.
        Return _
            CType(My.Resources.BitmapResources.ResourceManager.GetObject(
                "bmp" + sBmpType), Bitmap)

    End Function


    Public Shared Function LoadImageCursor(ByVal eCursorType As CursorType) As Image
        Dim sCursorID As String = String.Empty
        Dim icoCursor As Icon = Nothing

        ' If no resource matches, icoCursor stays Nothing and ToBitmap raises
        ' NullReferenceException, and the Finally block then has nothing to dispose.
        Try
            'get string value
            sCursorID = Convert.ToInt32(eCursorType).ToString("000")

            'load ico
            icoCursor = _
                CType(My.Resources.CursorResources.ResourceManager.GetObject(
                    "cur" + sCursorID), Icon)

            'return image
            Return icoCursor.ToBitmap()

        Finally
            ' ToBitmap has already produced an independent Bitmap, so the Icon can be released
            ' once the return value is computed.
            If Not icoCursor Is Nothing Then
                icoCursor.Dispose()
                icoCursor = Nothing
            End If
        End Try

    End Function


    Public Shared Function GetImageIcon(ByVal eIconType As IconType) As Icon

        'need to convert to string since the
        ' icons have leading 0's - as filename of resource
        Dim sIcoType As String = _
            Convert.ToInt32(eIconType).ToString("000")

        ' The Icon is returned undisposed, so the caller owns it and must dispose it.
        Return _
            CType(My.Resources.IconResources.ResourceManager.GetObject(
                "ico" + sIcoType), Icon)

    End Function

    Public Shared Function LoadImageIcon(ByVal eIconType As IconType) As Image
        Dim sIcoType As String
        Dim icoIcon As Icon = Nothing


        Try
            'get string value
            If Convert.ToInt32(eIconType) > 999 Then
                ' Values above 999 use their plain digits, so 1234 gives "ico1234", while smaller
                ' values are padded, so 42 gives "ico042".
                sIcoType = Convert.ToInt32(eIconType).ToString()
            Else
                sIcoType = Convert.ToInt32(eIconType).ToString("000")
            End If
            'load ico
            icoIcon = CType(My.Resources.IconResources.ResourceManager.GetObject("ico" + sIcoType), Icon)

            'return image
            Return icoIcon.ToBitmap()

        Finally
            ' This runs after the Return expression is evaluated, so the returned Bitmap no longer
            ' depends on the Icon being disposed.
            If icoIcon IsNot Nothing Then
                icoIcon.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Passes the group, subgroup and image ID unchanged to GetImageFromResourceFile and returns
    ''' its image.
    ''' </summary>
    Public Shared Function GetImage(ByVal sSourceGroup As String, ByVal sSubGroup As String, ByVal sImageID As String) As Drawing.Image
        Return GetImageFromResourceFile(sSourceGroup, sSubGroup, sImageID)
    End Function

#End Region

End Class
