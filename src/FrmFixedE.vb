''' <summary>
''' Lets the user pick, reorder, rename and resize a set of columns. It works on either the [List]
''' table rows for table T_NumRec (empty Tag) or one of the in-memory Temp_*_Rec records chosen by
''' Tag "A" through "I". Four list boxes run in parallel by row: List1 holds the check state and the
''' caption shown, List2 the editable caption, List3 the width, and List4 the row's key
''' (Def_Serial_Number or 1-based slot number). Me_Load fills them, the edit handlers keep them
''' aligned, and OK_Click writes the on-screen order back. Closing resets Tag to empty, so a caller
''' must set Tag before every showing.
''' </summary>
Public Class FrmFixedE

    ''' <summary>
    ''' DataSet reused by Me_Load and CmdDef_Click. Its rows are cleared after each read, so the
    ''' next fill into table "List" does not stack on rows left from the last one.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Sets the form, label and button texts from the TAdditional01 and LCommand arrays. Me_Load
    ''' calls Read_TAdditional(1) before this.
    ''' </summary>
    Private Sub C_Labels()

        Me.Text = TAdditional01(0)
        Label1.Text = TAdditional01(1)
        Label2.Text = TAdditional01(2)
        Label3.Text = TAdditional01(3)

        CmdOk.Text = LCommand(8)
        CmdCancel.Text = LCommand(9)
        CmdDef.Text = LCommand(10)

    End Sub

    ''' <summary>
    ''' Saves the lists in their on-screen order. Each row's position j becomes its new serial, and
    ''' unchecked rows get width 0.
    ''' </summary>
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        ' Yes falls through to the save. No leaves at once, without saving and without closing the
        ' form.
        Select Case MsgBox(LMessage(44), MsgBoxStyle.Question + MsgBoxStyle.YesNo, STitle)
            Case MsgBoxResult.Yes
            Case MsgBoxResult.No : Exit Sub
        End Select

        PassGo = True

        Dim j As Integer

        ' Database mode. Each row is matched by Def_Serial_Number, and its Serial_Number is set to
        ' its current position plus one. For example, a row moved to the top gets Serial_Number 1.
        If Me.Tag = "" Then
            For j = 0 To List1.Items.Count - 1
                ' Zeroing the width of an unchecked row is what makes it load as unchecked next
                ' time, because Me_Load checks a row only when its width is above 0.
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                ' Single quotes in the caption are doubled so they stay inside the SQL string
                ' literal.
                Call Data_POS_UpDate("List", "[Serial_Number] = " & j + 1 & ", [Field_Caption2] = '" & Replace(CStr(List2.Items(j)), "'", "''") & "', [Field_Width] = " & List3.Items(j), " Where [Table_Number] = " & T_NumRec & " And [Def_Serial_Number] = " & List4.Items(j))
            Next j
            GoTo TheEnd
        End If

        ' Record modes. Slot j is the slot whose number is j+1 in List4. The inner loop finds the
        ' row X that holds it and stores X+1 as that slot's display position. For example, with
        ' List4 = 3,1,2, slot 0 is found at row 1 and gets serial 2.
        If Me.Tag = "A" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Inv_Rec.ItemsSerial(j) = X + 1
                        ' The edited caption from List2 goes into ItemsText. Me_Load shows
                        ' ItemsText in both List1 and List2, so the new caption becomes the
                        ' visible name next time.
                        Temp_Inv_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Inv_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Inv_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        ' Tags "B" through "I" repeat the same mapping against their own record. Only Me_Load's
        ' loop bounds differ between them.
        If Me.Tag = "B" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Cash_Rec.ItemsSerial(j) = X + 1
                        Temp_Cash_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Cash_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Cash_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "C" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_POS_Rec.ItemsSerial(j) = X + 1
                        Temp_POS_Rec.ItemsText(j) = List2.Items(X)
                        Temp_POS_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_POS_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "D" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Order_Rec.ItemsSerial(j) = X + 1
                        Temp_Order_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Order_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Order_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "E" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Coll_Rec.ItemsSerial(j) = X + 1
                        Temp_Coll_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Coll_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Coll_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "F" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Transfer_Rec.ItemsSerial(j) = X + 1
                        Temp_Transfer_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Transfer_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Transfer_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "G" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Sum_Rec.ItemsSerial(j) = X + 1
                        Temp_Sum_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Sum_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Sum_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "H" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Hor_Rec.ItemsSerial(j) = X + 1
                        Temp_Hor_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Hor_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Hor_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

        If Me.Tag = "I" Then
            For j = 0 To List1.Items.Count - 1
                If List1.GetItemChecked(j) = False Then
                    List3.Items(j) = 0
                End If
                Dim X As Integer
                For X = 0 To List1.Items.Count - 1
                    If j + 1 = List4.Items(X) Then
                        Temp_Con_Rec.ItemsSerial(j) = X + 1
                        Temp_Con_Rec.ItemsText(j) = List2.Items(X)
                        Temp_Con_Rec.ItemsWidth(j) = List3.Items(X)
                        Temp_Con_Rec.Items(j) = List1.GetItemChecked(X)
                        Exit For
                    End If
                Next X
            Next j
            GoTo TheEnd
        End If

