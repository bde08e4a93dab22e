' What the tests share: the program's main form started once on this thread, as My.Application starts it,
' and the modal message boxes and dialogs that the jobs show answered the way a user would.
Imports System.Threading

Public Module Program
    Public Errors As New List(Of Exception)
    Private Started As Boolean
    ' Answers for the dialogs that open while a test runs: form name -> what to do with it.
    Public DialogActions As New Dictionary(Of String, Action(Of Form))
    Public Messages As New List(Of String)
    ' While set, every other form that shows (but FrmMain) gets this, once.
    Public AnyForm As Action(Of Form)
    Private Answered As New HashSet(Of Form)
    ' Every other form seen on the screen (but message boxes and the file dialogs' own forms, which live as long as
    ' their dialog), so that tests can dispose of those closed.
    Public ReadOnly Seen As New HashSet(Of Form)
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

    ' A control or other member of a form by name (the designer's fields are Friend, out of late binding's reach).
    Public Function Ctl(f As Object, name As String) As Object
        Const fl = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim p = f.GetType().GetProperty(name, fl)
        If p IsNot Nothing Then Return p.GetValue(f)
        Return f.GetType().GetField(name, fl).GetValue(f)
    End Function

    Public Sub Pump(ms As Integer)
        Dim t = Environment.TickCount
        Do While Environment.TickCount - t < ms
            Application.DoEvents()
            Thread.Sleep(10)
        Loop
    End Sub

    ' A message box is closed with its first button; other dialogs with an entry in DialogActions (or AnyForm) get it.
    Private Sub Closer_Tick(sender As Object, e As EventArgs) Handles Closer.Tick
        Answered.RemoveWhere(Function(x) Not x.Visible)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Visible AndAlso f IsNot ACCOUNT.My.MyProject.Forms.FrmMain AndAlso f.GetType().Name <> "MessageBoxForm" AndAlso
                    f.GetType().DeclaringType IsNot GetType(CommonDialog) Then Seen.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                ' Once: a box that was answered can stay listed as visible for a while.
                If Not f.Visible OrElse Not Answered.Add(f) Then Continue For
                ' Mono's message box keeps its text and buttons in private fields; the first button is Yes or OK.
                Dim fl = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", fl).GetValue(f)))
                Dim b = CType(f.GetType().GetField("buttons", fl).GetValue(f), Button())
                If b IsNot Nothing AndAlso b.Length > 0 AndAlso b(0) IsNot Nothing Then b(0).PerformClick() Else f.Close()
            ElseIf f.Visible AndAlso (DialogActions.ContainsKey(f.Name) OrElse
                    (AnyForm IsNot Nothing AndAlso f IsNot ACCOUNT.My.MyProject.Forms.FrmMain AndAlso Answered.Add(f))) Then
                Dim a = If(DialogActions.ContainsKey(f.Name), DialogActions(f.Name), AnyForm)
                DialogActions.Remove(f.Name)
                ' Run after this tick, so that the message boxes the action opens are answered too.
                Dim g = f
                g.BeginInvoke(New MethodInvoker(Sub()
                                                    Try
                                                        a(g)
                                                    Catch ex As Exception
                                                        Errors.Add(ex)
                                                    End Try
                                                End Sub))
            End If
        Next
    End Sub
End Module
