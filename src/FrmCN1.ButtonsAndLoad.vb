' A settings form that edits one row of the Constants table, chosen by picking a user in
' Users_List, and lets the user pick a database and save. DatabaseType chooses the branch in every
' handler: True uses the SQL Server objects (GSQLCmd, GDR, tAdapt), otherwise the OleDb ones
' (AccessCmd, AccessDR, tAAdapt). On load the combo boxes and user list are filled first, then
' selecting the first user loads its row into the text and check boxes. Setting any of Code1 to
' Code4 looks up that code in ACC_A, shows the account name and records its number in the shared
' ListNum array. Lookups share the tDS dataset and clear it after each use.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmCN1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' List_Id runs in parallel with Users_List and holds each row's Number at the same index. For
    ''' example, picking the third user (index 2) reads List_Id item 2, converts it with CLng, and
    ''' uses it as the key.
    ''' </summary>
    Private Sub Users_List_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Users_List.SelectedIndexChanged
        List_Id.SelectedIndex = Users_List.SelectedIndex
        If DatabaseType = True Then
            GSQLCmd.CommandText = "SELECT * FROM [Constants] Where [Number] = @Number"
            ' GSQLCmd is shared, so parameters are cleared before adding the key and again after
            ' executing, so nothing carries over into the next use.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Number", CLng(List_Id.Items(List_Id.SelectedIndex)))
            GDR = GSQLCmd.ExecuteReader()
            GSQLCmd.Parameters.Clear()
            ' Read's result is not checked, so the key is expected to exist. With no matching row,
            ' the first field access raises an exception that leaves this handler, since it has no
            ' error trap.
            GDR.Read()
            ' NumRec keeps the loaded row's Number for other code in the form.
            NumRec = GDR!Number
            SGroup.Text = GDR!Group
            Stock.Text = GDR!Stock
            Digits.Text = GDR!Digits
            Money.Text = GDR!Money
            SalePrice.Text = GDR!SalePrice
            PurPrice.Text = GDR!PurPrice
            ' Setting each Code box runs its TextChanged lookup right away, before the next line
            ' executes.
            Code1.Text = GDR!Code1
            Code2.Text = GDR!Code2
            Code3.Text = GDR!Code3
            Code4.Text = GDR!Code4
            Code5.Text = GDR!Code5
            Code6.Text = GDR!Code6
            Code7.Text = GDR!Code7
            Code8.Text = GDR!Code8
            Code9.Text = GDR!Code9
            Code10.Text = GDR!Code10
            Code11.Text = GDR!Code11
            Code12.Text = GDR!Code12
            Code13.Text = GDR!Code13
            Code14.Text = GDR!Code14
            ' The Name boxes are assigned after the Code boxes, so the stored names replace
            ' whatever the Code lookups just wrote. ListNum still keeps the numbers those lookups
            ' found.
            Name1.Text = GDR!Name1
            Name2.Text = GDR!Name2
            Name3.Text = GDR!Name3
            Name4.Text = GDR!Name4
            Name5.Text = GDR!Name5
            Name6.Text = GDR!Name6
            Name7.Text = GDR!Name7
            Name8.Text = GDR!Name8
            Name9.Text = GDR!Name9
            Name10.Text = GDR!Name10
            Name11.Text = GDR!Name11
            Name12.Text = GDR!Name12
            Name13.Text = GDR!Name13
            Name14.Text = GDR!Name14
            Title1.Text = GDR!Title1
            Title2.Text = GDR!Title2
            Title3.Text = GDR!Title3
            SDataBase.Text = GDR!DataBase
            Kind.Text = GDR!Kind
            Check0.Checked = GDR!Check0
            Check1.Checked = GDR!Check1
            Check2.Checked = GDR!Check2
            Check3.Checked = GDR!Check3
            Check4.Checked = GDR!Check4
            Check5.Checked = GDR!Check5
            Check6.Checked = GDR!Check6
            Check7.Checked = GDR!Check7
            Check8.Checked = GDR!Check8
            Check9.Checked = GDR!Check9
            Check10.Checked = GDR!Check10
            Check11.Checked = GDR!Check11
            Check12.Checked = GDR!Check12
            Check13.Checked = GDR!Check13
            Check14.Checked = GDR!Check14
            Check15.Checked = GDR!Check15
            Check16.Checked = GDR!Check16
            Check17.Checked = GDR!Check17
            Check18.Checked = GDR!Check18
            Check19.Checked = GDR!Check19
            Check20.Checked = GDR!Check20
            Check21.Checked = GDR!Check21
            Check22.Checked = GDR!Check22
            Check23.Checked = GDR!Check23
            Check24.Checked = GDR!Check24
            Check25.Checked = GDR!Check25
            Check26.Checked = GDR!Check26
            Check28.Checked = GDR!Check28
            Check29.Checked = GDR!Check29
            Check30.Checked = GDR!Check30
            Check31.Checked = GDR!Check31
            Check32.Checked = GDR!Check32
            Check34.Checked = GDR!Check34
            Check36.Checked = GDR!Check36
            ' The reader is closed so the shared command and connection can run the next query.
            GDR.Close()
        Else
            ' OleDb matches "?" markers by position, so the "@Number" name given below plays no
            ' part in the binding.
            AccessCmd.CommandText = "SELECT * FROM [Constants] Where [Number] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("@Number", CLng(List_Id.Items(List_Id.SelectedIndex)))
            AccessDR = AccessCmd.ExecuteReader()
            AccessCmd.Parameters.Clear()
            AccessDR.Read()
            NumRec = AccessDR!Number
            SGroup.Text = AccessDR!Group
            Stock.Text = AccessDR!Stock
            Digits.Text = AccessDR!Digits
            Money.Text = AccessDR!Money
            SalePrice.Text = AccessDR!SalePrice
            PurPrice.Text = AccessDR!PurPrice
            Code1.Text = AccessDR!Code1
            Code2.Text = AccessDR!Code2
            Code3.Text = AccessDR!Code3
            Code4.Text = AccessDR!Code4
            Code5.Text = AccessDR!Code5
            Code6.Text = AccessDR!Code6
            Code7.Text = AccessDR!Code7
            Code8.Text = AccessDR!Code8
            Code9.Text = AccessDR!Code9
            Code10.Text = AccessDR!Code10
            Code11.Text = AccessDR!Code11
            Code12.Text = AccessDR!Code12
            Code13.Text = AccessDR!Code13
            Code14.Text = AccessDR!Code14
            Name1.Text = AccessDR!Name1
            Name2.Text = AccessDR!Name2
            Name3.Text = AccessDR!Name3
            Name4.Text = AccessDR!Name4
            Name5.Text = AccessDR!Name5
            Name6.Text = AccessDR!Name6
            Name7.Text = AccessDR!Name7
            Name8.Text = AccessDR!Name8
            Name9.Text = AccessDR!Name9
            Name10.Text = AccessDR!Name10
            Name11.Text = AccessDR!Name11
            Name12.Text = AccessDR!Name12
            Name13.Text = AccessDR!Name13
            Name14.Text = AccessDR!Name14
            Title1.Text = AccessDR!Title1
            Title2.Text = AccessDR!Title2
            Title3.Text = AccessDR!Title3
            SDataBase.Text = AccessDR!DataBase
            Kind.Text = AccessDR!Kind
            Check0.Checked = AccessDR!Check0
            Check1.Checked = AccessDR!Check1
            Check2.Checked = AccessDR!Check2
            Check3.Checked = AccessDR!Check3
            Check4.Checked = AccessDR!Check4
            Check5.Checked = AccessDR!Check5
            Check6.Checked = AccessDR!Check6
            Check7.Checked = AccessDR!Check7
            Check8.Checked = AccessDR!Check8
            Check9.Checked = AccessDR!Check9
            Check10.Checked = AccessDR!Check10
            Check11.Checked = AccessDR!Check11
            Check12.Checked = AccessDR!Check12
            Check13.Checked = AccessDR!Check13
            Check14.Checked = AccessDR!Check14
            Check15.Checked = AccessDR!Check15
            Check16.Checked = AccessDR!Check16
            Check17.Checked = AccessDR!Check17
            Check18.Checked = AccessDR!Check18
            Check19.Checked = AccessDR!Check19
            Check20.Checked = AccessDR!Check20
            Check21.Checked = AccessDR!Check21
            Check22.Checked = AccessDR!Check22
            Check23.Checked = AccessDR!Check23
            Check24.Checked = AccessDR!Check24
            Check25.Checked = AccessDR!Check25
            Check26.Checked = AccessDR!Check26
            Check28.Checked = AccessDR!Check28
            Check29.Checked = AccessDR!Check29
            Check30.Checked = AccessDR!Check30
            Check31.Checked = AccessDR!Check31
            Check32.Checked = AccessDR!Check32
            Check34.Checked = AccessDR!Check34
            Check36.Checked = AccessDR!Check36
            ' The reader is closed so AccessCmd and its connection can be reused.
            AccessDR.Close()
        End If
    End Sub
    ''' <summary>
    ''' With On Error Resume Next, a failure in either dialog is skipped silently and SDataBase
    ''' keeps its previous text.
    ''' </summary>
    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = True Then
            ' Only an OK result copies the chosen server list entry, in upper case.
            If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then SDataBase.Text = UCase(FrmLServer.List1.Text)
        Else
            FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            ' The dialog belongs to FrmMain and is shared, so the name is reset first. A cancelled
            ' dialog then leaves SafeFileName empty and SDataBase unchanged, even though
            ' ShowDialog's result is not checked.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = "استعراض ..."
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            ' The full path is stored in upper case, so C:\App\Data\x.dat becomes
            ' C:\APP\DATA\X.DAT.
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then SDataBase.Text = UCase(FrmMain.OpenFileDialog1.FileName)
        End If
    End Sub
    ''' <summary>
    ''' All saving goes through S_Save, which the exit prompt also uses.
    ''' </summary>
    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        ' The save prompt appears only when Users_Check(3) is True. Cancel keeps the form open,
        ' Yes saves and then closes, and No closes without saving. Otherwise the form closes at
        ' once.
        If Users_Check(3) = True Then
            Dim a As Integer
            a = MsgBox("هل تريد الحفظ قبل الإغلاق ؟", MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If a = MsgBoxResult.Cancel Then Exit Sub
            If a = MsgBoxResult.Yes Then S_Save()
            Me.Close()
        Else
            Me.Close()
        End If
    End Sub
    Private Sub FrmCN1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape presses the Exit button by giving it focus and sending Enter, so closing still
        ' goes through CmdExit_Click and its save prompt.
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled = True Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    Private Sub FrmCN1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lists are filled before a user is selected, so that the values loaded from the
        ' record have entries to match.
        Read_SGroup(SGroup)
        Read_Stock(Stock)
        Read_SMoney(Money)
        Read_Printer(Kind)
        Read_Users()
        ' Setting the index raises SelectedIndexChanged, which loads the first user's record. This
        ' expects Read_Users to leave at least one item in Users_List, because index 0 cannot be
        ' set on an empty list.
        Users_List.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Looks up the account whose Code equals Code1's text and fills Name1 and ListNum(1). Any
    ''' error jumps to LookupFailed.
    ''' </summary>
    Private Sub Code1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code1.TextChanged
        On Error GoTo LookupFailed
        ' An empty code clears the name and sets the slot to 0 without querying.
        If Code1.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code1.Text)
                ' Fill adds rows to the "ACC_A" table in the shared tDS, creating the table on its
                ' first use.
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code1.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            ' If several accounts share the code, only the first returned row is used.
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ' Val reads the leading number in the text. "125" gives 125, "12ab" gives 12, and
                ' a non-numeric value gives 0.
                ListNum(1) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name1.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name1.Text = ""
                ListNum(1) = 0
            End If
            ' Clearing tDS empties the table for the next lookup from any Code box. Without it,
            ' Rows(0) would be a stale row from an earlier lookup.
            tDS.Clear()
        Else
            Name1.Text = ""
            ListNum(1) = 0
        End If
        Exit Sub
