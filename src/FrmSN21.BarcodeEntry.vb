' Adds stock items to the invoice grid DG1 from scanned or typed codes, and handles keyboard
' navigation for the header fields and the in-grid editors. The barcode, code and serial boxes
' each query Stock_A or Stock_G, on SQL Server or Access depending on DatabaseType, into the
' shared DataSet DS. They then hand the table name to Add_To_DG1, which either bumps the quantity
' of a matching row or fills a new row, and finally clear DS. The form-level fields i, j, Ok, gStr
' and gStr1 act as scratch state shared across these handlers, so each handler overwrites values
' left by the others.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class FrmSN21
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies the first row of DS.Tables(STable) into DG1 and refreshes the B* status labels from
    ''' that row. For Stock_A, an item whose Code already sits in column 2 only gets its quantity in
    ''' column 8 raised by one. Otherwise a row is filled with group, code, name, serial, type,
    ''' measure, colour, price and quantity 1. On Error Resume Next skips any failing statement
    ''' rather than aborting, so a partly filled row is possible.
    ''' </summary>
    Private Sub Add_To_DG1(ByVal STable As String)
        On Error Resume Next
        Dim DG As DataGridView
        Dim ii As Integer
        DG = Me.DG1
        ' A missing table or an empty result, meaning the code was not found, leaves the grid and
        ' labels untouched.
        If DS.Tables.Contains(STable) AndAlso DS.Tables(STable).Rows.Count > 0 Then
            ' Focus is given to the grid before CurrentRow is read; i then holds the row the
            ' cursor was on.
            DG.Focus()
            i = DG.CurrentRow.Index
            Ok = False
            ' Only stock items are merged by code; for Stock_G, Ok stays False, so every scanned
            ' serial gets its own row.
            If STable = "Stock_A" Then
                For ii = 0 To DG.RowCount - 1
                    If DG.Item(2, ii).Value = DS.Tables(STable).Rows(0)("Code").ToString Then
                        j = ii
                        Ok = True
                        Exit For
                    End If
                Next
            End If

            ' Example: row 3 holds code X with quantity 2 and X is scanned while the cursor is on
            ' row 5. j becomes 3, the quantity becomes 3, and Sum_Qty runs for row 3. The cursor
            ' then returns to row 5, and i is set to 3 so the labels below describe the updated
            ' row.
            If Ok Then
                ' Val turns an empty quantity cell into 0, so the first increment of a blank cell
                ' yields 1.
                DG.Item(8, j).Value = Val(DG.Item(8, j).Value) + 1
                ' Sum_Qty is called with the current cell's coordinates, so the current cell is
                ' moved onto the matched row first.
                DG.CurrentCell = DG.Rows(j).Cells(2)
                Me.Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
                DG.CurrentCell = DG.Rows(i).Cells(2)
                i = j
            Else
                ' A filled current row is never overwritten: a blank row is inserted right after
                ' it and becomes row i. An empty code cell, including Nothing, which VB compares
                ' equal to "", is reused in place.
                If Me.DG1.Item(2, i).Value <> "" Then
                    i = i + 1
                    DG.Rows.Insert(i, New Object() {})
                End If

                DG.CurrentCell = DG.Rows(i).Cells(2)
                ' The warehouse cell keeps any value already typed and only defaults to
                ' Users_Stock when empty.
                If DG.Item(0, i).Value = "" Then DG.Item(0, i).Value = Users_Stock
                DG.Item(1, i).Value = DS.Tables(STable).Rows(0)("Group").ToString
                DG.Item(2, i).Value = DS.Tables(STable).Rows(0)("Code").ToString

                If STable = "Stock_A" Then
                    DG.Item(3, i).Value = DS.Tables(STable).Rows(0)("NameA").ToString
                    ' DefType is read as text and converted to Boolean by VB. True selects the
                    ' Type1/Serial1 pair and False selects the Type2/Serial2 pair for columns 9
                    ' and 4.
                    If DS.Tables(STable).Rows(0)("DefType").ToString Then
                        DG.Item(9, i).Value = DS.Tables(STable).Rows(0)("Type1").ToString
                        DG.Item(4, i).Value = DS.Tables(STable).Rows(0)("Serial1").ToString
                    Else
                        DG.Item(9, i).Value = DS.Tables(STable).Rows(0)("Type2").ToString
                        DG.Item(4, i).Value = DS.Tables(STable).Rows(0)("Serial2").ToString
                    End If
                Else
                    DG.Item(3, i).Value = DS.Tables(STable).Rows(0)("Name").ToString
                    DG.Item(4, i).Value = DS.Tables(STable).Rows(0)("BarCode").ToString
                    DG.Item(9, i).Value = DS.Tables(STable).Rows(0)("Type").ToString
                    ' A Stock_G row does not carry the NH and VAT values read below, so the
                    ' matching Stock_A row is fetched by the code just written to column 2.
                    ' DS.Clear in the caller later empties both tables.
                    If DatabaseType Then
                        Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
                        Adapt.SelectCommand.Parameters.AddWithValue("@Code", DG.Item(2, i).Value)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
                        AAdapt.SelectCommand.Parameters.AddWithValue("@Code", DG.Item(2, i).Value)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                End If

                DG.Item(6, i).Value = DS.Tables(STable).Rows(0)("Mensure").ToString
                DG.Item(7, i).Value = DS.Tables(STable).Rows(0)("Color").ToString
                ' Columns 10 and 11 are filled only when the corresponding Users_Check flags are
                ' set; both always read from the Stock_A table, whichever table supplied the item.
                If Users_Check(20) Then DG.Item(10, i).Value = DS.Tables("Stock_A").Rows(0)("NH").ToString
                If Users_Check(17) Then DG.Item(11, i).Value = DS.Tables("Stock_A").Rows(0)("VAT").ToString
                ' The price depends on the item type in column 9, so it is computed only after
                ' column 9 is set. It also uses the header's SCode, SolM and SMoney values
                ' together with Users_SalePrice.
                DG.Item(12, i).Value = Get_UPrice(DG.Item(2, i).Value, SCode.Text, DG.Item(9, i).Value, Users_SalePrice, Val(SolM.Text), SMoney.Text)
                DG.Item(8, i).Value = 1
                ' Quantity is set to 1 before Sum_Qty runs so the row total is computed from it.
                Me.Sum_Qty(DG.CurrentCell.ColumnIndex, DG.CurrentRow.Index)
            End If

            ' Column 13 is read after Sum_Qty, so the total label reflects the recalculated value.
            BQty.Text = "الكمية : " & DG.Item(8, i).Value
            BStock.Text = "المستودع : " & DG.Item(0, i).Value
            BGroup.Text = "المجموعة : " & DG.Item(1, i).Value
            BName.Text = "إسم المادة : " & DG.Item(3, i).Value
            BUPrice.Text = "السعر الإفرادي : " & DG.Item(12, i).Value
            BTotal.Text = "القيمة الإجمالية : " & DG.Item(13, i).Value
        End If
        DG = Nothing
    End Sub

    ''' <summary>
    ''' Enter in the barcode box looks the text up against both serial columns of Stock_A, so either
    ''' serial of an item adds it.
    ''' </summary>
    Private Sub BBarCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BBarCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And BBarCode.Text <> "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Serial1 Or [Serial2] = @Serial2" & SSP(1), GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial1", BBarCode.Text)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial2", BBarCode.Text)
                ' Fill appends rows to the DS table; DS.Clear after Add_To_DG1 empties it so that
                ' Rows(0) is the new match on the next scan and not an earlier item.
                Me.Adapt.Fill(DS, "Stock_A")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial1", BBarCode.Text)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial2", BBarCode.Text)
                AAdapt.Fill(DS, "Stock_A")
            End If
            Add_To_DG1("Stock_A")
            DS.Clear()

            ' The box is cleared and refocused after every lookup, found or not, ready for the
            ' next scan.
            BBarCode.Text = ""
            BBarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the barcode box, but matched on the item's Code column.
    ''' </summary>
    Private Sub BCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And BCode.Text <> "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code" & SSP(1), GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Code", BCode.Text)
                Me.Adapt.Fill(DS, "Stock_A")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Code", BCode.Text)
                AAdapt.Fill(DS, "Stock_A")
            End If
            Add_To_DG1("Stock_A")
            DS.Clear()

            BCode.Text = ""
            BCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Serial lookups go to Stock_G on its single Serial column; Add_To_DG1 then always creates a
    ''' new grid row for the hit.
    ''' </summary>
    Private Sub BSerial_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles BSerial.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And BSerial.Text <> "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = @Serial", GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial", BSerial.Text)
                Me.Adapt.Fill(DS, "Stock_G")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = ?", AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial", BSerial.Text)
                AAdapt.Fill(DS, "Stock_G")
            End If
            Add_To_DG1("Stock_G")
            DS.Clear()

            BSerial.Text = ""
            BSerial.Focus()
        End If
    End Sub

    ''' <summary>
    ''' When Users_Check(23) is False, every text change runs the lookup immediately without waiting
    ''' for Enter. Clearing the text at the end fires this handler again with an empty box, which
    ''' the &lt;&gt; "" test stops.
    ''' </summary>
    Private Sub BBarCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BBarCode.TextChanged
        On Error Resume Next
        If Not Users_Check(23) And BBarCode.Text <> "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Serial1 Or [Serial2] = @Serial2" & SSP(1), GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial1", BBarCode.Text)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial2", BBarCode.Text)
                Me.Adapt.Fill(DS, "Stock_A")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial1", BBarCode.Text)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial2", BBarCode.Text)
                AAdapt.Fill(DS, "Stock_A")
            End If
            Add_To_DG1("Stock_A")
            DS.Clear()

            BBarCode.Text = ""
            BBarCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Immediate-lookup variant of BCode_KeyDown, governed by the same Users_Check(23) flag.
    ''' </summary>
    Private Sub BCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BCode.TextChanged
        On Error Resume Next
        If Not Users_Check(23) And BCode.Text <> "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code" & SSP(1), GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Code", BCode.Text)
                Me.Adapt.Fill(DS, "Stock_A")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?" & SSP(1), AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Code", BCode.Text)
                AAdapt.Fill(DS, "Stock_A")
            End If
            Add_To_DG1("Stock_A")
            DS.Clear()

            BCode.Text = ""
            BCode.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Immediate-lookup variant of BSerial_KeyDown against Stock_G.
    ''' </summary>
    Private Sub BSerial_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BSerial.TextChanged
        On Error Resume Next
        If Not Users_Check(23) And BSerial.Text <> "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = @Serial", GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial", BSerial.Text)
                Me.Adapt.Fill(DS, "Stock_G")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Serial] = ?", AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial", BSerial.Text)
                AAdapt.Fill(DS, "Stock_G")
            End If
            Add_To_DG1("Stock_G")
            DS.Clear()

            BSerial.Text = ""
            BSerial.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Reacts to typing in the in-grid editor Text1 only in the serial column 4 of a row whose code
    ''' cell is still empty. A matching Stock_A serial commits the editor through PSetCellValue and
    ''' moves on; the fetched row itself is only used as an existence test.
    ''' </summary>
    Private Sub Text1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Text1.TextChanged
        On Error Resume Next
        Dim DG As DataGridView
        DG = Me.DG1
        If Not Users_Check(23) And DG.CurrentCell.ColumnIndex = 4 And Text1.Text <> "" And DG.Item(2, DG.CurrentRow.Index).Value = "" Then
            If DatabaseType Then
                Me.Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = @Serial1 Or [Serial2] = @Serial2" & SSP(1), GSQLConnection)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial1", Text1.Text)
                Me.Adapt.SelectCommand.Parameters.AddWithValue("@Serial2", Text1.Text)
                Me.Adapt.Fill(DS, "Stock_A")
            Else
                Me.AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = ? Or [Serial2] = ?" & SSP(1), AccessConnection)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial1", Text1.Text)
                Me.AAdapt.SelectCommand.Parameters.AddWithValue("@Serial2", Text1.Text)
                AAdapt.Fill(DS, "Stock_A")
            End If
            ' On a hit, DS is emptied before PSetCellValue runs, so later code finds no stale
            ' rows.
            If DS.Tables("Stock_A").Rows.Count > 0 Then
                DS.Clear()
                Me.PSetCellValue(LastCol, LastRow)
                DG.Focus()
                ' Example: with the cursor in column 4, column 5 hidden and column 6 visible, the
                ' loop stops at 6. If no visible column follows, the cursor stays put.
                i = DG.CurrentCell.ColumnIndex
                While i < DG.ColumnCount - 1
                    i = i + 1
                    If DG.Columns.Item(i).Visible Then
                        DG.CurrentCell = Me.DG1.Rows(DG.CurrentRow.Index).Cells(i)
                        Exit While
                    End If
                End While
            Else
                DS.Clear()

            End If
        End If
        DG = Nothing
    End Sub

    ''' <summary>
    ''' Enter in these header fields acts as Tab, moving focus to the next control.
    ''' </summary>
    Private Sub NumInv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SDate.KeyDown, NumInv.KeyDown, SolM.KeyDown, RMoney.KeyDown, SMoney.KeyDown, SolH.KeyDown, SalesMan.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' F4, when Users_CheckL(1) allows it, opens the FrmAL1 lookup seeded through tCode and tName.
    ''' On OK or Yes, column 1 of the dialog's selected row becomes SCode.Text.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmAL1 As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            ' The form-level i is reused to hold the dialog result, overwriting any row index
            ' stored there.
            i = FrmAL1.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then SCode.Text = FrmAL1.DG(1, FrmAL1.DG.CurrentRow.Index).Value
            FrmAL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' And binds tighter than Or, so the lookup opens on F4, or on Enter while NumCode is 0, and
    ''' only when Users_CheckL(1) is True. With NumCode non-zero, Enter just tabs.
    ''' </summary>
    Private Sub SName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter And NumCode <> 0 Then
            SendKeys.Send("{TAB}")
        ElseIf (e.KeyCode = Keys.F4 Or e.KeyCode = Keys.Enter And NumCode = 0) And Users_CheckL(1) Then
            Dim FrmAL1 As New FrmAL1
            tCode = SCode.Text
            tName = SName.Text
            i = FrmAL1.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then SCode.Text = FrmAL1.DG(1, FrmAL1.DG.CurrentRow.Index).Value
            FrmAL1.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as SCode_KeyDown, using the FrmAL5 lookup and writing the chosen code into
    ''' CCode.
    ''' </summary>
    Private Sub CCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CCode.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmAL5 As New FrmAL5
            tCode = CCode.Text
            tName = Customer.Text
            i = FrmAL5.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then CCode.Text = FrmAL5.DG(1, FrmAL5.DG.CurrentRow.Index).Value
            FrmAL5.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Shares CCode_KeyDown's logic, so F4 from the customer name also fills CCode and not
    ''' Customer.
    ''' </summary>
    Private Sub Customer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Customer.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        ElseIf e.KeyCode = Keys.F4 And Users_CheckL(1) Then
            Dim FrmAL5 As New FrmAL5
            tCode = CCode.Text
            tName = Customer.Text
            i = FrmAL5.ShowDialog(Me)
            If i = Windows.Forms.DialogResult.OK Or i = Windows.Forms.DialogResult.Yes Then CCode.Text = FrmAL5.DG(1, FrmAL5.DG.CurrentRow.Index).Value
            FrmAL5.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the discount field with Enter seeds row 0 of the grid with the user's default
    ''' warehouse and group, but only where those cells are empty.
    ''' </summary>
    Private Sub Discount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Discount.KeyDown
        On Error Resume Next
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
            If DG1.Item(0, 0).Value = "" Then DG1.Item(0, 0).Value = Users_Stock
            If DG1.Item(1, 0).Value = "" Then DG1.Item(1, 0).Value = Users_Group
        End If
    End Sub

    ''' <summary>
    ''' Enter commits the editor value to LastCol/LastRow and advances. It moves to the next visible
    ''' column, or, when LastCol is the last column, to column 0 of the next row, unless the cursor
    ''' is already on the final row.
    ''' </summary>
    Private Sub Text1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Text1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Me.PSetCellValue(LastCol, LastRow)
                Me.DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then
                    ' Scanning starts from the grid's current column after focus returns, not from
                    ' LastCol.
                    Me.i = Me.DG1.CurrentCell.ColumnIndex
                    While Me.i < DG1.ColumnCount - 1
                        Me.i = Me.i + 1
                        If Me.DG1.Columns.Item(Me.i).Visible Then
                            Me.DG1.CurrentCell = Me.DG1.Rows(Me.DG1.CurrentRow.Index).Cells(Me.i)
                            Exit While
                        End If
                    End While
                    ' When no visible column was found to the right, the cursor goes on to the next
                    ' row. The warehouse and group carry over to the new row when its cells are
                    ' empty.
                    If Me.i = DG1.ColumnCount - 1 And Not Me.DG1.Columns.Item(Me.i).Visible Then
                        gStr = Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value
                        gStr1 = Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value
                        Me.DG1.CurrentCell = Me.DG1.Rows(Me.DG1.CurrentRow.Index + 1).Cells(0)
                        If Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = gStr
                        If Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        ' The current row's warehouse and group are saved before the move so they
                        ' can seed the next row's empty cells.
                        gStr = Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value
                        gStr1 = Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value
                        Me.DG1.CurrentCell = Me.DG1.Rows(Me.DG1.CurrentRow.Index + 1).Cells(0)
                        If Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = gStr
                        If Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            ' Escape hides the editor without calling PSetCellValue, so the typed text is not
            ' written to the grid.
            Case Keys.Escape
                bDoNotEdit = False
                Me.Text1.Visible = False
                Me.DG1.Focus()

            Case Keys.Up
                ' The value is committed and focus returned to the grid before the arrow is sent,
                ' so SendKeys moves the grid's selection and not the editor's caret.
                Me.PSetCellValue(LastCol, LastRow)
                Me.DG1.Focus()
                System.Windows.Forms.SendKeys.Send("{Up}")

            Case Keys.Down
                Me.PSetCellValue(LastCol, LastRow)
                Me.DG1.Focus()
                System.Windows.Forms.SendKeys.Send("{Down}")

        End Select
    End Sub

    ''' <summary>
    ''' Mirrors Text1_KeyDown's Enter and Escape handling for the combo-box editor; Up and Down are
    ''' not intercepted here.
    ''' </summary>
    Private Sub ACombo1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ACombo1.KeyDown
        On Error Resume Next
        Select Case e.KeyCode
            Case Keys.Enter
                Me.PSetCellValue(Me.LastCol, LastRow)
                Me.DG1.Focus()
                If LastCol < DG1.ColumnCount - 1 Then
                    Me.i = Me.DG1.CurrentCell.ColumnIndex
                    While Me.i < DG1.ColumnCount - 1
                        Me.i = Me.i + 1
                        If Me.DG1.Columns.Item(Me.i).Visible Then
                            Me.DG1.CurrentCell = Me.DG1.Rows(Me.DG1.CurrentRow.Index).Cells(Me.i)
                            Exit While
                        End If
                    End While
                    ' Reaching the last column while it is hidden means no visible column lay to
                    ' the right, so the cursor moves to the next row and carries over warehouse
                    ' and group.
                    If Me.i = DG1.ColumnCount - 1 And Not Me.DG1.Columns.Item(Me.i).Visible Then
                        gStr = Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value
                        gStr1 = Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value
                        Me.DG1.CurrentCell = Me.DG1.Rows(Me.DG1.CurrentRow.Index + 1).Cells(0)
                        If Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = gStr
                        If Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = gStr1
                    End If
                Else
                    ' On the final row the cursor stays where it is and no row is added.
                    If DG1.CurrentRow.Index + 1 <> DG1.RowCount Then
                        gStr = Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value
                        gStr1 = Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value
                        Me.DG1.CurrentCell = Me.DG1.Rows(Me.DG1.CurrentRow.Index + 1).Cells(0)
                        If Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(0, Me.DG1.CurrentRow.Index).Value = gStr
                        If Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = "" Then Me.DG1.Item(1, Me.DG1.CurrentRow.Index).Value = gStr1
                    End If
                End If
            Case Keys.Escape
                ' Escape hides the combo without committing its selection to the grid.
                bDoNotEdit = False
                Me.ACombo1.Visible = False
                Me.DG1.Focus()
        End Select
    End Sub

End Class