' Every branch ends here and closes the form. Me_FormClosing then clears Tag.
TheEnd:
        Me.Close()

    End Sub

    ''' <summary>
    ''' Closes the form without writing anything back.
    ''' </summary>
    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Fills the four parallel lists for the current Tag, then selects the first row so the editors
    ''' show it.
    ''' </summary>
    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Loads the caption texts before C_Labels reads them.
        Read_TAdditional(1)

        Call C_Labels()

        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()
        List4.Items.Clear()

        ' Database rows come in by Serial_Number, which is the order saved by the last OK.
        If Me.Tag = "" Then
            Call Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Serial_Number]", "List", DS)

            For I As Integer = 0 To DS.Tables("List").Rows.Count - 1

                ' The stored width is compared as a number. A row is shown checked only when its
                ' width is above 0, which matches the zeroing done in OK_Click.
                If DS.Tables("List").Rows(I)("Field_Width").ToString() > 0 Then
                    List1.Items.Add(DS.Tables("List").Rows(I)("Field_Caption1").ToString(), True)
                Else
                    List1.Items.Add(DS.Tables("List").Rows(I)("Field_Caption1").ToString(), False)
                End If

                List2.Items.Add(DS.Tables("List").Rows(I)("Field_Caption2").ToString())
                List3.Items.Add(DS.Tables("List").Rows(I)("Field_Width").ToString())
                ' Def_Serial_Number is the key OK_Click uses to find this row again when updating.
                List4.Items.Add(DS.Tables("List").Rows(I)("Def_Serial_Number").ToString())

            Next
            DS.Clear()
            GoTo TheEnd
        End If

        ' For each display position J, the slot whose ItemsSerial equals J+1 is found and added. A
        ' position with no matching slot adds nothing, so the list can be shorter than the array.
        If Me.Tag = "A" Then
            ' Both loops cover the full array for this record: 20 entries here, 13 for "B", 17 for
            ' "E", 18 for "F", 11 for "G" and 5 for "I".
            For J As Integer = 0 To 19
                For X As Integer = 0 To 19
                    If J + 1 = Temp_Inv_Rec.ItemsSerial(X) Then
                        If Temp_Inv_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Inv_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Inv_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Inv_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Inv_Rec.ItemsWidth(X))
                        ' The 1-based slot number is kept in List4 so OK_Click can write each row
                        ' back to the slot it came from.
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "B" Then
            For J As Integer = 0 To 12
                For X As Integer = 0 To 12
                    If J + 1 = Temp_Cash_Rec.ItemsSerial(X) Then
                        If Temp_Cash_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Cash_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Cash_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Cash_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Cash_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "C" Then
            For J As Integer = 0 To 19
                For X As Integer = 0 To 19
                    If J + 1 = Temp_POS_Rec.ItemsSerial(X) Then
                        If Temp_POS_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_POS_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_POS_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_POS_Rec.ItemsText(X))
                        List3.Items.Add(Temp_POS_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "D" Then
            For J As Integer = 0 To 19
                For X As Integer = 0 To 19
                    If J + 1 = Temp_Order_Rec.ItemsSerial(X) Then
                        If Temp_Order_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Order_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Order_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Order_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Order_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "E" Then
            For J As Integer = 0 To 16
                For X As Integer = 0 To 16
                    If J + 1 = Temp_Coll_Rec.ItemsSerial(X) Then
                        If Temp_Coll_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Coll_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Coll_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Coll_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Coll_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "F" Then
            For J As Integer = 0 To 17
                For X As Integer = 0 To 17
                    If J + 1 = Temp_Transfer_Rec.ItemsSerial(X) Then
                        If Temp_Transfer_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Transfer_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Transfer_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Transfer_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Transfer_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "G" Then
            For J As Integer = 0 To 10
                For X As Integer = 0 To 10
                    If J + 1 = Temp_Sum_Rec.ItemsSerial(X) Then
                        If Temp_Sum_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Sum_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Sum_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Sum_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Sum_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "H" Then
            For J As Integer = 0 To 19
                For X As Integer = 0 To 19
                    If J + 1 = Temp_Hor_Rec.ItemsSerial(X) Then
                        If Temp_Hor_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Hor_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Hor_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Hor_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Hor_Rec.ItemsWidth(X))
                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

        If Me.Tag = "I" Then
            For J As Integer = 0 To 4
                For X As Integer = 0 To 4
                    If J + 1 = Temp_Con_Rec.ItemsSerial(X) Then
                        If Temp_Con_Rec.Items(X) = True Then
                            List1.Items.Add(Temp_Con_Rec.ItemsText(X), True)
                        Else
                            List1.Items.Add(Temp_Con_Rec.ItemsText(X), False)
                        End If
                        List2.Items.Add(Temp_Con_Rec.ItemsText(X))
                        List3.Items.Add(Temp_Con_Rec.ItemsWidth(X))

                        List4.Items.Add(X + 1)
                        Exit For
                    End If
                Next X
            Next J
            GoTo TheEnd
        End If

TheEnd:

        ' Selecting row 0 fires List1_SelectedIndexChanged. That aligns the other lists and loads
        ' the caption and width editors.
        List1.SelectedIndex = 0

        ' PassGo is False after a load and set to True only when the user confirms OK.
        PassGo = False

    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Resets Tag so the next showing defaults to database mode unless the caller sets it
        ' again.
        Me.Tag = ""
    End Sub
    ''' <summary>
    ''' Refills the lists from the database defaults in Def_Serial_Number order. It uses
    ''' Def_Field_Caption2 and Def_Field_Width, but check marks still follow the current
    ''' Field_Width. It reads [List] for T_NumRec whatever the Tag is. Nothing is saved until OK.
    ''' </summary>
    Private Sub CmdDef_Click(sender As Object, e As EventArgs) Handles CmdDef.Click

        List1.Items.Clear()
        List2.Items.Clear()
        List3.Items.Clear()
        List4.Items.Clear()

        Call Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = " & T_NumRec & " Order By [Def_Serial_Number]", "List", DS)

        For I As Integer = 0 To DS.Tables("List").Rows.Count - 1

            If DS.Tables("List").Rows(I)("Field_Width").ToString() > 0 Then
                List1.Items.Add(DS.Tables("List").Rows(I)("Field_Caption1").ToString(), True)
            Else
                List1.Items.Add(DS.Tables("List").Rows(I)("Field_Caption1").ToString(), False)
            End If

            List2.Items.Add(DS.Tables("List").Rows(I)("Def_Field_Caption2").ToString())
            List3.Items.Add(DS.Tables("List").Rows(I)("Def_Field_Width").ToString())
            List4.Items.Add(DS.Tables("List").Rows(I)("Def_Serial_Number").ToString())

        Next
        DS.Clear()


        ' Selecting row 0 refreshes the editors for the reloaded rows, as in Me_Load.
        List1.SelectedIndex = 0


    End Sub

    ''' <summary>
    ''' Moves the selected row up one place in all four lists at once.
    ''' </summary>
    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' Any error in the move is skipped and the next statement runs.
        On Error Resume Next

        ' All five of X, xx, Y, Z and N are String. The index is held as text and converted
        ' implicitly in the X - 1 and X + 1 arithmetic.
        Dim X, xx, Y, Z, N As String, C As Boolean

        ' Row 0 has nothing above it, and a single row cannot move.
        If List1.Items.Count > 1 And List1.SelectedIndex > 0 Then
            X = List1.SelectedIndex
            Y = List1.SelectedItem
            Z = List2.SelectedItem
            xx = List3.SelectedItem
            N = List4.SelectedItem
            C = List1.GetItemChecked(List1.SelectedIndex)
            ' List2 to List4 are moved before List1. When List1's selection changes, its handler
            ' then finds the other lists already in the new order.
            List2.Items.RemoveAt(X)
            List2.Items.Insert(X - 1, Z)
            List2.SelectedIndex = X - 1
            List3.Items.RemoveAt(X)
            List3.Items.Insert(X - 1, xx)
            List3.SelectedIndex = X - 1
            List4.Items.RemoveAt(X)
            List4.Items.Insert(X - 1, N)
            List4.SelectedIndex = X - 1
            List1.Items.RemoveAt(X)
            List1.Items.Insert(X - 1, Y)
            List1.SelectedIndex = X - 1
            ' Reinserting an item drops its check mark. It is restored from the state saved
            ' before the move.
            If C Then
                List1.SetItemChecked(X - 1, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Moves the selected row down one place, mirroring Button3_Click.
    ''' </summary>
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        On Error Resume Next

        Dim X, xx, Y, Z, N As String, C As Boolean

        ' The last row has nothing below it. When nothing is selected, SelectedIndex is -1 and
        ' still passes this test.
        If List1.Items.Count > 1 And List1.SelectedIndex < List1.Items.Count - 1 Then
            X = List1.SelectedIndex
            Y = List1.SelectedItem
            Z = List2.SelectedItem
            xx = List3.SelectedItem
            N = List4.SelectedItem
            C = List1.GetItemChecked(List1.SelectedIndex)
            List2.Items.RemoveAt(X)
            List2.Items.Insert(X + 1, Z)
            List2.SelectedIndex = X + 1
            List3.Items.RemoveAt(X)
            List3.Items.Insert(X + 1, xx)
            List3.SelectedIndex = X + 1
            List4.Items.RemoveAt(X)
            List4.Items.Insert(X + 1, N)
            List4.SelectedIndex = X + 1
            List1.Items.RemoveAt(X)
            List1.Items.Insert(X + 1, Y)
            List1.SelectedIndex = X + 1
            ' As in Button3_Click, the check mark is restored from the saved state.
            If C Then
                List1.SetItemChecked(X + 1, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Keeps the three hidden lists selected on the same row as List1, then loads that row into the
    ''' editors.
    ''' </summary>
    Private Sub List1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles List1.SelectedIndexChanged
        List2.SelectedIndex = List1.SelectedIndex
        List3.SelectedIndex = List1.SelectedIndex
        List4.SelectedIndex = List1.SelectedIndex
        ' Setting these texts fires the TextChanged handlers. They write the values straight back,
        ' and the width is stored again as Val's number.
        Field_Caption2.Text = List2.Items(List2.SelectedIndex)
        Field_Width.Text = List3.Items(List3.SelectedIndex)
    End Sub

    Private Sub Field_Caption2_TextChanged(sender As Object, e As EventArgs) Handles Field_Caption2.TextChanged
        ' Each edit to the caption updates the selected row at once, so OK_Click reads the latest
        ' text from List2.
        List2.Items(List2.SelectedIndex) = Field_Caption2.Text
    End Sub

    Private Sub Field_Width_TextChanged(sender As Object, e As EventArgs) Handles Field_Width.TextChanged
        ' Val reads leading digits only. For example, an empty box or a lone "-" stores 0, and
        ' "12" stores 12.
        List3.Items(List3.SelectedIndex) = Val(Field_Width.Text)
    End Sub

    Private Sub Field_Caption2_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Caption2.KeyPress
        ' Blocks typing an apostrophe. Pasted text does not go through this handler, and OK_Click
        ' still doubles any quotes.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    Private Sub Field_Width_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles Field_Width.KeyPress
        ' Only backspace (8), minus (45) and the digits 0 to 9 (48 to 57) are accepted. Every
        ' other key is dropped.
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

End Class
