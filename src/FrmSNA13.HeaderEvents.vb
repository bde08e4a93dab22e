' Handles header events for an invoice-style form: it resolves typed account codes and names
' against ACC_A and ACC_B, fills the related fields, recomputes totals, and routes Enter and F4
' keys to tab navigation or lookup dialogs. Totals are recomputed by calling SumNumbers(1, False)
' and then SumNumbers(2, False), but only while the shared flag dano is True. The lookup handlers
' keep the matched account UUIDs in NumCode and NCustomer, and they fire each other through Text
' assignments. The grid editors Text1, ACombo1 and TDate1 commit through PSetCellValue and move on
' using the index returned by CCell.
Imports System.Data.SqlClient


Imports System.Threading
Imports System.Security
Imports System.Text.Json

Imports System.Text.Json.Serialization
Imports Newtonsoft.Json
Imports System.Net.Http

Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Cryptography

Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK
Imports UblLarsen.Ubl2

Imports System.Xml.Serialization
Imports ZXing, ZXing.Common

Imports System.Net.Mime.MediaTypeNames
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine


Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Re-runs Collect_Numbers on every grid row with the new Audit state and the inverse of
    ''' TSaleE2, then recomputes both sums. An empty grid skips the loop and only re-sums.
    ''' </summary>
    Private Sub Audit_CheckedChanged(sender As Object, e As EventArgs) Handles Audit.CheckedChanged
        If dano Then
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next i
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    ''' <summary>
    ''' Only re-sums. The rows are not re-collected, unlike the Audit and TSaleE2 handlers.
    ''' </summary>
    Private Sub TSaleE1_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE1.CheckedChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    ''' <summary>
    ''' Resizes the grid and calls Majed before the row pass, so each Collect_Numbers call sees the
    ''' layout for the new TSaleE2 state, which it receives as Not TSaleE2.Checked.
    ''' </summary>
    Private Sub TSaleE2_CheckedChanged(sender As Object, e As EventArgs) Handles TSaleE2.CheckedChanged
        If dano Then
            DG_Size(1)
            Majed()
            For i As Integer = 0 To DG1.RowCount - 1
                Collect_Numbers(DG1, Audit.Checked, 0, i, Not TSaleE2.Checked, Inv_Rec.Check(30), 1)
            Next i
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub
    ''' <summary>
    ''' Resolves the typed code against ACC_A. Quotes are doubled for the SQL literal, so O'Neil
    ''' becomes O''Neil. DatabaseType 1 compares NoName to a bare False, and every other type
    ''' compares it to the string 'False'. Only the first matching row is used. Errors skip to the
    ''' next statement.
    ''' </summary>
    Private Sub SCode_TextChanged(sender As Object, e As EventArgs) Handles SCode.TextChanged
        On Error Resume Next
        If SCode.Text <> "" Then
            Dim DS As DataSet = New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(SCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                ' NumCode is set before the CCode.Text assignment below. When CCode_TextChanged
                ' then fires, it sees NumCode as non-empty and does not overwrite SCode, which
                ' prevents a loop.
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ' Setting SName fires SName_TextChanged, but that handler returns at once because
                ' SCode is non-empty.
                SName.Text = DS.Tables("ACC_A").Rows(0)("Name").ToString
                If Inv_Rec.Check(6) Then
                    TSale.Text = DS.Tables("ACC_A").Rows(0)("TSale").ToString
                    TPay.Text = DS.Tables("ACC_A").Rows(0)("TPay").ToString
                End If
                Discount.Text = DS.Tables("ACC_A").Rows(0)("Discount").ToString
                ' KindR and KindE overwrite SalesMan and CCode only when they are non-empty, so a
                ' blank column keeps the user's current value.
                If DS.Tables("ACC_A").Rows(0)("KindR").ToString <> "" Then SalesMan.Text = DS.Tables("ACC_A").Rows(0)("KindR").ToString
                If DS.Tables("ACC_A").Rows(0)("KindE").ToString <> "" Then CCode.Text = DS.Tables("ACC_A").Rows(0)("KindE").ToString
                ' CodeD is set by the TPay handler. A match with it or with Inv_Rec.Code4 zeroes
                ' SolD, which fires SolH_TextChanged and re-sums when dano is True.
                If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
            Else
                SName.Text = ""
                NumCode = ""
            End If
            DS.Clear()
        Else
            SName.Text = ""
            NumCode = ""
        End If
        ' Runs whether or not an account matched, including after the fields are cleared.
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    ''' <summary>
    ''' Reverse lookup by name. It runs only while SCode is empty, so it stays quiet when the name
    ''' was filled by SCode_TextChanged.
    ''' </summary>
    Private Sub SName_TextChanged(sender As Object, e As EventArgs) Handles SName.TextChanged
        On Error Resume Next
        If SName.Text <> "" And SCode.Text = "" Then
            Dim DS As DataSet = New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Name] = '" & Replace(SName.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                NumCode = DS.Tables("ACC_A").Rows(0).Item("UUID").ToString
                ' Setting SCode triggers the full record load in SCode_TextChanged, which rewrites
                ' SName with the same name. That second SName event stops because SCode is now
                ' filled. When no row matches, the typed name stays and NumCode is cleared.
                SCode.Text = DS.Tables("ACC_A").Rows(0)("Code").ToString
            Else
                NumCode = ""
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' The same lookup pattern as SCode, against ACC_B, filling NCustomer and Customer.
    ''' </summary>
    Private Sub CCode_TextChanged(sender As Object, e As EventArgs) Handles CCode.TextChanged
        On Error Resume Next
        If CCode.Text <> "" Then
            Dim DS As DataSet = New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(CCode.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                Customer.Text = DS.Tables("ACC_B").Rows(0)("Name").ToString
                ' RMoney is copied into SCode only when no ACC_A account is resolved yet, so an
                ' account already chosen in SCode is never replaced by the customer's default.
                If DS.Tables("ACC_B").Rows(0)("RMoney").ToString <> "" And NumCode = "" Then
                    SCode.Text = DS.Tables("ACC_B").Rows(0)("RMoney").ToString
                End If
            Else
                Customer.Text = ""
                NCustomer = ""
            End If
            DS.Clear()
        Else
            Customer.Text = ""
            NCustomer = ""
        End If
        If Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    ''' <summary>
    ''' Mirror of SName_TextChanged for customers. Setting CCode starts the full customer load.
    ''' </summary>
    Private Sub Customer_TextChanged(sender As Object, e As EventArgs) Handles Customer.TextChanged
        On Error Resume Next
        If Customer.Text <> "" And CCode.Text = "" Then
            Dim DS As DataSet = New DataSet
            If DatabaseType = 1 Then
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = False", "ACC_B", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_B] Where [Name] = '" & Replace(Customer.Text, "'", "''") & "' And [NoName] = 'False'", "ACC_B", DS)
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                NCustomer = DS.Tables("ACC_B").Rows(0).Item("UUID").ToString
                CCode.Text = DS.Tables("ACC_B").Rows(0)("Code").ToString
            Else
                NCustomer = ""
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' When index 0 is selected or the text has a non-zero numeric value, SolD takes SolNet.
    ''' Otherwise indexes 7, 8, 9 and 10 set PayTime to 28, 45, 60 and 90, and any other index
    ''' leaves PayTime unchanged.
    ''' </summary>
    Private Sub TPay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TPay.SelectedIndexChanged
        On Error Resume Next
        If dano Then
            If TPay.SelectedIndex = 0 Or Val(TPay.Text) <> 0 Then
                SolD.Text = SolNet.Text
            Else
                If TPay.SelectedIndex = 7 Then
                    PayTime.Text = 28
                ElseIf TPay.SelectedIndex = 8 Then
                    PayTime.Text = 45
                ElseIf TPay.SelectedIndex = 9 Then
                    PayTime.Text = 60
                ElseIf TPay.SelectedIndex = 10 Then
                    PayTime.Text = 90
                End If
            End If
        End If
        ' CodeD and NameD are reset even when dano is False, so they always reflect the current
        ' TPay text.
        CodeD = ""
        NameD = ""
        If Val(TPay.Text) <> 0 Then
            Dim DS As DataSet = New DataSet
            If DatabaseType = 1 Then
                ' Val reads the leading number, so the text 1201 queries Code = '1201'. A match
                ' stores that account's code and name in CodeD and NameD.
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = False", "ACC_A", DS)
            Else
                Read_To_DataSet("SELECT * FROM [ACC_A] Where [Code] = '" & Val(TPay.Text) & "' And [NoName] = 'False'", "ACC_A", DS)
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                CodeD = DS.Tables("ACC_A").Rows(0).Item("Code").ToString
                NameD = DS.Tables("ACC_A").Rows(0)("Name").ToString
            End If
            DS.Clear()
        End If
        ' The same zeroing rule as in SCode_TextChanged, re-checked because CodeD may have just
        ' changed.
        If SCode.Text = CodeD Or SCode.Text = Inv_Rec.Code4 Then SolD.Text = 0
        If dano And Inv_Rec.Check(13) Then Ins_To_Flex2()
    End Sub

    ''' <summary>
    ''' MSolM keeps the previous SolM value before it is replaced. LSolM is indexed in step with
    ''' SMoney, and copying its text into SolM fires SolM_TextChanged.
    ''' </summary>
    Private Sub Money_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SMoney.SelectedIndexChanged
        MSolM = Val(SolM.Text)
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
    End Sub

    Private Sub SolM_TextChanged(sender As Object, e As EventArgs) Handles SolM.TextChanged
        ' Only the second sum depends on this value, so the first is not recomputed.
        If dano Then SumNumbers(2, False)
    End Sub

    ''' <summary>
    ''' A positive percentage sets SolH to that share of Total, rounded to Users_Digits. For
    ''' example, Total 250 with Discount 10 and 2 digits gives 25. Zero or blank changes nothing,
    ''' and SolH keeps its previous value.
    ''' </summary>
    Private Sub Discount_TextChanged(sender As Object, e As EventArgs) Handles Discount.TextChanged
        If Val(Discount.Text) > 0 And dano Then
            SolH.Text = Math.Round(Val(Total.Text) * Val(Discount.Text) / 100, Users_Digits)
        ElseIf Val(Discount.Text) < 0 And dano Then
            ' dano is cleared while SolH is zeroed so that this change does not re-sum. The
            ' SolOther assignment that follows does trigger the re-sum. For example, -4 on a Total
            ' of 250 gives SolOther 10.
            dano = False
            SolH.Text = 0
            dano = True
            SolOther.Text = Math.Round(Val(Total.Text) * Math.Abs(Val(Discount.Text)) / 100, Users_Digits)
        End If
    End Sub

    ''' <summary>
    ''' Shared by SolH, SolOther and SolD. Any of them changing recomputes both sums.
    ''' </summary>
    Private Sub SolH_TextChanged(sender As Object, e As EventArgs) Handles SolH.TextChanged, SolOther.TextChanged, SolD.TextChanged
        If dano Then
            SumNumbers(1, False)
            SumNumbers(2, False)
        End If
    End Sub

    Private Sub ContType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContType.SelectedIndexChanged
        ' Both contract combos are kept at the same index as ContType.
        EnNoInvContract.SelectedIndex = ContType.SelectedIndex
        CodeInvContract.SelectedIndex = ContType.SelectedIndex
        ' Changing the type clears the chosen contract and its cached number, database and UUID,
        ' so a contract of the old type is not carried over.
        If dano Then
            ContractNo.Text = ""
            CoN = 0
            CoD = ""
            CoUUID = ""
        End If
    End Sub

    Private Sub NumInv_KeyDown(sender As Object, e As KeyEventArgs) Handles NumInv.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And OpenHistory = False Then
            ' The prompt is pre-filled with the last search. A blank answer ends the handler.
            SFind = InputBox(LMessage(154), STitle, SFind)
            If SFind = "" Then Exit Sub
            ' DS here is not declared locally, so this reuses a DataSet from the wider scope. The
            ' search is limited to the form's current NoInv.
            Read_To_DataSet("Select [UUID] From [Stock_F] Where [NumInv] = '" & Replace(SFind, "'", "''") & "' And [NoInv] = '" & NoInv & "'", "Stock_F", DS)
            If DS.Tables("Stock_F").Rows.Count > 0 Then
                ' Check_For_Edit is called before UUID is replaced, so it still sees the record
                ' currently shown. Fill_Card then loads the record found by the search.
                Check_For_Edit("Stock_F", NumRec, NewEdit, False, SDate.Value, Me.Tag, 6, True, TPayE.Text, True)
                UUID = DS.Tables("Stock_F").Rows(0)("UUID").ToString
                DS.Clear()
                NewEdit = New_Edit(7)
                Fill_Card(True)
            End If
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' F4 picks the lookup dialog by Inv_Rec.TableType (0, 1 or 2), each guarded by its own
    ''' permission. Any other TableType makes F4 do nothing. tCode and tName pass the current
    ''' entries to the dialog.
    ''' </summary>
    Private Sub SCode_KeyDown(sender As Object, e As KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) And Inv_Rec.TableType = 0 And OpenHistory = False Then
            Dim frm As FrmALA01 = New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            ' ShowDialog returns a DialogResult, where 1 is OK and 6 is Yes. Column 1 of the
            ' selected row goes into SCode, which starts the account lookup.
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(51) And Inv_Rec.TableType = 1 And OpenHistory = False Then
            Dim frm As FrmALA02 = New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(61) And Inv_Rec.TableType = 2 And OpenHistory = False Then
            Dim frm As FrmALA03 = New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Enter tabs only when the name has resolved to an account. An unresolved name makes Enter
    ''' open the same picker that F4 does.
    ''' </summary>
    Private Sub SName_KeyDown(sender As Object, e As KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> "" Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_CheckL(1) And Inv_Rec.TableType = 0 And OpenHistory = False Then
            Dim frm As FrmALA01 = New FrmALA01
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(51) And Inv_Rec.TableType = 1 And OpenHistory = False Then
            Dim frm As FrmALA02 = New FrmALA02
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        ElseIf (e.KeyCode = Keys.F4 Or (e.KeyCode = Keys.Enter And NumCode = "")) And Users_EmpChk(61) And Inv_Rec.TableType = 2 And OpenHistory = False Then
            Dim frm As FrmALA03 = New FrmALA03
            tCode = SCode.Text
            tName = SName.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                SCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Shared by the customer code and name boxes. The picked value always goes into CCode, whose
    ''' handler then fills Customer.
    ''' </summary>
    Private Sub CCode_KeyDown(sender As Object, e As KeyEventArgs) Handles CCode.KeyDown, Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_EmpChk(71) And OpenHistory = False Then
            Dim frm As FrmALA04 = New FrmALA04
            tCode = CCode.Text
            tName = Customer.Text
            i = frm.ShowDialog(Me)
            If i = 1 Or i = 6 Then
                CCode.Text = frm.DG(1, frm.DG.CurrentRow.Index).Value
            End If
            frm.Dispose()
        End If
    End Sub
    Private Sub ContractNo_KeyDown(sender As Object, e As KeyEventArgs) Handles ContractNo.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And ContType.SelectedIndex > 0 And Users_EmpChk(81) And OpenHistory = False Then
            Dim frm As FrmSLA80 = New FrmSLA80
            gStr = ContractNo.Text
            tCode = ""
            tName = ""
            tGroup = ""
            tCodeR = ""
            tNoInv = ContType.Text
            ' Subtracts 51 from the numeric text of CodeInvContract. For example, 53 gives 2.
            tCodeInv = Val(CodeInvContract.Text) - 51
            ' Passes the currently chosen contract database to the dialog through its Tag.
            frm.Tag = CoD
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' Column 0 of the picked row is stored as CoUUID, and column 2 is shown as the
                ' contract number.
                CoUUID = frm.DG(0, frm.DG.CurrentRow.Index).Value
                ContractNo.Text = frm.DG(2, frm.DG.CurrentRow.Index).Value
                If frm.LastDataBase.Text = "" Then
                    CoD = ""
                Else
                    ' GeneralConnection is called with DataName before CoD records the database
                    ' the contract came from. An empty LastDataBase clears CoD.
                    GeneralConnection(DataName, False)
                    CoD = frm.LastDataBase.Text
                End If
            End If
            frm.Dispose()
        End If
    End Sub
    Private Sub PayTime_KeyDown(sender As Object, e As KeyEventArgs) Handles PayTime.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            ' After tabbing out, empty stock and group cells in the first grid row are seeded from
            ' the Inv_Rec defaults.
            If DG1(0, 0).Value = "" Then DG1(0, 0).Value = Inv_Rec.Stock
            If DG1(1, 0).Value = "" Then DG1(1, 0).Value = Inv_Rec.SGroup
        End If
    End Sub
    Private Sub Text1_TextChanged(sender As Object, e As EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        ' Applies only to column 4 and only when Users_Check(23) is False. The timer starts on the
        ' first character alone, so typing more characters does not restart it.
        If DG1.CurrentCell.ColumnIndex = 4 And Users_Check(23) = False And Text1.Text <> "" Then
            If Text1.Text.Length = 1 Then Timer1.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer is disabled first, so Check_Wafa runs once per fresh entry. It uses the text
        ' as it stands at the tick, including characters typed during the interval.
        Timer1.Enabled = False
        Check_Wafa(1, Text1.Text, 4, DG1.CurrentRow.Index)
    End Sub
    Private Sub Text1_KeyDown(sender As Object, e As KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                ' Enter commits the editor into the cell at LastCol and LastRow. CCell returns the
                ' next cell index in the row, or -1 at the row's end.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    ' At the row's end the cursor moves to the next row at the cell chosen by
                    ' CCell(DG1, -1). Empty stock and group cells are then copied from the row
                    ' above, and group only when Inv_Rec.SGroup is set.
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape
                ' Escape hides the editor without calling PSetCellValue, so the typed text is
                ' discarded.
                bDoNotEdit = False
                Text1.Visible = False
                DG1.Focus()
            Case Keys.Up
                ' Up and Down commit first and then pass the arrow key to the grid.
                PSetCellValue(1, LastCol, LastRow)
                DG1.Focus()
                SendKeys.Send("{Up}")
            Case Keys.Down : PSetCellValue(1, LastCol, LastRow) : DG1.Focus() : SendKeys.Send("{Down}")
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape flow as Text1_KeyDown for the combo editor, without arrow-key
    ''' handling.
    ''' </summary>
    Private Sub ACombo1_KeyDown(sender As Object, e As KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : ACombo1.Visible = False : DG1.Focus()
        End Select
    End Sub

    ''' <summary>
    ''' Same Enter and Escape flow for the date editor.
    ''' </summary>
    Private Sub TDate1_KeyDown(sender As Object, e As KeyEventArgs) Handles TDate1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                PSetCellValue(1, LastCol, LastRow) : DG1.Focus()
                i = CCell(DG1, DG1.CurrentCell.ColumnIndex)
                If i = -1 Then
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index + 1).Cells(CCell(DG1, -1))
                    If DG1(0, DG1.CurrentRow.Index).Value = "" Then
                        DG1(0, DG1.CurrentRow.Index).Value = DG1(0, DG1.CurrentRow.Index - 1).Value
                    End If
                    If DG1(1, DG1.CurrentRow.Index).Value = "" And Inv_Rec.SGroup <> "" Then
                        DG1(1, DG1.CurrentRow.Index).Value = DG1(1, DG1.CurrentRow.Index - 1).Value
                    End If
                Else
                    DG1.CurrentCell = DG1.Rows(DG1.CurrentRow.Index).Cells(i)
                End If
            Case Keys.Escape : bDoNotEdit = False : TDate1.Visible = False : DG1.Focus()
        End Select
    End Sub
End Class
