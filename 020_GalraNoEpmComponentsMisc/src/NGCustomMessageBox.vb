''' <summary>
''' Message box for messages longer than MessageBox shows well (over 1024 characters): the text
''' scrolls, and up to three buttons carry the caller's names. NGMessageBox returns the number of
''' the button pressed (1 to 3), or 0 when the box is closed without one.
''' </summary>
Public Class NGCustomMessageBox
    Inherits Form

    Private ReadOnly moMessage As New TextBox()
    Private ReadOnly moIcon As New PictureBox()
    Private ReadOnly moButtons As New FlowLayoutPanel()
    Private miResult As Integer

    Public Sub New()
        MyBase.New()
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(480, 260)

        moIcon.SetBounds(12, 12, 32, 32)
        moMessage.SetBounds(56, 12, 412, 196)
        moMessage.Multiline = True
        moMessage.ReadOnly = True
        moMessage.ScrollBars = ScrollBars.Vertical
        moMessage.MaxLength = 0
        moButtons.SetBounds(12, 218, 456, 34)
        moButtons.FlowDirection = FlowDirection.RightToLeft
        Controls.AddRange(New Control() {moIcon, moMessage, moButtons})
    End Sub

    Public Function NGMessageBox(ByVal sMessage As String, ByVal eMessageBoxIcon As NGMessageBoxIcon, ByVal sButton1Name As String, ByVal sButton2Name As String, ByVal sButton3Name As String, ByVal sCaption As String) As Integer
        Text = sCaption
        moMessage.Text = sMessage
        Select Case eMessageBoxIcon
            Case NGMessageBoxIcon.Information
                moIcon.Image = SystemIcons.Information.ToBitmap()
            Case NGMessageBoxIcon.Question
                moIcon.Image = SystemIcons.Question.ToBitmap()
            Case NGMessageBoxIcon.Warning
                moIcon.Image = SystemIcons.Warning.ToBitmap()
            Case NGMessageBoxIcon.Error
                moIcon.Image = SystemIcons.Error.ToBitmap()
        End Select

        ' With no names given the box has a single OK button.
        If String.IsNullOrEmpty(sButton1Name) AndAlso String.IsNullOrEmpty(sButton2Name) AndAlso String.IsNullOrEmpty(sButton3Name) Then
            sButton1Name = "OK"
        End If
        Dim aNames() As String = {sButton1Name, sButton2Name, sButton3Name}
        For i As Integer = aNames.Length - 1 To 0 Step -1
            If Not String.IsNullOrEmpty(aNames(i)) Then
                Dim oButton As New Button()
                oButton.Text = aNames(i)
                oButton.Name = "btnButton" & (i + 1)
                oButton.Tag = i + 1
                AddHandler oButton.Click, AddressOf Button_Click
                moButtons.Controls.Add(oButton)
            End If
        Next

        miResult = 0
        ShowDialog()
        Return miResult
    End Function

    Private Sub Button_Click(ByVal sender As Object, ByVal e As EventArgs)
        miResult = CInt(DirectCast(sender, Button).Tag)
        Close()
    End Sub
End Class
