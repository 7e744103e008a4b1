''' <summary>
''' Pictures drawn in code for the controls whose resource files (.resx) are not in the source:
''' the date combos' calendar button and the information icon.
''' </summary>
Friend Module PlaceholderImages
    ''' <summary>A 16x16 calendar page: a red header strip over a grid of days.</summary>
    Public Function CalendarButton() As Image
        Dim bmp As New Bitmap(16, 16)
        Using g As Graphics = Graphics.FromImage(bmp)
            g.FillRectangle(Brushes.White, 1, 2, 14, 13)
            g.FillRectangle(Brushes.Firebrick, 1, 2, 14, 3)
            For x As Integer = 3 To 12 Step 3
                For y As Integer = 7 To 13 Step 3
                    g.FillRectangle(Brushes.DimGray, x, y, 2, 2)
                Next
            Next
            g.DrawRectangle(Pens.DimGray, 1, 2, 14, 13)
        End Using
        Return bmp
    End Function

    ''' <summary>A blue disc with a white "i", as large as fits in the given size.</summary>
    Public Function InfoIcon(ByVal size As Size) As Image
        Dim bmp As New Bitmap(size.Width, size.Height)
        Dim d As Integer = Math.Min(size.Width, size.Height) - 2
        Using g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim rc As New Rectangle((size.Width - d) \ 2, (size.Height - d) \ 2, d, d)
            g.FillEllipse(Brushes.SteelBlue, rc)
            Using f As New Font(FontFamily.GenericSerif, Math.Max(d * 0.6F, 6.0F), FontStyle.Bold, GraphicsUnit.Pixel)
                TextRenderer.DrawText(g, "i", f, rc, Color.White, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            End Using
        End Using
        Return bmp
    End Function
End Module