' The error path also clears tDS so later lookups start empty. It shows the error text, and Name1
' and ListNum(1) keep their previous values.
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Same lookup as Code1_TextChanged, but for Code2, filling Name2 and ListNum(2).
    ''' </summary>
    Private Sub Code2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code2.TextChanged
        On Error GoTo LookupFailed
        If Code2.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code2.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(2) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name2.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name2.Text = ""
                ListNum(2) = 0
            End If
            ' Cleared for the same reason as in Code1_TextChanged, since every lookup shares the
            ' same tDS table.
            tDS.Clear()
        Else
            Name2.Text = ""
            ListNum(2) = 0
        End If
        Exit Sub
LookupFailed:
        ' Clears the shared table so a failed lookup leaves nothing behind for the next one.
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Same lookup for Code3, filling Name3 and ListNum(3).
    ''' </summary>
    Private Sub Code3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code3.TextChanged
        On Error GoTo LookupFailed
        If Code3.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code3.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code3.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            ' A missing code blanks the name and sets ListNum(3) to 0, so S_Save and other readers
            ' see no account.
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ListNum(3) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name3.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name3.Text = ""
                ListNum(3) = 0
            End If
            tDS.Clear()
        Else
            Name3.Text = ""
            ListNum(3) = 0
        End If
        Exit Sub
