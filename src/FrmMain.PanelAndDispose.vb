' Handles the main form's mouse and menu events while a data file may be open. Double-clicking the
' tool strip, or the panel or its label, opens a modal dialog chosen by language: one form when
' xLang is 0, another otherwise. Entering the panel or label stops Timer2 and leaving restarts it,
' so the timer runs only while the pointer is outside them. The language menu clears the cached
' text arrays, writes the opposite language value to DataBase.Mdb, then rebuilds the captions and
' the title. Dispose frees the designer components before the base form.
Imports System.Data.OleDb
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' disposing is False when called from the finalizer, so the components are released
            ' only on an explicit Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Running in Finally means the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "| ToolStrip1 -> MouseDoubleClick |"
    Private Sub ToolStrip1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ToolStrip1.MouseDoubleClick
        ' Runs only when DataName is non-empty and Users_CheckL(0) is True; with And, both sides
        ' are evaluated every time.
        If DataName <> "" And Users_CheckL(0) Then
            If xLang = 0 Then
                FrmFixed1.ShowDialog()
            Else
                FrmFixed2.ShowDialog()
            End If
            ' Runs after the modal dialog closes, whichever language form was shown.
            Call Read_Tools()
        End If
    End Sub
#End Region

    Private Sub Panel1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseDoubleClick, Label1.MouseDoubleClick
        ' Without an open data name, neither panel dialog opens.
        If (DataName = "") Then Exit Sub
        If xLang = 0 Then
            Dim Pan As New FrmPanelA()
            ' ShowDialog(Me) blocks with this form as owner, so Panel_Open is set only after the
            ' dialog closes.
            Pan.ShowDialog(Me)
            Panel_Open = True
        Else
            Dim Pane As New FrmPanelE()
            Pane.ShowDialog(Me)
            Panel_Open = True
        End If
    End Sub

    Private Sub Panel1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseEnter
        ' Each stop in a MouseEnter handler pairs with a start in a MouseLeave handler.
        Timer2.Stop()
    End Sub
    Private Sub Panel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseLeave
        Timer2.Start()
    End Sub
    Private Sub Label1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseEnter
        Timer2.Stop()
    End Sub
    Private Sub Label1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label1.MouseLeave
        Timer2.Start()
    End Sub

    Private Sub xLangMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles xLangMenu.Click
        ' Each array becomes a one-element array holding an empty string, which drops the entries
        ' loaded before the switch.
        TVoucher01 = New String() {""}
        TVoucher02 = New String() {""}
        TVoucher03 = New String() {""}
        TVoucher04 = New String() {""}
        TVoucher05 = New String() {""}
        TVoucher06 = New String() {""}
        TVoucher07 = New String() {""}
        TVoucher08 = New String() {""}

        TAccounts01 = New String() {""}
        TAccounts02 = New String() {""}
        TAccounts03 = New String() {""}
        TAccounts04 = New String() {""}
        TAccounts05 = New String() {""}
        TAccounts06 = New String() {""}
        TAccounts07 = New String() {""}
        TAccounts08 = New String() {""}
        TAccounts09 = New String() {""}

        TInvoices01 = New String() {""}
        TInvoices02 = New String() {""}
        TInvoices03 = New String() {""}
        TInvoices04 = New String() {""}
        TInvoices05 = New String() {""}
        TInvoices06 = New String() {""}
        TInvoices07 = New String() {""}
        TInvoices08 = New String() {""}
        TInvoices09 = New String() {""}
        TInvoices10 = New String() {""}
        TInvoices11 = New String() {""}
        TInvoices12 = New String() {""}

        TConstants01 = New String() {""}
        TConstants02 = New String() {""}
        TConstants03 = New String() {""}
        TConstants04 = New String() {""}
        TConstants05 = New String() {""}
        TConstants06 = New String() {""}
        TConstants07 = New String() {""}

        TEmployees01 = New String() {""}
        TEmployees02 = New String() {""}
        TEmployees03 = New String() {""}
        TEmployees04 = New String() {""}
        TEmployees05 = New String() {""}
        TEmployees06 = New String() {""}
        TEmployees07 = New String() {""}

        TWarehouses01 = New String() {""}
        TWarehouses02 = New String() {""}
        TWarehouses03 = New String() {""}
        TWarehouses04 = New String() {""}
        TWarehouses05 = New String() {""}
        TWarehouses06 = New String() {""}
        TWarehouses07 = New String() {""}
        TWarehouses08 = New String() {""}
        TWarehouses09 = New String() {""}
        TWarehouses10 = New String() {""}
        TWarehouses11 = New String() {""}
        TWarehouses12 = New String() {""}
        TWarehouses13 = New String() {""}
        TWarehouses14 = New String() {""}
        TWarehouses15 = New String() {""}

        TAdditional01 = New String() {""}
        TAdditional02 = New String() {""}
        TAdditional03 = New String() {""}
        TAdditional04 = New String() {""}
        TAdditional05 = New String() {""}
        TAdditional06 = New String() {""}
        TAdditional07 = New String() {""}
        TAdditional08 = New String() {""}
        TAdditional09 = New String() {""}
        TAdditional10 = New String() {""}
        TAdditional11 = New String() {""}
        TAdditional12 = New String() {""}
        TAdditional13 = New String() {""}
        TAdditional14 = New String() {""}
        TAdditional15 = New String() {""}
        TAdditional16 = New String() {""}
        TAdditional17 = New String() {""}
        TAdditional18 = New String() {""}

        TModels01 = New String() {""}
        TModels02 = New String() {""}
        TModels03 = New String() {""}
        TModels04 = New String() {""}
        TModels05 = New String() {""}
        TModels06 = New String() {""}
        TModels07 = New String() {""}
        TModels08 = New String() {""}
        TModels09 = New String() {""}
        TModels10 = New String() {""}

        ' OCn points at DataBase.Mdb in the startup folder; the Finally below closes it whether or
        ' not the update succeeds.
        PassGo = Open_DatabaseAccess(OCn, Application.StartupPath & "\DataBase.Mdb")

        ' The update has no WHERE clause, so it sets Lang on every row; for example, xLang 0
        ' stores 1 and any other value stores 0.
        If xLang = 0 Then
            Cmd.CommandText = "Update [ConnectionToServer] Set [Lang] = 1"
        Else
            Cmd.CommandText = "Update [ConnectionToServer] Set [Lang] = 0"
        End If
        Try
            Cmd.Connection = OCn
            Cmd.ExecuteNonQuery()
        Catch ex As Exception
            ' A failed update only shows its message; the captions below are still rebuilt.
            MessageBox.Show(ex.Message)
        Finally
            OCn.Close()
        End Try

        ' View_By_Lang runs between Majeda and UnMajeda, in that order.
        Call Majeda()
        Call View_By_Lang(True)
        Call UnMajeda()
        ' With no data name the title is Llisting(0) alone; otherwise it reads Llisting(0), then "
        ' < ", the user name, " > - " and NameData.
        If DataName = "" Then
            Me.Text = Llisting(0)
        Else
            Me.Text = Llisting(0) & " < " & Users_UserName & " > - " & NameData
        End If
    End Sub

End Class
