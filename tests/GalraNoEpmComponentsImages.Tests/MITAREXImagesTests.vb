Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Images.MITAREXImages

Public Class MITAREXImagesTests

    <Theory>
    <InlineData(BitmapType.RoundButtonRegCutout)>
    <InlineData(BitmapType.GalraNoLogoVertical)>
    <InlineData(BitmapType.imgFloatStatusPanel)>
    Public Sub LoadImageBitmap_ProgramBitmap_ReturnsBitmap(ByVal eType As BitmapType)
        Using img As Image = LoadImageBitmap(eType)
            Assert.IsType(Of Bitmap)(img)
        End Using
    End Sub

    <Fact>
    Public Sub LoadImageIcon_ExcelExportIcon_ReturnsImage()
        Using img As Image = LoadImageIcon(IconType.Xls_Icon)
            Assert.True(img.Width > 0)
        End Using
    End Sub

    <Fact>
    Public Sub SetupImage_PictureBoxAndImage_GetTheNamedImage()
        Using pb As New PictureBox
            SetupImage(pb, "PATPORTALINDICATORENROLLED")
            Assert.NotNull(pb.Image)
        End Using

        Dim pointer As Image = New Bitmap(1, 1)
        SetupImage(pointer, "DBCURSOR")
        Assert.Equal(16, pointer.Width)
    End Sub

End Class
