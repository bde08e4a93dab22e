' Sets the form's captions from the indexed text tables TInvoices10 and LCommand, fills grid DG2
' from ACC_E entry rows, and hands the grid and the form's field values to Ins_To_Hor_Flex. Ref
' picks one of three queries: the current entry by UUID, Stock_V rows with Number 0 when UUID is
' empty, or the history dataset when OpenHistory is set. Ref copies each row into grid cells and
' passes invoice rows for other accounts to Find_Hor_Account together with the shared Hor_Rec.
Imports System.Data.SQLite

Partial Public Class FrmSNA70
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field labels get " : " appended; buttons and check boxes take the text as it stands.
    ''' </summary>
    Private Sub C_Labels()
        Label3.Text = TInvoices10(7) & " : "
        Label2.Text = TInvoices10(21) & " : "
        Label16.Text = TInvoices10(25) & " : "
        Label6.Text = TInvoices10(24) & " : "
        Label5.Text = TInvoices10(6) & " : "
        Label22.Text = TInvoices10(26) & " : "
        Label23.Text = TInvoices10(59) & " : "
        ' Only TableType values 0, 1 and 2 set Label11; any other value leaves its previous text.
        If Hor_Rec.TableType = 0 Then
            Label11.Text = TInvoices10(22) & " : "
        ElseIf Hor_Rec.TableType = 1 Then
            Label11.Text = TInvoices10(3) & " : "
        ElseIf Hor_Rec.TableType = 2 Then
            Label11.Text = TInvoices10(23) & " : "
        End If
        Label9.Text = TInvoices10(4) & " : "
        Label40.Text = TInvoices10(27) & " : "
        Label39.Text = TInvoices10(29) & " : "
        Label7.Text = TInvoices10(30) & " : "
        Label12.Text = TInvoices10(31) & " : "
        Label14.Text = TInvoices10(32)
        Label21.Text = TInvoices10(53) & " : "
        Label15.Text = TInvoices10(54) & " : "
        Label17.Text = TInvoices10(5) & " : "
        SP.Text = TInvoices10(34)
        Audit.Text = TInvoices10(35)
        RMoney10.Text = TInvoices10(36)
        TSaleE1.Text = TInvoices10(64)
        TSaleE2.Text = TInvoices10(65)
        Label1.Text = TInvoices10(37) & " : "
        Label10.Text = TInvoices10(40) & " : "
        Label20.Text = TInvoices10(50) & " : "
        Label19.Text = TInvoices10(52) & " : "
        Label8.Text = TInvoices10(20) & " : "
        Label24.Text = TInvoices10(51) & " : "

        ' The Tag holds the text index that was used: 8 when CodeInv is 35 or 37, otherwise 63.
        If CodeInv = 35 Or CodeInv = 37 Then
            Label18.Tag = 8
            Label18.Text = TInvoices10(8) & " : "
        Else
            Label18.Tag = 63
            Label18.Text = TInvoices10(63) & " : "
        End If

        EditAC.Text = TInvoices10(41)
        MoveAC.Text = TInvoices10(42)
        EditLabel.Text = LCommand(26)
        CmdNew.Text = LCommand(2)
        CmdSave.Text = LCommand(3)
        CmdExit.Text = LCommand(1)
        CmdImage.Text = LCommand(65)
        CmdMaster.Text = LCommand(64)
        CmdExp.Text = LCommand(92)
        CmdExp1.Text = LCommand(93)
        ToolTip1.SetToolTip(Label40, TInvoices10(28))
        ToolTip1.SetToolTip(Label21, TInvoices10(55))
        NewEdit = New_Edit(31)

    End Sub

    Private Sub Ref()
        ' If any step fails, for example CDate on a bad date, execution goes on with the next
        ' statement, so that cell is left unset.
        On Error Resume Next
        With DG2
            Dim I As Integer
            ' The end value is read once, so removing row 0 RowCount times empties the grid.
            For I = 0 To .RowCount - 1
                .Rows.RemoveAt(0)
            Next

            If Not OpenHistory And UUID <> "" Then
                ' Single quotes in UUID are doubled so the value stays inside the SQL string
                ' literal.
                Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" & UUID.Replace("'", "''") & "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            ElseIf Not OpenHistory And UUID = "" Then
                ' The result goes into the table named ACC_E, so the copy loop below reads the
                ' same table whichever query ran.
                Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)
            Else
                Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)
            End If

            For I = 0 To DS.Tables("ACC_E").Rows.Count - 1
                ' The grid grows one row per data row, and the header is 1-based, so I = 2 shows
                ' "3".
                .RowCount += 1
                .Rows(I).HeaderCell.Value = (I + 1).ToString
                .Item(0, I).Value = DS.Tables("ACC_E").Rows(I).Item("Maden").ToString
                .Item(1, I).Value = DS.Tables("ACC_E").Rows(I).Item("Daen").ToString
                .Item(2, I).Value = DS.Tables("ACC_E").Rows(I).Item("Code").ToString
                .Item(3, I).Value = DS.Tables("ACC_E").Rows(I).Item("Name").ToString
                .Item(4, I).Value = DS.Tables("ACC_E").Rows(I).Item("CCode").ToString
                .Item(5, I).Value = DS.Tables("ACC_E").Rows(I).Item("Customer").ToString
                .Item(6, I).Value = DS.Tables("ACC_E").Rows(I).Item("Note").ToString
                .Item(7, I).Value = DS.Tables("ACC_E").Rows(I).Item("Money").ToString
                .Item(8, I).Value = DS.Tables("ACC_E").Rows(I).Item("SolM").ToString
                ' The stored date is parsed and shown as yyyy/MM/dd.
                .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "yyyy/MM/dd")
                .Item(10, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                .Item(11, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                .Item(12, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                .Item(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
                ' Only rows marked "Invoice" whose account code differs from SCode go to
                ' Find_Hor_Account, along with their name and note.
                If .Item(2, I).Value <> SCode.Text And .Item(13, I).Value = "Invoice" Then Find_Hor_Account(Hor_Rec, .Item(2, I).Value, .Item(3, I).Value, .Item(6, I).Value)

            Next
            ' The shared table is emptied after its rows are copied into the grid.
            DS.Tables("ACC_E").Clear()
        End With
    End Sub

    Private Sub Ins_To_Flex2()
        ' The grid goes through a local variable and is assigned back, so DG2 receives whatever
        ' grid DG holds after the call.
        Dim DG As DataGridView
        DG = DG2
        ' Val turns the text fields into numbers, so an empty or non-numeric field is passed as 0.
        Ins_To_Hor_Flex(DG, Hor_Rec, CodeInv, Audit.Checked, WithOut, Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
        DG2 = DG

    End Sub

End Class
