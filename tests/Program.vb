' What the tests share: the program's main form started once on this thread, as My.Application starts it,
' and the modal message boxes and dialogs that the jobs show answered the way a user would.
Imports System.Threading

Public Module Program
    Public Errors As New List(Of Exception)
    Private Started As Boolean
    ' Answers for the dialogs that open while a test runs: form name -> what to do with it.
    Public DialogActions As New Dictionary(Of String, Action(Of Form))
    Public Messages As New List(Of String)
    Private WithEvents Closer As New System.Windows.Forms.Timer With {.Interval = 200}

    ' Shows FrmMain (its Load runs) and pumps its first events, once for the whole run.
    Public Function StartMain() As ACCOUNT.FrmMain
        If Not Started Then
            Started = True
            AddHandler Application.ThreadException, Sub(s, e) Errors.Add(e.Exception)
            Closer.Start()
            ACCOUNT.My.MyProject.Forms.FrmMain.Show()
            Pump(1500)
        End If
        Return ACCOUNT.My.MyProject.Forms.FrmMain
    End Function

    Public Sub Pump(ms As Integer)
        Dim t = Environment.TickCount
        Do While Environment.TickCount - t < ms
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ' A message box is closed with its first button; other dialogs with an entry in DialogActions get it.
    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" Then
                Messages.Add(String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                f.Close()
            ElseIf DialogActions.ContainsKey(f.Name) AndAlso f.Visible Then
                Dim a = DialogActions(f.Name)
                DialogActions.Remove(f.Name)
                a(f)
            End If
        Next
    End Sub
End Module
