' Fills and refreshes the stock card form and the item grids of FrmBNE1. Fill_Card loads one
' StockAB record (by UUID, or from the history table when OpenHistory is set) into the card's
' controls, or resets them for a new card, then calls Majed to enable buttons from the record
' state and user permissions. Activation_FrmBL1 opens the FrmBLE1 dialog and writes the chosen
' stock items into DG2, using Has_Next_Item to decide row insertion. pEditGrid opens the in-place
' editor for DG2, DG4 or DG5 when a key is pressed. Many steps share the form-level DataSet DS,
' which is filled per query and cleared afterwards.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs only with permission 11 and outside history mode. The incoming Row is overwritten from
    ''' DG2.CurrentRow before use. A dialog result of 6 (Yes) takes every StockAB item marked
    ''' SSelect = 'X'; a result of 1 (OK) takes the rows selected in the dialog's grid. Any other
    ''' result adds nothing.
    ''' </summary>
    Private Sub Activation_FrmBL1(ttCode As String, ttName As String, Row As Integer)
        ' Any runtime error skips to the next statement, so a failed lookup or cell write leaves
        ' that cell as it was and processing continues.
        On Error Resume Next
        If Users_CheckL(11) = True And OpenHistory = False Then
            Dim FrmBLE1x As New FrmBLE1
            ' The shared tCode, tName and tGroup fields are set before the dialog opens; tGroup is
            ' cleared.
            tCode = ttCode : tName = ttName : tGroup = ""
            i = FrmBLE1x.ShowDialog(Me)
            If i = 6 Then
                ''''''''''''''''''''''''''''''Gather Program Code Stock''''''''''''''''''''''''''''''''''''''
                Row = DG2.CurrentRow.Index
                Dim StockDS As New DataSet
                ' Marked items are read into a local DataSet, so the shared DS is not used by this
                ' branch's loop.
                Read_To_DataSet("SELECT * FROM [StockAB] Where [SSelect] = 'X' Order By [Code]", "StockAB", StockDS)
                For k As Integer = 0 To StockDS.Tables("StockAB").Rows.Count - 1
                    ' Gather is compared as text with a Boolean, so only items whose Gather reads
                    ' False are written to the grid.
                    If StockDS.Tables("StockAB").Rows(k)("Gather").ToString() = False Then
                        DG2.Item(0, Row).Value = StockDS.Tables("StockAB").Rows(k)("Code").ToString()
                        DG2.Item(1, Row).Value = StockDS.Tables("StockAB").Rows(k)("NameA").ToString()
                        ' Column 4 takes the RMoney combo entry at the index stored in the
                        ' record's RMoney field, e.g. a stored "2" gives RMoney.Items(2).
                        DG2.Item(4, Row).Value = RMoney.Items(CInt(Val(StockDS.Tables("StockAB").Rows(k)("RMoney").ToString())))
                        ' NumG picks which type column goes into grid column 6: 0 gives Type1, 1
                        ' gives Type2, 2 gives GCode; any other value leaves column 6 unchanged.
                        If StockDS.Tables("StockAB").Rows(k)("NumG").ToString() = 0 Then
                            DG2.Item(6, Row).Value = StockDS.Tables("StockAB").Rows(k)("Type1").ToString()
                        ElseIf StockDS.Tables("StockAB").Rows(k)("NumG").ToString() = 1 Then
                            DG2.Item(6, Row).Value = StockDS.Tables("StockAB").Rows(k)("Type2").ToString()
                        ElseIf StockDS.Tables("StockAB").Rows(k)("NumG").ToString() = 2 Then
                            DG2.Item(6, Row).Value = StockDS.Tables("StockAB").Rows(k)("GCode").ToString()
                        End If
                        ' The unit price comes from the item code, the chosen type and the price
                        ' list in column 4, together with the form's LSolM and SMoney values.
                        DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                        ' Line total = quantity in column 5 times unit price in column 7, rounded
                        ' to Users_Digits places, e.g. 3 × 2.5 gives 7.5.
                        DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                        ' A row is inserted only before another item without Gather follows, so
                        ' the last item added does not leave an empty row below it.
                        If Has_Next_Item(k, StockDS) Then
                            Row = Row + 1
                            DG2.Rows.Insert(Row)
                            ' The current cell moves to the new row in the same column, so the
                            ' next item is written there.
                            DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                        End If
                    End If
                    ' Keeps the form responsive while many items are written.
                    Application.DoEvents()
                Next
                DS.Clear()
                ' Totals are recomputed once after the whole batch, then the form is flagged as
                ' changed.
                SumNumbers()
                SomethingChanged()
            ElseIf i = 1 Then
                ' i now counts processed selections.
                i = 0
                ' Filled stays False until the first item is written, so that item goes into the
                ' current row and only later items insert new rows.
                Dim Filled As Boolean = False
                ''''''''''''''''''''''''''''''Gather Program Code Stock''''''''''''''''''''''''''''''''''''''
                Row = DG2.CurrentRow.Index
                For Each xrow1 As DataGridViewRow In FrmBLE1x.DG.SelectedRows
                    ' Each selection is looked up by the UUID in column 0 of the dialog grid;
                    ' single quotes are doubled so the value stays inside the SQL string literal.
                    Read_To_DataSet("SELECT * FROM [StockAB] Where [UUID] = '" & Replace(CStr(FrmBLE1x.DG.Item(0, xrow1.Index).Value), "'", "''") & "'", "StockAB", DS)
                    i += 1
                    If DS.Tables("StockAB").Rows.Count > 0 Then
                        ' Items whose Gather reads True are counted but not written.
                        If DS.Tables("StockAB").Rows(0)("Gather").ToString() = False Then
                            ' A row is inserted only when an item is actually added after another,
                            ' so skipped selections leave no blank row.
                            If Filled Then Row = Row + 1 : DG2.Rows.Insert(Row) : DG2.CurrentCell = DG2.Rows(Row).Cells(DG2.CurrentCell.ColumnIndex)
                            Filled = True
                            DG2.Item(0, Row).Value = DS.Tables("StockAB").Rows(0)("Code").ToString()
                            DG2.Item(1, Row).Value = DS.Tables("StockAB").Rows(0)("NameA").ToString()
                            DG2.Item(4, Row).Value = RMoney.Items(CInt(Val(DS.Tables("StockAB").Rows(0)("RMoney").ToString())))
                            If DS.Tables("StockAB").Rows(0)("NumG").ToString() = 0 Then
                                DG2.Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("Type1").ToString()
                            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString() = 1 Then
                                DG2.Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("Type2").ToString()
                            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString() = 2 Then
                                DG2.Item(6, Row).Value = DS.Tables("StockAB").Rows(0)("GCode").ToString()
                            End If
                            DG2.Item(7, Row).Value = Get_UPrice(DG2.Item(0, Row).Value, "", DG2.Item(6, Row).Value, DG2.Item(4, Row).Value, LSolM.Text, SMoney.Text, True, "")
                            DG2.Item(8, Row).Value = Math.Round(Val(DG2.Item(5, Row).Value) * Val(DG2.Item(7, Row).Value), Users_Digits)
                        End If
                        Application.DoEvents()
                    End If
                    ' DS is emptied after each lookup, so Rows(0) on the next pass comes from that
                    ' pass's query.
                    DS.Clear()
                Next
                SumNumbers()
                SomethingChanged()
            End If
            FrmBLE1x.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Index names the grid (2, 4 or 5). Enter (13) and Escape (27) open no editor. Chr(0), passed
    ''' for F2, opens the editor holding the cell's current value. Any other character opens it
    ''' empty and resends that character as the first one typed.
    ''' </summary>
    Private Sub pEditGrid(Index As Integer, KeyCode As Char, Col As Integer, Row As Integer)
        ' Errors are skipped, so an editor that fails to open leaves the grid unchanged without a
        ' message.
        On Error Resume Next
        If Index = 2 Then
            ' Enter and Escape fall through without opening an editor.
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then
                If Asc(KeyCode) = 0 Then
                    If Col = 2 Then
                        ' Mode 1 pairs with the combo box and mode 2 with the text box. Column 2
                        ' lists units and column 3 lists colours, both only from Stock_C rows with
                        ' NumCode > 0. Column 4 lists sale price types, and column 6 lists the
                        ' types of the item whose code is in column 0.
                        Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0") : Activation_Item(Index, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 3 Then
                        Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0") : Activation_Item(Index, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 4 Then
                        Read_TSale(ACombo2, False) : Activation_Item(Index, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    ElseIf Col = 6 Then
                        Read_Type(ACombo2, DG2(0, Row).Value) : Activation_Item(Index, 1) : ACombo2.Text = DG2.Item(Col, Row).Value
                    Else
                        Activation_Item(Index, 2) : Text2.Text = DG2.Item(Col, Row).Value
                    End If
                    ' Moves the caret to the end of the loaded value, so typing appends rather
                    ' than replaces.
                    SendKeys.Send("{End}")
                Else
                    If Col = 2 Then
                        ' The combo is emptied first, then the pressed key is replayed, so that
                        ' key becomes the first character.
                        Read_Text_Where(ACombo2, "Stock_C", "Mensure", " Where [NumCode] > 0") : Activation_Item(Index, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 3 Then
                        Read_Text_Where(ACombo2, "Stock_C", "Color", " Where [NumCode] > 0") : Activation_Item(Index, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 4 Then
                        Read_TSale(ACombo2, False) : Activation_Item(Index, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    ElseIf Col = 6 Then
                        Read_Type(ACombo2, DG2(0, Row).Value) : Activation_Item(Index, 1) : ACombo2.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    Else
                        ' In the text-box case an End key follows the replayed character; the
                        ' combo cases send none.
                        Activation_Item(Index, 2) : Text2.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 4 Then
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then
                If Asc(KeyCode) = 0 Then
                    If Col = 3 Then
                        ' Column 3 of DG4 offers the three type names from the card's Type1, Type2
                        ' and GCode boxes.
                        Read_TypeG2(ACombo4) : Activation_Item(Index, 1) : ACombo4.Text = DG4.Item(Col, Row).Value
                    Else
                        Activation_Item(Index, 2) : Text4.Text = DG4.Item(Col, Row).Value
                    End If
                    SendKeys.Send("{End}")
                Else
                    If Col = 3 Then
                        Read_TypeG2(ACombo4) : Activation_Item(Index, 1) : ACombo4.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                    Else
                        Activation_Item(Index, 2) : Text4.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                    End If
                End If
            End If
        ElseIf Index = 5 Then
            ' DG5's first column is never editable.
            If Col = 0 Then Exit Sub
            ' A DG5 row can be edited only when its column 4 value is true; only the text box is
            ' used there.
            If Not DG5.Item(4, Row).Value Then Exit Sub
            If Not (Asc(KeyCode) = 13) And Not (Asc(KeyCode) = 27) Then
                If Asc(KeyCode) = 0 Then
                    Activation_Item(Index, 2) : Text5.Text = DG5.Item(Col, Row).Value : SendKeys.Send("{End}")
                Else
                    Activation_Item(Index, 2) : Text5.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Looks for any later row in the marked list that will actually be written. For Gather values
    ''' [False, True, False], k = 0 finds row 2 and returns True, while k = 2 finds nothing and
    ''' returns False.
    ''' </summary>
    Private Function Has_Next_Item(k As Integer, StockDS As DataSet) As Boolean
        For j As Integer = k + 1 To StockDS.Tables("StockAB").Rows.Count - 1
            If StockDS.Tables("StockAB").Rows(j)("Gather").ToString() = False Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Needs DS to hold a Stock_A table with at least one row. No error handler is set here, so a
    ''' missing table raises to the caller.
    ''' </summary>
    Private Sub Read_TypeG1()
        TypeG1.Items.Clear()
        TypeG1.Items.Add(DS.Tables("Stock_A").Rows(0)("Type1").ToString())
        TypeG1.Items.Add(DS.Tables("Stock_A").Rows(0)("Type2").ToString())
        TypeG1.Items.Add(DS.Tables("Stock_A").Rows(0)("GCode").ToString())
        ' NumG 0, 1 or 2 selects Type1, Type2 or GCode, matching the order the items were added.
        TypeG1.SelectedIndex = DS.Tables("Stock_A").Rows(0)("NumG").ToString()
    End Sub
    Private Sub Read_TypeG2(TType As ComboBox)
        ' The order Type1, Type2, GCode matches the NumG values 0, 1 and 2 used elsewhere.
        TType.Items.Clear()
        TType.Items.Add(Type1.Text)
        TType.Items.Add(Type2.Text)
        TType.Items.Add(GCode.Text)
    End Sub
    ''' <summary>
    ''' MR = True first resets the card to defaults for a new item; the second block always runs and
    ''' clears values left from the previous record before loading.
    ''' </summary>
    Private Sub Fill_Card(MR As Boolean)
        On Error Resume Next
        If MR = True Then
            SMoney.Text = Users_Money : NumLow.Text = 0 : DefType3.Checked = False
            NumType.Text = 1 : NumHigh.Text = 0 : VAT.Text = 0 : NoPecE.Text = 1
            ' The default price list index comes from the user's settings.
            RMoney.SelectedIndex = Users_CItPrice
            Style = "" : SCode.Text = "" : NameA.Text = "" : NameE.Text = "" : Quality.Text = ""
            SGroup.Text = tGroup : NH.Text = 0 : Mensure.Text = "" : Source.Text = "" : Place.Text = ""
            Maker.Text = "" : SColor.Text = "" : Origin.Text = "" : NoTK.Text = Users_PartName
            NoPec.SelectedIndex = 0 : DefType1.Checked = True : DefType2.Checked = False
            B_SColor.Text = "" : B_Color.Text = Users_CFPeriod : Type1.Text = TWarehouses01(93) : B_SMensure.Text = ""
            GCode.Text = "" : B_Mensure.Text = "" : Type2.Text = ""
        End If
        ' The L-prefixed fields keep the loaded record's code, name, group and types separately
        ' from the editable controls. They stay empty when no record is found.
        LCode = "" : LNameA = "" : LType1 = "" : LType2 = "" : LType3 = ""
        SP.Checked = Users_Check(19)
        DefType.Checked = False : Gather.Checked = False : CodeG.Text = "" : TypeG1.Text = "" : NameG.Text = ""
        TypeG2.Text = "" : Serial1.Text = "" : Serial2.Text = "" : NoTKE.Text = "" : Note.Text = "" : NumG = 0
        Gift.Text = 0 : NumT.Text = 0
        FNum1.Text = 0 : FNum2.Text = 0 : B_FNum1.Text = 0
        NumIn1.Text = 0 : NumIn2.Text = 0 : B_NumIn1.Text = 0
        NumOut1.Text = 0 : NumOut2.Text = 0 : B_NumOut1.Text = 0
        NumNow1.Text = 0 : NumNow2.Text = 0 : B_NumNow1.Text = 0
        Rased1.Text = 0 : Rased2.Text = 0 : SolRet.Text = "0" : Stock.Text = ""
        Option1.Checked = True : NumRec = 0 : LGroup = ""
        Picx1.ImageLocation = "" : Picx1.Refresh()
        If OpenHistory = False Then
            ' Outside history mode the record is found by UUID with quotes doubled; in history
            ' mode the whole history StockAB table is read and its first row is shown.
            Read_To_DataSet("SELECT * FROM StockAB Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "StockAB", DS)
        Else : Read_To_His_DataSet("SELECT * FROM StockAB", "StockAB", DS)
        End If
        ' With no matching row the card stays a new record: the caption shows the current user,
        ' and a new code is generated from the group.
        If DS.Tables("StockAB").Rows.Count > 0 Then
            LCode = DS.Tables("StockAB").Rows(0)("Code").ToString()
            Style = DS.Tables("StockAB").Rows(0)("Style").ToString()
            LNameA = DS.Tables("StockAB").Rows(0)("NameA").ToString()
            LGroup = DS.Tables("StockAB").Rows(0)("SGroup").ToString()
            LType1 = DS.Tables("StockAB").Rows(0)("Type1").ToString()
            LType2 = DS.Tables("StockAB").Rows(0)("Type2").ToString()
            LType3 = DS.Tables("StockAB").Rows(0)("GCode").ToString()
            ' NumRec is the record's Number. Majed enables record-only buttons when it is above
            ' zero, and a new card keeps it at 0.
            NumRec = DS.Tables("StockAB").Rows(0)("Number").ToString()
            FileName = DS.Tables("StockAB").Rows(0)("FileName").ToString()
            SCode.Text = DS.Tables("StockAB").Rows(0)("Code").ToString()
            NameA.Text = DS.Tables("StockAB").Rows(0)("NameA").ToString()
            NameE.Text = DS.Tables("StockAB").Rows(0)("NameE").ToString()
            Quality.Text = DS.Tables("StockAB").Rows(0)("Quality").ToString()
            SGroup.Text = DS.Tables("StockAB").Rows(0)("SGroup").ToString()
            ' Val returns 0 for a blank or non-numeric field, so the first list entry is selected.
            RMoney.SelectedIndex = CInt(Val(DS.Tables("StockAB").Rows(0)("RMoney").ToString()))
            Mensure.Text = DS.Tables("StockAB").Rows(0)("Mensure").ToString()
            Source.Text = DS.Tables("StockAB").Rows(0)("Source").ToString()
            Place.Text = DS.Tables("StockAB").Rows(0)("Place").ToString()
            Maker.Text = DS.Tables("StockAB").Rows(0)("Maker").ToString()
            SColor.Text = DS.Tables("StockAB").Rows(0)("Color").ToString()
            Origin.Text = DS.Tables("StockAB").Rows(0)("Origin").ToString()
            NoTK.Text = DS.Tables("StockAB").Rows(0)("NoTK").ToString()
            NoPec.SelectedIndex = CInt(Val(DS.Tables("StockAB").Rows(0)("NoPec").ToString()))
            SMoney.Text = DS.Tables("StockAB").Rows(0)("Money").ToString()
            NumLow.Text = DS.Tables("StockAB").Rows(0)("NumLow").ToString()
            NumHigh.Text = DS.Tables("StockAB").Rows(0)("NumHigh").ToString()
            NH.Text = DS.Tables("StockAB").Rows(0)("NH").ToString()
            VAT.Text = DS.Tables("StockAB").Rows(0)("VAT").ToString()
            SP.Checked = DS.Tables("StockAB").Rows(0)("SP").ToString()
            DefType.Checked = DS.Tables("StockAB").Rows(0)("DefType").ToString()
            B_Color.Text = DS.Tables("StockAB").Rows(0)("B_Color").ToString()
            Note.Text = DS.Tables("StockAB").Rows(0)("Note").ToString()
            Type1.Text = DS.Tables("StockAB").Rows(0)("Type1").ToString()
            Serial1.Text = DS.Tables("StockAB").Rows(0)("Serial1").ToString()
            Type2.Text = DS.Tables("StockAB").Rows(0)("Type2").ToString()
            Serial2.Text = DS.Tables("StockAB").Rows(0)("Serial2").ToString()
            GCode.Text = DS.Tables("StockAB").Rows(0)("GCode").ToString()
            NoTKE.Text = DS.Tables("StockAB").Rows(0)("NoTKE").ToString()
            NumType.Text = DS.Tables("StockAB").Rows(0)("NumType").ToString()
            NoPecE.Text = Val(DS.Tables("StockAB").Rows(0)("NoPecE").ToString())
            ' NumG chooses which of the three type radio buttons is checked. Other values leave
            ' the defaults.
            If DS.Tables("StockAB").Rows(0)("NumG").ToString() = 0 Then
                DefType1.Checked = True
            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString() = 1 Then
                DefType2.Checked = True
            ElseIf DS.Tables("StockAB").Rows(0)("NumG").ToString() = 2 Then
                DefType3.Checked = True
            End If
            NumG = DS.Tables("StockAB").Rows(0)("NumG").ToString()
            Gift.Text = DS.Tables("StockAB").Rows(0)("Gift").ToString()
            NumT.Text = DS.Tables("StockAB").Rows(0)("NumT").ToString()
            CodeG.Text = DS.Tables("StockAB").Rows(0)("CodeG").ToString()
            TypeG1.Text = DS.Tables("StockAB").Rows(0)("TypeG1").ToString()
            TypeG2.Text = DS.Tables("StockAB").Rows(0)("TypeG2").ToString()
            B_Mensure.Text = DS.Tables("StockAB").Rows(0)("B_Mensure").ToString()
            Gather.Checked = DS.Tables("StockAB").Rows(0)("Gather").ToString()
            Rased1.Text = DS.Tables("StockAB").Rows(0)("Rased1").ToString()
            Rased2.Text = DS.Tables("StockAB").Rows(0)("Rased2").ToString()
            SolRet.Text = DS.Tables("StockAB").Rows(0)("SolRet").ToString()
            ''''''''''''''''''
            Me.Text = TWarehouses01(0) & " /  " & DS.Tables("StockAB").Rows(0)("UserName").ToString() & " - " & Format(CDate(DS.Tables("StockAB").Rows(0)("LastDate").ToString()), R_Date)
            ' The picture path is the user's image folder followed by the stored file name; a
            ' missing file is skipped by the error handler.
            Picx1.Load(Users_ImageFolder & FileName)
        Else : Me.Text = TWarehouses01(0) & " /  " & Users_UserName & " - " & LCommand(2)
            SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
        End If
        ' Style holds a colour as "RRR; GGG; BBB" (13 characters with ';' at positions 3 and 8).
        ' For example, "255; 128; 064" gives RGB(255, 128, 64).
        If Style.Length = 13 Then
            ' A 13-character style without both separators leaves LColor's previous colour; any
            ' other length resets it to white.
            If (Style.Substring(3, 1) = ";") And (Style.Substring(8, 1) = ";") Then
                LColor.BackColor = Color.FromArgb(CInt(Style.Substring(0, 3)), CInt(Style.Substring(5, 3)), CInt(Style.Substring(10, 3)))
            End If
        Else : LColor.BackColor = Color.White
        End If
        ' NewEdit is recomputed for this record and the NoTK value, and Majed uses it to decide
        ' whether Save can be enabled.
        NewEdit = Check_For_Edit("StockAB", NumRec, NewEdit, True, Now.Date, "", 0, False, NoTK.Text, True)
        ' Ref(5) runs while DS still holds the StockAB lookup, and Ref(1) to Ref(4) run after it
        ' is cleared. IsChanged is reset last so the loading itself does not count as an edit.
        Ref(5) : DS.Clear() : Ref(1) : Ref(2) : Ref(3) : Ref(4) : IsChanged = False : Majed()
    End Sub

    Private Sub Majed()
        ' Save needs both an unsaved change and edit rights from NewEdit.
        If IsChanged Then CmdSave.Enabled = NewEdit Else CmdSave.Enabled = False
        CmdNew.Enabled = Users_CheckL(13) And OpenHistory = False
        ' Buttons that act on an existing record need a saved record (NumRec > 0); for a new card
        ' they are all disabled.
        If NumRec > 0 Then
            CmdBar1.Enabled = 1 And OpenHistory = False : CmdBar2.Enabled = 1 And OpenHistory = False
            CmdBar3.Enabled = 1 And OpenHistory = False
            CmdPrint.Enabled = Users_CheckL(15) And OpenHistory = False
            CmdPrice.Enabled = Users_CheckL(0) And OpenHistory = False
            CmdMove.Enabled = Users_CheckL(161) And OpenHistory = False
            CmdBarCode.Enabled = Users_CheckL(15) And OpenHistory = False
        Else : CmdBar1.Enabled = False
            CmdBar2.Enabled = False
            CmdBar3.Enabled = False
            CmdPrint.Enabled = False
            CmdPrice.Enabled = False
            CmdMove.Enabled = False
            CmdBarCode.Enabled = False
        End If
        SP.Visible = Users_CheckL(19) : NoTK.Enabled = Users_EmpChk(20)
        SolRet.Visible = Users_CheckL(17) : Rased1.Visible = Users_CheckL(17) : Rased2.Visible = Users_CheckL(17) : DefType.Visible = Users_EmpChk(19)
        ' Without permission 16 both tab pages are removed by key; a later call finds no page with
        ' that key and changes nothing.
        If Users_CheckL(16) = False Then TabControl1.TabPages.RemoveByKey("TabPage4") : TabControl1.TabPages.RemoveByKey("TabPage5")
        ' Cmd_Del is disabled when there is no file name and is not re-enabled here.
        If FileName = "" Then Cmd_Del.Enabled = False
    End Sub

End Class
