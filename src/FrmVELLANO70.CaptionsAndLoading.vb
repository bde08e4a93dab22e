' Sets the form's captions from the TInvoices10 and LCommand text arrays and fills the DG2 entry
' grid from the ACC_E rows. C_Labels chooses some captions from Hor_Rec.TableType and CodeInv. Ref
' reads rows into the shared DS dataset, copies fourteen fields per row into DG2, and then empties
' that table. Ins_To_Flex2 sends the form's current field values to Ins_To_Hor_Flex together with
' DG2 and Hor_Rec.
Imports System.Data.OleDb
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.MdlConnection.ClassStyle
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports CrystalDecisions
Imports CrystalDecisions.CrystalReports
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared

Partial Public Class FrmVELLANO70
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        Label3.Text = TInvoices10(7) + " : "
        Label2.Text = TInvoices10(21) + " : "
        Label16.Text = TInvoices10(25) + " : "
        Label6.Text = TInvoices10(24) + " : "
        Label5.Text = TInvoices10(6) + " : "

        Label22.Text = TInvoices10(26) + " : "
        Label23.Text = TInvoices10(59) + " : "

        ' Only table types 0, 1 and 2 set a caption here; any other value leaves Label11's
        ' existing text unchanged.
        If Hor_Rec.TableType = 0 Then
            Label11.Text = TInvoices10(22) + " : "
        ElseIf Hor_Rec.TableType = 1 Then
            Label11.Text = TInvoices10(3) + " : "
        ElseIf Hor_Rec.TableType = 2 Then
            Label11.Text = TInvoices10(23) + " : "
        End If

        Label9.Text = TInvoices10(4) + " : "
        Label40.Text = TInvoices10(27) + " : "
        Label39.Text = TInvoices10(29) + " : "
        Label7.Text = TInvoices10(30) + " : "
        Label12.Text = TInvoices10(31) + " : "
        Label14.Text = TInvoices10(32)
        Label21.Text = TInvoices10(53) + " : "
        Label15.Text = TInvoices10(54) + " : "
        Label17.Text = TInvoices10(5) + " : "

        SP.Text = TInvoices10(34)
        Audit.Text = TInvoices10(35)
        RMoney10.Text = TInvoices10(36)
        TSaleE1.Text = TInvoices10(64)
        TSaleE2.Text = TInvoices10(65)

        Label1.Text = TInvoices10(37) + " : "
        Label10.Text = TInvoices10(40) + " : "

        Label20.Text = TInvoices10(50) + " : "
        Label19.Text = TInvoices10(52) + " : "

        Label8.Text = TInvoices10(20) + " : "
        Label24.Text = TInvoices10(51) + " : "

        ' The Tag keeps the index of the text shown, 8 for invoice codes 35 and 37 and 63
        ' otherwise, so other code can read which caption was chosen.
        If (CodeInv = 35) Or (CodeInv = 37) Then
            Label18.Tag = 8
            Label18.Text = TInvoices10(8) + " : "
        Else
            Label18.Tag = 63
            Label18.Text = TInvoices10(63) + " : "
        End If

        EditAC.Text = TInvoices10(41)
        MoveAC.Text = TInvoices10(42)
        EditLabel.Text = LCommand(26)
        Cmdnew.Text = LCommand(2)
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

        ' Any failing statement is skipped and the next one runs, so a row with an unparsable date
        ' keeps an empty date cell instead of stopping the load.
        On Error Resume Next

        Dim I As Integer
        With DG2
            ' The upper bound is evaluated once, so removing row 0 that many times empties the
            ' grid; with 3 rows it removes index 0 three times.
            For I = 0 To .RowCount - 1

                .Rows.RemoveAt(0)

            Next
        End With

        ' A saved entry loads by its UUID, a new entry runs the Stock_V query, and history mode
        ' reads from the history store; all three fill the table named ACC_E for the loop below.
        If OpenHistory = False And UUID <> "" Then

            ' Doubling single quotes keeps a quote inside UUID part of the string literal instead
            ' of ending it.
            Read_To_DataSet("SELECT * FROM [ACC_E] Where [E_UUID] = '" + UUID.Replace("'", "''") + "' And [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)

        ElseIf OpenHistory = False And UUID = "" Then

            Read_To_DataSet("SELECT * FROM [Stock_V] Where [Number] = 0", "ACC_E", DS)


        Else

            Read_To_His_DataSet("SELECT * FROM [ACC_E] Where [RMoney] <> 'Expenses' Order By [Num]", "ACC_E", DS)


        End If

        For I = 0 To DS.Tables("ACC_E").Rows.Count - 1

            With DG2
                .RowCount = .RowCount + 1
                ' Row headers are numbered from 1, so grid row 0 shows "1".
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
                .Item(9, I).Value = Format(CDate(DS.Tables("ACC_E").Rows(I).Item("Date").ToString), "dd/MM/yyyy")
                .Item(10, I).Value = DS.Tables("ACC_E").Rows(I).Item("SNumDoc").ToString
                .Item(11, I).Value = DS.Tables("ACC_E").Rows(I).Item("NumDoc").ToString
                .Item(12, I).Value = DS.Tables("ACC_E").Rows(I).Item("Type").ToString
                .Item(13, I).Value = DS.Tables("ACC_E").Rows(I).Item("RMoney").ToString
                ' Only invoice rows whose account code differs from SCode are passed to
                ' Find_Hor_Account, which works with Hor_Rec.
                If .Item(2, I).Value <> SCode.Text And .Item(13, I).Value = "Invoice" Then
                    Find_Hor_Account(Hor_Rec, CStr(.Item(2, I).Value), CStr(.Item(3, I).Value), CStr(.Item(6, I).Value))
                End If

            End With

        Next
        ' Emptying the shared table after the copy leaves DS without this entry's rows once they
        ' are in the grid.
        DS.Tables("ACC_E").Clear()

    End Sub

    Private Sub Ins_To_Flex2()
        With DG2
            ' Arguments are passed by position, so their order must match Ins_To_Hor_Flex; Val
            ' turns text such as "12abc" into 12 and non-numeric text into 0.
            Ins_To_Hor_Flex(DG2, Hor_Rec, CodeInv, Audit.Checked, WithOut, Val(SolOther.Text), Val(MVAT.Text), Val(SolH.Text), Val(SolD.Text), SCode.Text, SName.Text, CCode.Text, Customer.Text, CodeD, NameD, SMoney.Text, Val(SolM.Text), SDate.Value, NumInv.Text, UUID, TSaleE1.Checked)
        End With

    End Sub

End Class
