' Sets up the form by resetting its fields and loading rows from the 0ACC_YE table into two groups
' of four parallel combo lists, one group headed by Money and one by LMoney. Picking an entry in
' Money or LMoney selects the same index in that group's companion lists, which fills the matching
' RMoney and PMoney boxes. The folder and file buttons fill Folder and SFile. Cancel clears
' DataName before closing.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Data.Sql

Partial Public Class FrmNewE
    Inherits System.Windows.Forms.Form

    Private Sub Me_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim I As Object

        Call Read_TAdditional(11)

        Call C_Labels()

        ' The default folder ends in a backslash, the same form CmdFolder gives to a folder it
        ' accepts.
        Folder.Text = Application.StartupPath & "\Data\"

        SName.Text = ""
        SFile.Text = ""
        DataName = ""

        OK_Button.Enabled = False

        Stock.Text = ""
        Money.Text = ""
        RMoney.Text = ""
        PMoney.Text = ""
        LMoney.Text = ""
        LRMoney.Text = ""
        LPMoney.Text = ""
        PartCode.Text = Users_PartCode
        PartName.Text = Users_PartName
        Check33.Checked = True
        Check11.Checked = True

        SYear.Text = ""

        ' CmdEdit1 opens the FrmLServer list, so it is enabled only when DatabaseType is 0.
        If DatabaseType = 0 Then
            CmdEdit1.Enabled = True
        Else
            CmdEdit1.Enabled = False
        End If

        ' Ordering by Money fixes one row order, which every list filled below shares.
        Call Read_From_POS_To_DataSet("Select * From [0ACC_YE] Order By [Money]", "0ACC_YE", DataPOSSet)

        Money.Items.Clear()
        LRM.Items.Clear()
        LPM.Items.Clear()
        LSO.Items.Clear()
        LMoney.Items.Clear()
        LLRM.Items.Clear()
        LLPM.Items.Clear()
        LLSO.Items.Clear()

        ' Sorting stays off so that item positions keep matching row positions. The selection
        ' handlers pair the lists by index, and sorting any one list would pair values from
        ' different rows.
        Money.Sorted = False
        LRM.Sorted = False
        LPM.Sorted = False
        LSO.Sorted = False
        LMoney.Sorted = False
        LLRM.Sorted = False
        LLPM.Sorted = False
        LLSO.Sorted = False

        ' Each row adds exactly one item to each of the eight lists, so every list has the same
        ' count. If the table has no rows, every list stays empty.
        For I = 0 To DataPOSSet.Tables("0ACC_YE").Rows.Count - 1
            Money.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("Money").ToString)
            LRM.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("RMoney").ToString)
            LPM.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("PMoney").ToString)
            LSO.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("SolO").ToString)

            LMoney.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("Money").ToString)
            LLRM.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("RMoney").ToString)
            LLPM.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("PMoney").ToString)
            LLSO.Items.Add(DataPOSSet.Tables("0ACC_YE").Rows(I).Item("SolO").ToString)
        Next I

        ' Only the dataset's rows are cleared. The lists keep their own string copies.
        DataPOSSet.Clear()

        Dim Ctrl As Control
        ' Every TextBox and ComboBox returned by GetAllControls gets the shared Field_KeyPress
        ' handler.
        For Each Ctrl In GetAllControls(Me.Controls)
            If TypeOf Ctrl Is TextBox Then
                AddHandler DirectCast(Ctrl, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf Ctrl Is ComboBox Then
                AddHandler DirectCast(Ctrl, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next Ctrl

    End Sub

    Private Sub Money_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Money.SelectedIndexChanged
        ' For example, choosing index 2 in Money selects index 2 in LRM, LPM and LSO. RMoney and
        ' PMoney then show that row's values, while LSO is selected but its text is not copied
        ' anywhere.
        On Error Resume Next

        If Money.Text <> "" Then
            LRM.SelectedIndex = Money.SelectedIndex
            LPM.SelectedIndex = Money.SelectedIndex
            LSO.SelectedIndex = Money.SelectedIndex
            RMoney.Text = LRM.Text
            PMoney.Text = LPM.Text
        Else
            RMoney.Text = ""
            PMoney.Text = ""
        End If

    End Sub

    Private Sub LMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles LMoney.SelectedIndexChanged
        On Error Resume Next

        If LMoney.Text <> "" Then
            LLRM.SelectedIndex = LMoney.SelectedIndex
            LLPM.SelectedIndex = LMoney.SelectedIndex
            LLSO.SelectedIndex = LMoney.SelectedIndex
            LRMoney.Text = LLRM.Text
            LPMoney.Text = LLPM.Text
        Else
            LRMoney.Text = ""
            LPMoney.Text = ""
        End If

    End Sub

    Private Sub CmdFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdFolder.Click
        On Error Resume Next

        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' The last character of the path is checked. A path that already ends in a backslash,
            ' such as a drive root, is kept as it is; any other path gets one appended.
            If Mid$(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Folder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If

    End Sub

    Private Sub CmdEdit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdEdit.Click
        On Error Resume Next

        If DatabaseType = 0 Then
            ' The file filter follows DatabaseType. Any value other than 0, 1 or 2 leaves the
            ' dialog's earlier filter in place.
            FrmMain.OpenFileDialog1.Filter = "SQL Server Files (*.MDF) | *.MDF"
        Else
            If DatabaseType = 1 Then
                FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            Else
                If DatabaseType = 2 Then
                    FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
                End If

            End If

        End If

        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"

        FrmMain.OpenFileDialog1.ValidateNames = False

        FrmMain.OpenFileDialog1.ShowDialog()

        ' If the dialog is cancelled, SafeFileName stays empty because FileName was cleared before
        ' the dialog opened, so both fields are left unchanged.
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            ' The last four characters (the extension) are dropped and the rest is uppercased, so
            ' "shop.mdf" gives "SHOP". Folder becomes FileName minus SafeFileName, keeping the
            ' trailing backslash: "C:\Data\shop.mdf" gives "C:\DATA\".
            SFile.Text = UCase$(Mid$(FrmMain.OpenFileDialog1.SafeFileName, 1, (Len(FrmMain.OpenFileDialog1.SafeFileName) - 4)))
            Folder.Text = UCase$(Mid$(FrmMain.OpenFileDialog1.FileName, 1, FrmMain.OpenFileDialog1.FileName.Length - FrmMain.OpenFileDialog1.SafeFileName.Length))
        End If

    End Sub

    Private Sub CmdEdit1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdEdit1.Click
        ' SFile changes only when the dialog returns OK. It takes the list's current text,
        ' uppercased.
        If FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then SFile.Text = UCase$(FrmLServer.List1.Text)

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        DataName = ""
        Me.Close()

    End Sub

End Class
