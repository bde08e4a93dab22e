' Checks a value typed into one cell of one of three item grids. Depending on the column, the
' value is kept, dropped without a message, or used to fill the whole row from a matching stock
' record. Each lookup builds a SELECT against Stock_V, Stock_W or Stock_A, runs it through the
' SqlClient or OleDb adapter chosen by DatabaseType, reads only the first returned row, and then
' clears DS so the next lookup starts empty. A found item fills the detail columns; column 10 is
' then priced by Get_UPrice from the code and type, and Sum_Qty is called last. An unknown code,
' name or serial instead passes the typed text and the row's group to Activation_FrmBL1, and the
' three grid blocks differ only in column 8 and column 9 handling.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Public Class FrmSN3
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks text entered in cell (Col, Row) of the grid chosen by Index: 1 for DG1, 2 for DG2, 3
    ''' for DG3. Any other Index does nothing. Lookups fill the Stock_V, Stock_W and Stock_A tables
    ''' of DS.
    ''' </summary>
    Private Sub Check_Wafa(ByVal Index As Integer, ByVal TextValue As String, ByVal Col As Integer, ByVal Row As Integer)
        ' Any failing statement, such as a lookup on a closed connection or the Boolean conversion
        ' of DefType, is skipped and execution continues with the next statement. A failure can
        ' therefore leave a row partly filled with no message shown.
        On Error Resume Next
        ' Doubling single quotes keeps the value inside the quoted SQL literal; for example,
        ' 10'x12 becomes 10''x12. Cell values used in queries below are doubled the same way.
        Dim SqlValue As String = Replace(TextValue, "'", "''")
        ' Inside each grid block the ElseIf branches are tested in order and only the first match
        ' runs. Empty text, and any column or state that no branch claims, falls through to the
        ' final Else of that block, which stores TextValue as typed.
        If Index = 1 Then
            With DG1
                ' A store name is written only when it exists in Stock_V. An unknown name leaves
                ' the cell as it was before this routine.
                If Col = 0 And TextValue <> "" Then
                    ' When DatabaseType is True, the query runs through SqlClient on
                    ' GSQLConnection. Otherwise the same query runs through OleDb on
                    ' AccessConnection, so both branches must be changed together.
                    If DatabaseType = True Then
                        ' Adapt and AAdapt are reassigned on every lookup, so after the call they
                        ' refer only to the adapter of the latest query. Passing a table name to
                        ' Fill puts the results in the table of that name, which is the one the
                        ' Rows checks below read.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_V")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_V")
                    End If
                    ' Only the row count is used here: no field of the Stock_V record is read, and
                    ' the cell receives the text exactly as typed. No SSP(1) condition is appended
                    ' to this query.
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    ' DataAdapter.Fill appends rows to an existing table, so DS must be cleared
                    ' after every lookup. Otherwise the next Rows.Count and Rows(0) would see rows
                    ' left from an earlier item.
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' This branch runs only while the code cell is empty. A new row whose code
                    ' cell still holds Nothing also qualifies, because Visual Basic compares
                    ' Nothing as equal to the empty string in this test.
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_W")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_W")
                    End If
                    ' The typed group is kept only when Stock_W has a row with that exact name.
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Once column 2 holds a code, the typed group is never looked up in Stock_W.
                    ' Column 1 is reset to the Group stored for that code, so typing any other
                    ' group over an item whose record says G leaves G in the cell. If the code has
                    ' no record, this routine writes nothing to column 1.
                    If DatabaseType = True Then
                        ' The code comes from the cell rather than from TextValue, which holds the
                        ' typed group, so it is doubled here and not taken from SqlValue.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    ' A typed code always starts a lookup, even when the row already holds an
                    ' item. Typing a new code over an old one therefore replaces the whole item,
                    ' apart from the kept store and quantity.
                    If DatabaseType = True Then
                        ' The text from SSP(1) is appended right after the closing quote. It must
                        ' be empty or a valid continuation of the WHERE clause.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' If several items match, only the first returned row is used.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' A store already chosen is kept. An empty store cell takes Users_Stock.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        ' Every detail column except 0, 5 and 8 is overwritten from the record, so
                        ' anything typed there earlier is replaced.
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        ' Column 2 is rewritten with the record's Code text, so the cell shows the
                        ' stored value rather than the exact text that was typed.
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        ' The DefType text is converted to Boolean. "True" or a nonzero number
                        ' picks Type1 and Serial1; "False" or "0" picks Type2 and Serial2.
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            ' Type and serial come from the same numbered pair, so the row shows
                            ' Type1 with Serial1 or Type2 with Serial2, never one from each.
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        ' Mensure and Color are copied whatever DefType holds, so they do not
                        ' depend on which type was chosen.
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Val returns 0 for a blank or non-numeric quantity, so "" or "abc"
                        ' becomes 1 before pricing. Only grid 1 applies this default.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' The price depends on the type in column 9, so it must be computed after
                        ' that column is set. Quantities are totalled only after the price is in
                        ' place.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        ' Sum_Qty receives 2 as Col, the column where the code was typed. This
                        ' routine calls it only after a successful lookup, never on the
                        ' Activation_FrmBL1 path.
                        Sum_Qty(Index, Col, Row)
                    Else
                        ' DS is emptied before the search screen opens and again after this
                        ' branch, so nothing loaded by this call remains for the next lookup.
                        DS.Clear()
                        ' An unknown code goes in the second argument, together with the row's
                        ' current group.
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' A name is looked up only while the row has no code. Once a code is present,
                    ' the name cell falls to the final Else and keeps whatever is typed, without
                    ' changing any other column.
                    If DatabaseType = True Then
                        ' Either name column can match, but column 3 always shows NameA. A name
                        ' typed from NameE is replaced by the NameA text.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = '" & SqlValue & "' Or [NameE] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = '" & SqlValue & "' Or [NameE] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' A typed name can match one item by NameA and another by NameE. In that case
                    ' only the first row the query returns fills the line.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' The default runs before pricing, so column 8 already holds 1 when
                        ' Get_UPrice and Sum_Qty are called for this row.
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        ' Get_UPrice gets the code just written to column 2, not TextValue, which
                        ' in this branch is a name. Its second argument is the empty string in
                        ' every call in this routine.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        ' Sum_Qty receives 3 as Col here, the column where the name was typed.
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' An unknown name goes in the third argument, together with the row's
                        ' current group.
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    ' Serial lookups, like name lookups, run only for a row without a code. A
                    ' serial typed over an existing item reaches the final Else and is stored as
                    ' typed.
                    If DatabaseType = True Then
                        ' The serial shown afterwards follows DefType, not the column that
                        ' matched. Typing an item's Serial2 displays Serial1 when DefType is true.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' When a match is found, column 4 is rewritten from the record in both DefType
                    ' outcomes, so the typed serial text is never what remains in the cell.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        If Val(.Item(8, Row).Value) = 0 Then .Item(8, Row).Value = 1
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        ' Sum_Qty receives 4 as Col here, the column where the serial was typed.
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' An unknown serial passes neither code nor name, only the row's current
                        ' group.
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' Column 9 is checked only for a row that already has a code. With an empty
                    ' code cell, the typed type falls to the final Else and is stored without a
                    ' price.
                    If DatabaseType = True Then
                        ' No SSP(1) condition is appended to this code lookup, unlike the code,
                        ' name and serial lookups that fill a new row.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' A code with no record skips this block, so this routine writes nothing to
                    ' columns 9 and 10 and does not call Sum_Qty.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' Both Type1 and Type2 are compared as text. A DBNull value becomes "",
                        ' which never matches because empty text does not reach this branch.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            ' A typed type is kept only when it equals Type1 or Type2. For
                            ' example, with Type1 A and Type2 B, typing B keeps B, while typing C
                            ' puts back A or B according to DefType.
                            .Item(9, Row).Value = TextValue
                        Else
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' The price is recomputed even when the type did not change. Grid 1
                        ' applies no quantity default of 1 in this branch, so column 8 is left as
                        ' it is.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        ' Sum_Qty receives 9 as Col, the column of the type change.
                        Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()
                Else
                    ' Reached for columns 5, 8 and 10 and above, for empty text in any column, and
                    ' for columns 3, 4 or 9 when the code test fails. For example, clearing column
                    ' 2 writes "" there but leaves the old item's group, name, serial, type and
                    ' price. Editing column 8 writes the quantity without calling Get_UPrice or
                    ' Sum_Qty here.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 2 Then
            ' Same rules as grid 1, except that the quantity in column 8 is not defaulted to 1.
            With DG2
                ' Grid 2 writes only to DG2, but it fills and clears the same DS and reuses the
                ' same Adapt and AAdapt, so the clearing order of grid 1 applies unchanged.
                If Col = 0 And TextValue <> "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_V")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_V")
                    End If
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_W")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_W")
                    End If
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' As in grid 1, a group typed over an existing code is replaced by the Group
                    ' stored for that code, and nothing is written when the code is unknown.
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    If DatabaseType = True Then
                        ' The SSP(1) text is appended here in the same way as in grids 1 and 3, so
                        ' a change to that condition has to be made in all three places and in
                        ' both database branches.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' The store default still applies in grid 2. Only the quantity default of
                        ' grid 1 is absent.
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' Column 8 is left as entered in this grid, so a blank quantity stays
                        ' blank when the price and totals are computed.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        ' Sum_Qty receives Index 2, so the same routine is called for all three
                        ' grids and tells them apart by this argument.
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' Index 2 and Row are passed with the typed code, so the grid and line
                        ' that started the search travel with it.
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = '" & SqlValue & "' Or [NameE] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = '" & SqlValue & "' Or [NameE] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' An unknown name in grid 2 passes TextValue as the third argument, as in
                        ' grid 1.
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' As in grid 1, an unknown serial passes neither code nor name, only the
                        ' group of this row.
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 9 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    ' The type check for grid 2 matches grid 1: no SSP(1) condition, and a type
                    ' not found in the record is replaced by the DefType choice.
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        ' With Type1 A and Type2 B, typing A keeps A. Typing anything else shows A
                        ' when DefType converts to True and B when it converts to False.
                        If TextValue = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString Or TextValue = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString Then
                            .Item(9, Row).Value = TextValue
                        Else
                            If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            Else
                                .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            End If
                        End If
                        ' Column 8 is not touched in this branch, in grid 2 as in grid 1.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        Sum_Qty(Index, Col, Row)
                    End If
                    DS.Clear()
                Else
                    ' The fallthrough in grid 2 covers the same cases as grid 1, so direct edits
                    ' to columns 5, 8 and 10 bypass pricing and totals here.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        ElseIf Index = 3 Then
            ' Same rules as grid 2, including no default quantity in column 8. No type check runs
            ' for column 9, so a typed type is stored as entered.
            With DG3
                ' Grid 3 has no column 9 branch, so after a type is typed here neither Get_UPrice
                ' nor Sum_Qty runs, and column 10 keeps the price set for the previous type.
                If Col = 0 And TextValue <> "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_V")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_V] Where [Name] = '" & SqlValue & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_V")
                    End If
                    ' As in the other grids, an unknown store name leaves column 0 untouched by
                    ' this routine.
                    If DS.Tables("Stock_V").Rows.Count > 0 Then
                        .Item(0, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_W")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_W] Where [Name] = '" & SqlValue & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_W")
                    End If
                    If DS.Tables("Stock_W").Rows.Count > 0 Then
                        .Item(1, Row).Value = TextValue
                    End If
                    DS.Clear()
                ElseIf Col = 1 And TextValue <> "" And .Item(2, Row).Value <> "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & Replace(.Item(2, Row).Value, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    ' As in the other grids, column 1 takes the stored Group of the present code.
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                    End If
                    DS.Clear()
                ElseIf Col = 2 And TextValue <> "" Then
                    If DatabaseType = True Then
                        ' The code query appends the SSP(1) text here too, unlike the Stock_V and
                        ' Stock_W checks.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        ' Sum_Qty receives Index 3 and Col 2 here.
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' An unknown code opens the search with Index 3, this Row and the current
                        ' group.
                        Activation_FrmBL1(Index, TextValue, "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 3 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = '" & SqlValue & "' Or [NameE] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [NameA] = '" & SqlValue & "' Or [NameE] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        ' The code read back from column 2 is the one the name lookup just wrote,
                        ' so the price always follows the found item.
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        Activation_FrmBL1(Index, "", TextValue, .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                ElseIf Col = 4 And TextValue <> "" And .Item(2, Row).Value = "" Then
                    If DatabaseType = True Then
                        ' The serial query for grid 3 matches both serial columns and the SSP(1)
                        ' condition, as in grids 1 and 2.
                        Adapt = New SqlDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "'" & SSP(1), GSQLConnection)
                        Adapt.Fill(DS, "Stock_A")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Serial1] = '" & SqlValue & "' Or [Serial2] = '" & SqlValue & "'" & SSP(1), AccessConnection)
                        AAdapt.Fill(DS, "Stock_A")
                    End If
                    If DS.Tables("Stock_A").Rows.Count > 0 Then
                        If .Item(0, Row).Value = "" Then .Item(0, Row).Value = Users_Stock
                        .Item(1, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Group").ToString
                        .Item(2, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Code").ToString
                        .Item(3, Row).Value = DS.Tables("Stock_A").Rows(0).Item("NameA").ToString
                        If DS.Tables("Stock_A").Rows(0).Item("DefType").ToString Then
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type1").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial1").ToString
                        Else
                            .Item(9, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Type2").ToString
                            .Item(4, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Serial2").ToString
                        End If
                        .Item(6, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Mensure").ToString
                        .Item(7, Row).Value = DS.Tables("Stock_A").Rows(0).Item("Color").ToString
                        .Item(10, Row).Value = Get_UPrice(.Item(2, Row).Value, "", .Item(9, Row).Value, TSale.Text, Users_SolM, Users_Money)
                        Sum_Qty(Index, Col, Row)
                    Else
                        DS.Clear()
                        ' The search for an unknown serial in grid 3 gets only the group of this
                        ' row.
                        Activation_FrmBL1(Index, "", "", .Item(1, Row).Value, Row)
                    End If
                    DS.Clear()
                Else
                    ' In grid 3 this Else also receives every column 9 edit, with or without a
                    ' code, so the typed type is kept and nothing is repriced.
                    .Item(Col, Row).Value = TextValue
                End If
            End With
        End If
    End Sub
End Class