LookupFailed:
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
    ''' <summary>
    ''' Same lookup for Code4, filling Name4 and ListNum(4).
    ''' </summary>
    Private Sub Code4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Code4.TextChanged
        On Error GoTo LookupFailed
        If Code4.Text <> "" Then
            If DatabaseType = True Then
                tAdapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = @Code", GSQLConnection)
                tAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code4.Text)
                tAdapt.Fill(tDS, "ACC_A")
                tAdapt.Dispose()
            Else
                tAAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = ?", AccessConnection)
                tAAdapt.SelectCommand.Parameters.AddWithValue("@Code", Code4.Text)
                tAAdapt.Fill(tDS, "ACC_A")
                tAAdapt.Dispose()
            End If
            If tDS.Tables("ACC_A").Rows.Count > 0 Then
                ' The number comes from the first matching row, read through Val as in
                ' Code1_TextChanged.
                ListNum(4) = Val(tDS.Tables("ACC_A").Rows(0)("Number").ToString)
                Name4.Text = tDS.Tables("ACC_A").Rows(0)("Name").ToString
            Else
                Name4.Text = ""
                ListNum(4) = 0
            End If
            tDS.Clear()
        Else
            Name4.Text = ""
            ListNum(4) = 0
        End If
        Exit Sub
LookupFailed:
        ' Error path: clears tDS and reports the error, and Name4 and ListNum(4) keep their
        ' earlier values.
        tDS.Clear()
        MessageBox.Show(Err.Description)
    End Sub
End Class
