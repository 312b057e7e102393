'A message shown beside the work without stopping it (Show, not ShowDialog), at the opacity given;
'it closes by itself a few seconds after it appears.
Public Class ModelessMessage
    Inherits Form

    Public Enum MessageTypeEnum
        Success
    End Enum

    Friend WithEvents MessageLabel As New Label
    Friend WithEvents CloseTimer As New Timer With {.Interval = 5000}

    Public Sub New(ByVal Message As String, ByVal Title As String, ByVal MessageOpacity As Double, ByVal MessageType As MessageTypeEnum)
        Text = Title
        Opacity = MessageOpacity
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        ShowInTaskbar = False
        TopMost = True
        ClientSize = New Drawing.Size(320, 100)
        If MessageType = MessageTypeEnum.Success Then BackColor = Drawing.Color.Honeydew
        MessageLabel.Text = Message
        MessageLabel.SetBounds(12, 12, 296, 76)
        Controls.Add(MessageLabel)
    End Sub

    Private Sub ModelessMessage_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        CloseTimer.Start()
    End Sub

    Private Sub CloseTimer_Tick(sender As Object, e As EventArgs) Handles CloseTimer.Tick
        CloseTimer.Stop()
        Close()
    End Sub
End Class
