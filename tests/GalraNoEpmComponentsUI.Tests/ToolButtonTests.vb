Public Class ToolButtonTests
    <Fact>
    Public Sub ASmallPictureIsDrawnWholeInTheMiddle()
        Using icon As New Bitmap(16, 16), btn As New MITAREXToolButton(), shot As New Bitmap(24, 24)
            ' Pixel (0, 0) gives the transparent key colour; every other pixel is red.
            Using g As Graphics = Graphics.FromImage(icon)
                g.Clear(Color.Red)
            End Using
            icon.SetPixel(0, 0, Color.White)
            btn.Size = New Size(24, 24)
            btn.Picture = icon

            btn.DrawToBitmap(shot, New Rectangle(0, 0, 24, 24))

            Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(2, 2).ToArgb())
            Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(5, 5).ToArgb())
            Assert.Equal(Color.Red.ToArgb(), shot.GetPixel(19, 19).ToArgb())
            Assert.NotEqual(Color.Red.ToArgb(), shot.GetPixel(21, 21).ToArgb())
        End Using
    End Sub
End Class
