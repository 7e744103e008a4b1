Public Class ImageHoverButtonTests
    Private Class HoverProbe
        Inherits ImageHoverButton
        Public Sub Enter()
            OnMouseEnter(EventArgs.Empty)
        End Sub
        Public Sub LeaveIt()
            OnMouseLeave(EventArgs.Empty)
        End Sub
    End Class

    <Fact>
    Public Sub HoverShowsTheHoverImageAndLeavingRestoresTheRegularOne()
        Using regular As New Bitmap(20, 10), hover As New Bitmap(20, 10), btn As New HoverProbe()
            btn.ImageReg = regular
            btn.ImageHover = hover
            Assert.Equal(New Size(20, 10), btn.Size)
            Assert.Same(regular, btn.Image)

            btn.Enter()
            Assert.Same(hover, btn.Image)
            btn.LeaveIt()
            Assert.Same(regular, btn.Image)
        End Using
    End Sub
End Class
