Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Images.MITAREXImages

Public Class MITAREXImagesTests

    <Fact>
    Public Sub LoadImageBitmap_ProgramBitmap_ReturnsBitmap()
        Using img As Image = LoadImageBitmap(BitmapType.RoundButtonRegCutout)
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
