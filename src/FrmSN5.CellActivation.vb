' Handles in-place editing of the line-item grid DG and loading of the card's header fields.
' pEditGrid chooses an editor for the column and fills its list, then calls Activation_Item, which
' sets bDoNotEdit, records LastRow/LastCol and lays ACombo1, Text1 or TDate over the cell.
' PSetCellValue later writes that editor's value back, recalculates through Sum_Qty and clears
' bDoNotEdit, so the two calls must come in that order. Activation_FrmBL1 fills grid rows from
' items picked in FrmBL1, Fill_Card loads or resets the header for record NumRec, and Is_Older
' checks whether the document number is already used. Every query picks SQL Server or Access by
' DatabaseType and fills the shared form-level DS, which is cleared after each use.
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Media
Imports Microsoft.SqlServer.Management.Smo

Partial Public Class FrmSN5
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits whichever floating editor is visible into cell (Col, Row) and hides it. The checks
    ''' run in a fixed order, Text1 then TDate then ACombo1, so only one editor is committed per
    ''' call.
    ''' </summary>
    Private Sub PSetCellValue(ByVal Col As Integer, ByVal Row As Integer)
        ' Any runtime error skips to the next statement, so a failed lookup or conversion never
        ' stops the commit. The same holds in every method here.
        On Error Resume Next
        With DG
            If Text1.Visible = True Then
                ' These are the numeric columns. They are stored as Val of the text, so "12abc"
                ' becomes 12 and an empty box becomes 0, and then totals are recomputed.
                If Col = 8 Or Col = 10 Or Col = 11 Or Col = 12 Or Col = 13 Or Col = 14 Then
                    .Item(Col, Row).Value = Val(Text1.Text)

                    Sum_Qty(Col, Row)

                    ' The minimum-price check runs only when permission flag 18 is set, flag L(0)
                    ' is clear, the card's NoInv is "عرض سعر" and the edited column is 10, 12 or
                    ' 13. It always compares column 12, the unit price, whichever of those three
                    ' columns was edited.
                    If Users_Check(18) = True And (Col = 10 Or Col = 12 Or Col = 13) And Users_CheckL(0) = False And NoInv.Text = "عرض سعر" Then
                        If DatabaseType Then
                            ' SSP(1) is appended to the WHERE clause unchanged, and the item code
                            ' comes from column 2 of the edited row.
                            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code" & SSP(1), GSQLConnection)
                            Adapt.SelectCommand.Parameters.AddWithValue("@Code", .Item(2, Row).Value & "")
                            Adapt.Fill(DS, "Stock_A")
                        Else
                            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                            AAdapt.SelectCommand.Parameters.AddWithValue("Code", .Item(2, Row).Value & "")
                            AAdapt.Fill(DS, "Stock_A")
                        End If

                        If DS.Tables("Stock_A").Rows.Count > 0 Then
                            ' The stock row's two units each carry their own floor. Type1 is
                            ' checked against Sale01 first and Type2 against Sale11 second,
                            ' matched by the unit in column 9. For example, with Type1 equal to
                            ' the row's unit, Sale01 = 5 and an entered price of 4, the user is
                            ' warned, column 12 is reset to 5 and totals are recomputed. A price
                            ' of 5 or more passes.
                            If DS.Tables("Stock_A").Rows(0).Item("Type1").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString) > Val(.Item(12, Row).Value) Then
                                MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale01").ToString

                                Sum_Qty(Col, Row)
                            Else
                                If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = .Item(9, Row).Value And Val(DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString) > Val(.Item(12, Row).Value) Then
                                    MsgBox("السعر الإفرادي المدخل أقل من السعر المسموح به", MsgBoxStyle.Exclamation, STitle)
                                    .Item(12, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Sale11").ToString

                                    Sum_Qty(Col, Row)
                                End If
                            End If
                        End If
                        ' DS is shared with the other methods, so the Stock_A rows are dropped
                        ' here to keep later reads of Rows(0) from seeing this item.
                        DS.Clear()
                    End If
                Else
                    ' Non-numeric text columns are handed to Check_Wafa with the raw text instead
                    ' of being stored directly.
                    Check_Wafa(Text1.Text, Col, Row)
                End If

                Text1.Visible = False
            ElseIf TDate.Visible = True Then
                ' Dates are stored as text in yyyy/MM/dd form. pEditGrid later assigns that text
                ' back to TDate.Value when the cell is reopened.
                .Item(Col, Row).Value = Format(TDate.Value, "yyyy/MM/dd")
                TDate.Visible = False
            ElseIf ACombo1.Visible = True Then
                Call Check_Wafa(ACombo1.Text, Col, Row)
                ACombo1.Visible = False
            End If

            ' This ends the edit session that Activation_Item opened by setting bDoNotEdit to
            ' True.
            bDoNotEdit = False
        End With
    End Sub

    ''' <summary>
    ''' Shows one editor over the current cell: A = 1 is the combo ACombo1, 2 is the text box Text1
    ''' and 3 is the date picker TDate. Any other value only records the cell and sets bDoNotEdit.
    ''' </summary>
    Private Sub Activation_Item(ByVal A As Byte)
        On Error Resume Next

        ' LastRow and LastCol keep the edited cell's position while the editor has focus, and
        ' bDoNotEdit stays True until PSetCellValue clears it.
        bDoNotEdit = True
        LastRow = DG.CurrentCell.RowIndex
        LastCol = DG.CurrentCell.ColumnIndex

        If A = 1 Then

            Dim aRect As System.Drawing.Rectangle
            Dim aCell As DataGridViewCell = DG.CurrentCell

            aRect = DG.GetCellDisplayRectangle(aCell.ColumnIndex, aCell.RowIndex, True)

            ' Columns other than 0, 1, 5, 6, 7 and 9 leave ACombo1.MaxLength at whatever an
            ' earlier call set.
            If LastCol = 0 Or LastCol = 1 Or LastCol = 6 Or LastCol = 7 Then
                ACombo1.MaxLength = 50
            ElseIf LastCol = 5 Then
                ACombo1.MaxLength = 30
            ElseIf LastCol = 9 Then
                ACombo1.MaxLength = 10
            End If

            ACombo1.Size = DG.CurrentCell.Size
            ' The x position is mirrored across the grid's width. For example, a grid 600 wide at
            ' Left 10 with a cell at x 100 and width 80 puts the editor at 600 - 80 - 100 + 10 =
            ' 430. Top only adds the grid's offset.
            ACombo1.Left = DG.Width - aRect.Width - aRect.Left + DG.Left
            ACombo1.Top = aRect.Top + DG.Top

            ' Copying the cell's colours makes the overlay blend with the cell it covers.
            ACombo1.BackColor = DG.CurrentCell.Style.BackColor
            ACombo1.ForeColor = DG.CurrentCell.Style.ForeColor
            ACombo1.Visible = True
            ACombo1.Focus()

        ElseIf A = 2 Then
            Dim aRect As System.Drawing.Rectangle
            Dim aCell As DataGridViewCell = DG.CurrentCell

            aRect = DG.GetCellDisplayRectangle(aCell.ColumnIndex, aCell.RowIndex, True)

            ' Text lengths are capped per column: 20 for the code, 50 for columns 3 and 15, 30 for
            ' column 4, and 12 for everything else, which covers the numeric columns.
            If LastCol = 2 Then
                Text1.MaxLength = 20
            ElseIf LastCol = 3 Or LastCol = 15 Then
                Text1.MaxLength = 50
            ElseIf LastCol = 4 Then
                Text1.MaxLength = 30
            Else
                Text1.MaxLength = 12
            End If

            Text1.Size = DG.CurrentCell.Size
            Text1.Left = DG.Width - aRect.Width - aRect.Left + DG.Left
            Text1.Top = aRect.Top + DG.Top

            Text1.BackColor = DG.CurrentCell.Style.BackColor
            Text1.ForeColor = DG.CurrentCell.Style.ForeColor

            Text1.Visible = True
            Text1.Focus()
        ElseIf A = 3 Then

            Dim aRect As System.Drawing.Rectangle
            Dim aCell As DataGridViewCell = DG.CurrentCell

            aRect = DG.GetCellDisplayRectangle(aCell.ColumnIndex, aCell.RowIndex, True)

            TDate.Size = DG.CurrentCell.Size
            TDate.Left = DG.Width - aRect.Width - aRect.Left + DG.Left
            TDate.Top = aRect.Top + DG.Top

            TDate.BackColor = DG.CurrentCell.Style.BackColor
            TDate.ForeColor = DG.CurrentCell.Style.ForeColor

            TDate.Visible = True
            TDate.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Opens the item picker FrmBL1 and writes the chosen items into DG, starting at the current
    ''' row and inserting a new row below for each further item. It runs only when permission flag
    ''' L(11) is set. The Row argument is overwritten from DG.CurrentRow before use.
    ''' </summary>
    Private Sub Activation_FrmBL1(ByVal ttCode As String, ByVal ttName As String, ByVal ttGroup As String, ByVal Row As Integer)
        On Error Resume Next

        If Users_CheckL(11) Then


            Dim FRM As New FrmBL1

            ' The three values are passed through the module-level tCode, tName and tGroup, not
            ' through the dialog instance.
            tCode = ttCode
            tName = ttName
            tGroup = ttGroup

            i = FRM.ShowDialog(Me)

            ' A result of 6 (DialogResult.Yes) loads every Stock_A row flagged [Select] = 'X',
            ' ordered by code. A result of 1 (DialogResult.OK) loads only the rows selected in the
            ' dialog's own grid.
            If i = 6 Then
                Row = DG.CurrentRow.Index

                If DatabaseType Then
                    Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", GSQLConnection)
                    Adapt.Fill(DS, "Stock_A")
                Else
                    AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Select] = 'X'" & SSP(1) & " Order By [Code]", AccessConnection)
                    AAdapt.Fill(DS, "Stock_A")
                End If
                Dim k2 As Integer

                For k2 = 1 To DS.Tables("Stock_A").Rows.Count
                    ' The store column is filled with Users_Stock only when it is empty, so a
                    ' store already chosen on the row is kept.
                    If DG.Item(0, Row).Value = "" Then
                        DG.Item(0, Row).Value = Users_Stock
                    End If
                    DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Group").ToString
                    DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Code").ToString
                    DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("NameA").ToString

                    ' The DefType text is converted to Boolean. True takes the first unit and
                    ' serial (Type1/Serial1), otherwise the second pair is used.
                    If DS.Tables("Stock_A").Rows(k2 - 1).Item("DefType").ToString Then
                        DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Type1").ToString
                        DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Serial1").ToString
                    Else
                        DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Type2").ToString
                        DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Serial2").ToString
                    End If
                    DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Mensure").ToString
                    DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("Color").ToString
                    ' Columns 10 and 11 are prefilled from NH and VAT only on a "عرض سعر" card and
                    ' only with flags 20 and 17 respectively. Otherwise they keep their current
                    ' values.
                    If Users_Check(20) And NoInv.Text = "عرض سعر" Then
                        DG.Item(10, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("NH").ToString
                    End If
                    If Users_Check(17) And NoInv.Text = "عرض سعر" Then
                        DG.Item(11, Row).Value = DS.Tables("Stock_A").Rows(k2 - 1).Item("VAT").ToString
                    End If
                    ' The unit price is worked out from the item code, SCode, the chosen unit, the
                    ' TSale price list, the SolM rate and the SMoney currency. Those header fields
                    ' must be set before items are added.
                    DG.Item(12, Row).Value = Get_UPrice(DG.Item(2, Row).Value, SCode.Text, DG.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                    Sum_Qty(DG.CurrentCell.ColumnIndex, Row)

                    ' A row is inserted only while items remain, so no blank row is left at the
                    ' end. For example, three items fill row r, then insert and fill r+1 and r+2,
                    ' and the current cell moves along so Sum_Qty works on the new row.
                    If k2 < DS.Tables("Stock_A").Rows.Count Then
                        Row = Row + 1
                        DG.Rows.Insert(Row)
                        DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                    End If
                    ' DoEvents lets the grid repaint between items during a long fill.
                    System.Windows.Forms.Application.DoEvents()
                Next
                DS.Clear()
            ElseIf i = 1 Then
                ' The shared counter i is reused here, after holding the dialog result, to count
                ' the selected rows processed so far.
                i = 0
                Row = DG.CurrentRow.Index

                For Each drv As DataGridViewRow In FRM.DG.SelectedRows
                    If DatabaseType Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Number] = @Number", GSQLConnection)
                        ' Column 0 of the picker grid holds the Stock_A [Number] used for the
                        ' lookup.
                        Adapt.SelectCommand.Parameters.AddWithValue("@Number", FRM.DG.Item(0, drv.Index).Value)
                        Adapt.Fill(DS, "Stock_A")
                        i = i + 1
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Number] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("Number", FRM.DG.Item(0, drv.Index).Value)
                        AAdapt.Fill(DS, "Stock_A")
                        i = i + 1
                    End If

                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If DG.Item(0, Row).Value = "" Then
                            DG.Item(0, Row).Value = Users_Stock
                        End If
                        DG.Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        DG.Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        DG.Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString

                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            DG.Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            DG.Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        DG.Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        DG.Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString

                        If Users_Check(20) And NoInv.Text = "عرض سعر" Then
                            DG.Item(10, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NH").ToString
                        End If
                        If Users_Check(17) And NoInv.Text = "عرض سعر" Then
                            DG.Item(11, Row).Value = DS.Tables("Stock_A").Rows(0).Item("VAT").ToString
                        End If
                        DG.Item(12, Row).Value = Get_UPrice(DG.Item(2, Row).Value, SCode.Text, DG.Item(9, Row).Value, TSale.Text, Val(SolM.Text), SMoney.Text)
                        Sum_Qty(DG.CurrentCell.ColumnIndex, Row)

                        ' The counter rises even when a lookup returns nothing. A missing item
                        ' therefore adds no row and leaves no gap, but if the last selected item
                        ' is missing, the row inserted for it is left blank.
                        If i < FRM.DG.SelectedRows.Count Then
                            Row = Row + 1
                            DG.Rows.Insert(Row)
                            DG.CurrentCell = DG.Rows(Row).Cells(DG.CurrentCell.ColumnIndex)
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    End If
                    ' Clearing DS for each selected item keeps Rows(0) pointing at the current
                    ' item's lookup and not at an earlier one.
                    DS.Clear()
                Next
            End If
            ' The dialog is disposed whichever result it returned.
            FRM.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor that matches column Col for cell (Col, Row) after a key press. The
    ''' list-backed columns fill ACombo1 before Activation_Item shows it, and the text is set
    ''' afterwards, so the editor already holds its choices when it gains focus.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next

        ' Enter (13) and Escape (27) never open an editor.
        If Asc(KeyCode) <> 13 And Asc(KeyCode) <> 27 Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor with the cell's current text and moves
            ' the caret to the end. Any other key opens it empty and replays that key into it.
            If Asc(KeyCode) = 0 Then
                ' Column 0 lists stores, 1 lists groups, 5 lists serials and 9 lists units for the
                ' row's item code (column 2), and 6 and 7 list measures and colours from Stock_B.
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 5 Then
                    Read_Serial(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 6 Then
                    Read_Text(ACombo1, "Stock_B", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_Text(ACombo1, "Stock_B", "Color")
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 16 Or Col = 17 Then
                    ' The date columns 16 and 17 fall back to the header date SDate when the cell
                    ' is empty.
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = DG.Item(Col, Row).Value
                End If

                If Col <> 16 And Col <> 17 Then
                    ' The {End} key is queued to the editor that Activation_Item just focused,
                    ' which puts the caret after the loaded text. The date picker is skipped.
                    SendKeys.Send("{End}")
                End If
            Else
                If Col = 0 Then
                    Read_Stock(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    ' The typed character goes through Key_Text before SendKeys queues it, so the
                    ' first key typed on the cell lands in the new editor.
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 1 Then
                    Read_SGroup(ACombo1)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 5 Then
                    Read_Serial(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 6 Then
                    Read_Text(ACombo1, "Stock_B", "Mensure")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_Text(ACombo1, "Stock_B", "Color")
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 Then
                    Read_Type(ACombo1, DG.Item(2, Row).Value)
                    Activation_Item(1)
                    ACombo1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 16 Or Col = 17 Then
                    ' The date picker opens with the stored or default date, and the typed key is
                    ' not replayed into it.
                    Activation_Item(3)
                    If DG.Item(Col, Row).Value = "" Then
                        TDate.Value = SDate.Value
                    Else
                        TDate.Value = DG.Item(Col, Row).Value
                    End If
                Else
                    Activation_Item(2)
                    Text1.Text = ""
                    SendKeys.Send(Key_Text(KeyCode))
                    SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads the card for record NumRec into the header controls, or prepares a new card when no
    ''' such record exists. MR = True also resets the party, customer, currency and price-list
    ''' defaults from the user's settings. The card is refreshed afterwards through Ref and
    ''' SumNumbers.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        SP.Checked = False
        Note.Text = ""
        Discount.Text = 0
        ' dano stays False while fields are being filled and is set True only after Majed, so code
        ' that tests it can tell loading from user edits.
        dano = False
        ' A new card defaults to today's date, and a stored record overwrites it below.
        SDate.Value = Now.Date
        Audit.Checked = False
        NumB = 0
        NumInv.Text = ""
        SolH.Text = 0
        SalesMan.Text = ""

        If MR = True Then
            TPay.Text = "على الحساب"
            SolM.Text = Users_SolM
            NoInv.Text = tNoInv
            NumCode = 0
            SCode.Text = ""
            SName.Text = ""
            NCustomer = 0
            CCode.Text = ""
            Customer.Text = ""
            SMoney.Text = Users_Money
            RMoney.Text = Users_RmzMoney
            ' Quotations default to the user's sale price list and other cards to the purchase
            ' price list.
            If NoInv.Text = "عرض سعر" Then
                TSale.Text = Users_SalePrice
            Else
                TSale.Text = Users_PurPrice
            End If
        End If

        If DatabaseType Then
            ' NumRec is placed directly into the SQL text. It selects the whole header row for
            ' this card.
            Adapt = New SqlDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "Stock_F")
            Adapt.Dispose()
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_F] Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "Stock_F")
            AAdapt.Dispose()
        End If
        If DS.Tables("Stock_F").Rows.Count > 0 Then
            NumB = DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
            ' MSolM keeps the rate stored with the record, while SolM.Text can change later.
            ' LRMoney and LSolM mirror the stored values as labels.
            MSolM = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            NumInv.Text = DS.Tables("Stock_F").Rows(0).Item("NumInv").ToString
            NoInv.Text = DS.Tables("Stock_F").Rows(0).Item("NoInv").ToString
            SDate.Value = DS.Tables("Stock_F").Rows(0).Item("Date").ToString
            NumCode = DS.Tables("Stock_F").Rows(0).Item("NumCode").ToString
            SName.Text = DS.Tables("Stock_F").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("Stock_F").Rows(0).Item("Code").ToString
            NCustomer = DS.Tables("Stock_F").Rows(0).Item("NCustomer").ToString
            Customer.Text = DS.Tables("Stock_F").Rows(0).Item("Customer").ToString
            CCode.Text = DS.Tables("Stock_F").Rows(0).Item("CCode").ToString
            TPay.Text = DS.Tables("Stock_F").Rows(0).Item("TPay").ToString
            TSale.Text = DS.Tables("Stock_F").Rows(0).Item("TSale").ToString
            SMoney.Text = DS.Tables("Stock_F").Rows(0).Item("Money").ToString
            RMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            SolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            LRMoney.Text = DS.Tables("Stock_F").Rows(0).Item("RMoney").ToString
            LSolM.Text = DS.Tables("Stock_F").Rows(0).Item("SolM").ToString
            Discount.Text = DS.Tables("Stock_F").Rows(0).Item("Discount").ToString
            SolH.Text = DS.Tables("Stock_F").Rows(0).Item("SolH").ToString
            SalesMan.Text = DS.Tables("Stock_F").Rows(0).Item("SalesMan").ToString
            Note.Text = DS.Tables("Stock_F").Rows(0).Item("Note").ToString
            ' SP and Audit are set from the stored text through conversion to Boolean.
            SP.Checked = DS.Tables("Stock_F").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("Stock_F").Rows(0).Item("Audit").ToString

            Me.Text = "بطاقة طلب شراء أو عرض سعر / " & DS.Tables("Stock_F").Rows(0).Item("UserName").ToString & " - " & DS.Tables("Stock_F").Rows(0).Item("NumB").ToString
        Else
            ' With no stored record, Read_NumB_Stock_F is called with the card type and NumB, and
            ' NumB is then shown as the new card's number. With flag 4 it also becomes the
            ' document number NumInv.
            Read_NumB_Stock_F(NoInv.Text, NumB)
            If Users_Check(4) Then
                NumInv.Text = NumB
            End If
            Me.Text = "بطاقة طلب شراء أو عرض سعر / " & Users_UserName & " - جديد - " & NumB
        End If

        DS.Clear()

        Majed()

        dano = True

        ' Totals are rebuilt for every reset (MR = True), and when loading a record only if flag
        ' 24 is clear.
        If MR Then
            Ref()
            SumNumbers()
        ElseIf Users_Check(24) = False Then
            Ref()
            SumNumbers()
        End If
    End Sub

    ''' <summary>
    ''' Ok is True when no other Stock_F row has the same NoInv and NumInv, or when the match is
    ''' this card (NumRec). A failed query leaves Ok False.
    ''' </summary>
    Private Sub Is_Older()
        ' Only the first matching row is compared. If its Number is NumRec, Ok is True even when
        ' another row shares the same NoInv and NumInv.
        On Error Resume Next
        If DatabaseType Then
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = @NoInv And [NumInv] = @NumInv"
            ' The command object is shared, so parameters are cleared before and after use to keep
            ' earlier calls' values out of this query.
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@NoInv", NoInv.Text)
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)

            ' Err is cleared first so the check below reflects only this ExecuteReader and Read,
            ' not an earlier error left over under Resume Next.
            Err.Clear()
            GDR = GSQLCmd.ExecuteReader
            ' Read moves to the first row, which the Number comparisons below need.
            GDR.Read()

            If Err.Number <> 0 Then
                Ok = False
            ElseIf GDR.HasRows = False Then
                Ok = True
            ElseIf GDR.Item("Number") = NumRec Then
                Ok = True
            ElseIf GDR.Item("Number") <> NumRec Then
                Ok = False
            End If
            ' The reader is closed here, which the shared command needs before it can run another
            ' query.
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = ? And [NumInv] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("NoInv", NoInv.Text)
            AccessCmd.Parameters.AddWithValue("NumInv", NumInv.Text)

            ' This branch repeats the SQL Server logic for Access, using positional ? parameters,
            ' so the order NoInv then NumInv must match the SQL.
            Err.Clear()
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            If Err.Number <> 0 Then
                Ok = False
            ElseIf AccessDR.HasRows = False Then
                Ok = True
            ElseIf AccessDR.Item("Number") = NumRec Then
                Ok = True
            ElseIf AccessDR.Item("Number") <> NumRec Then
                Ok = False
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub
End Class
