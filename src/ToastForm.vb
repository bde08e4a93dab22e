''' <summary>
''' Short notice shown by the synchronisation screens (FrmSycAA/EA): a borderless window at the
''' lower right of the working area that closes itself after the given number of milliseconds.
''' The callers set Height after New and then call Show.
''' </summary>
Public Class ToastForm

    Public Sub New(ByVal Duration As Integer, ByVal Message As String)
        InitializeComponent()
        If Duration < 1 Then Duration = 1
        TimerClose.Interval = Duration
        LblMessage.Text = Message
        If xLang = 0 Then
            RightToLeft = Windows.Forms.RightToLeft.Yes
        End If
    End Sub

    Private Sub ToastForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The height is set by the caller after New, so the place is taken only when shown.
        Dim WA As Rectangle = Screen.PrimaryScreen.WorkingArea
        Location = New Point(WA.Right - Width - 10, WA.Bottom - Height - 10)
        TimerClose.Start()
    End Sub

    Private Sub TimerClose_Tick(sender As Object, e As EventArgs) Handles TimerClose.Tick
        TimerClose.Stop()
        Close()
    End Sub

    Private Sub LblMessage_Click(sender As Object, e As EventArgs) Handles LblMessage.Click
        Close()
    End Sub
End Class
