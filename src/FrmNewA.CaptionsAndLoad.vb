' Sets this form's captions from two shared text tables and, on load, resets its fields, fills its
' lists from the 0ACC_YA table and wires key handling. Me_Load calls Read_TAdditional(11) before
' C_Labels reads TAdditional11 for the captions. It then reads 0ACC_YA into the shared DataPOSSet,
' copies four columns into two parallel sets of four lists, and clears the data set. Last, each
' TextBox and ComboBox returned by GetAllControls gets the Field_KeyPress handler.
Partial Public Class FrmNewA
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()

        Text = MdlConnection.TAdditional11(21)

        Label1.Text = MdlConnection.TAdditional11(6) & " : "
        Label2.Text = MdlConnection.TAdditional11(7) & " : "
        Label10.Text = MdlConnection.TAdditional11(22) & " : "
        Label11.Text = MdlConnection.TAdditional11(23) & " : "
        Label9.Text = MdlConnection.TAdditional11(24) & " : "
        Label8.Text = MdlConnection.TAdditional11(25) & " : "
        ' Label6 and Label5 reuse entries 24 and 25, so they show the same captions as Label9 and
        ' Label8.
        Label6.Text = MdlConnection.TAdditional11(24) & " : "
        Label5.Text = MdlConnection.TAdditional11(25) & " : "
        Label3.Text = MdlConnection.TAdditional11(26) & " : "
        Label12.Text = MdlConnection.TAdditional11(27) & " : "
        Label41.Text = MdlConnection.TAdditional11(28) & " : "
        Label13.Text = MdlConnection.TAdditional11(29) & " : "

        Check33.Text = MdlConnection.TAdditional11(30)
        Check11.Text = MdlConnection.TAdditional11(31)

        ' The three option captions come from entries 35, 34 and 33, in falling order.
        Option1.Text = MdlConnection.TAdditional11(35)
        Option2.Text = MdlConnection.TAdditional11(34)
        Option3.Text = MdlConnection.TAdditional11(33)

        OK_Button.Text = MdlConnection.LCommand(37)
        CmdEdit.Text = MdlConnection.LCommand(50)
        CmdFolder.Text = MdlConnection.LCommand(116)
        Cancel_Button.Text = MdlConnection.LCommand(9)

        ' The caption is padded with a space on each side.
        GroupBox3.Text = " " & MdlConnection.TAdditional11(32) & " "

    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call Read_TAdditional(11)
        Call C_Labels()

        Folder.Text = Application.StartupPath & "\Data\"

        SName.Text = ""
        SFile.Text = ""
        MdlConnection.DataName = ""
        ' OK starts disabled, with SName, SFile and DataName all empty.
        OK_Button.Enabled = False

        Stock.Text = ""
        Money.Text = ""
        RMoney.Text = ""
        PMoney.Text = ""

        LMoney.Text = ""
        LRMoney.Text = ""
        LPMoney.Text = ""

        PartCode.Text = MdlConnection.Users_PartCode
        PartName.Text = MdlConnection.Users_PartName

        Check33.Checked = True
        Check11.Checked = True
        SYear.Text = ""

        ' CmdEdit1 is enabled only when DatabaseType is 0.
        If MdlConnection.DatabaseType = 0 Then
            CmdEdit1.Enabled = True
        Else
            CmdEdit1.Enabled = False
        End If

        Call Read_From_POS_To_DataSet("Select * From [0ACC_YA] Order By [Money]", "0ACC_YA", MdlConnection.DataPOSSet)

        Money.Items.Clear()
        LRM.Items.Clear()
        LPM.Items.Clear()
        LSO.Items.Clear()

        LMoney.Items.Clear()
        LLRM.Items.Clear()
        LLPM.Items.Clear()
        LLSO.Items.Clear()

        Money.Sorted = False
        LRM.Sorted = False
        LPM.Sorted = False
        LSO.Sorted = False

        LMoney.Sorted = False
        LLRM.Sorted = False
        LLPM.Sorted = False
        LLSO.Sorted = False

        For I = 0 To MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows.Count - 1
            Money.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("Money").ToString)
            LRM.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("RMoney").ToString)
            LPM.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("PMoney").ToString)
            LSO.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("SolO").ToString)

            LMoney.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("Money").ToString)
            LLRM.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("RMoney").ToString)
            LLPM.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("PMoney").ToString)
            LLSO.Items.Add(MdlConnection.DataPOSSet.Tables("0ACC_YA").Rows(I)("SolO").ToString)
        Next

        ' The lists already hold the values as strings, so the shared data set is emptied for
        ' later reads.
        MdlConnection.DataPOSSet.Clear()

        For Each ControlA As Control In GetAllControls(Controls)
            If TypeOf ControlA Is TextBox Then
                AddHandler CType(ControlA, TextBox).KeyPress, AddressOf Field_KeyPress
            ElseIf TypeOf ControlA Is ComboBox Then
                AddHandler CType(ControlA, ComboBox).KeyPress, AddressOf Field_KeyPress
            End If
        Next

    End Sub

End Class
