' Saves the stock card shown on the form. S_Save checks the fields and writes the main row to
' Stock_A and the companion row to Stock_B, matched by the card's UUID. It rebuilds the card's
' Stock_C lines from grids DG2 and DG4. When the card was saved before, it carries changed codes,
' names, groups and type texts into Stock_A, Stock_C, Stock_D and Stock_G. LCode, LNameA, LGroup
' and LType1 to LType3 hold the values of the last successful save and are refreshed at its end,
' so later saves compare against them. Quote_Sql doubles the single quotes in text put into the
' SQL strings, and Move_Type does the second step of a two-step type rename.
Partial Public Class FrmBNE1
    Inherits System.Windows.Forms.Form

    Private Sub S_Save()
        ' A runtime error in the save's own steps stops it at SaveFailed: it is reported, Ok is
        ' False and the card is not marked saved.
        On Error GoTo SaveFailed
        Dim S_DefType As Integer
        Dim Is_LType As Boolean

        ' Stays 0 unless DefType2 or DefType3 is checked further down, so no checked option saves
        ' the same as DefType1.
        S_DefType = 0
        ' This exit comes before Open_Net, so leaving without Close_Net keeps the open and close
        ' calls paired.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If

        ' Trimming first makes a code of only spaces count as empty, so it takes the generated
        ' code below.
        SCode.Text = SCode.Text.Trim

        ' Every path from here ends at Close_Net, either through the normal end of the method or
        ' through SaveFailed.
        Open_Net()

        ' An empty code is filled from Read_SCode with the group before any check runs, so a
        ' missing code alone never stops the save.
        If SCode.Text = "" Then SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
        ' Checks run in a fixed order and only the first failure shows its message and moves
        ' focus; the rest of the chain is skipped and nothing is written.
        If NameA.Text.Trim = "" Then
            MsgBox(LMessage(94), MsgBoxStyle.Exclamation, STitle)
            NameA.Focus()
            Ok = False
        ElseIf SGroup.Text.Trim = "" Then
            MsgBox(LMessage(81), MsgBoxStyle.Exclamation, STitle)
            SGroup.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = False
        ElseIf NumG = 0 And Val(Gift.Text) <> 0 Then
            MsgBox(LMessage(96), MsgBoxStyle.Exclamation, STitle)
            CodeG.Focus()
            Ok = False
        ElseIf Type1.Text = "" Then
            MsgBox(LMessage(97), MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
        ElseIf Type1.Text <> "" And Type2.Text <> "" And Type1.Text = Type2.Text Then
            MsgBox(LMessage(98), MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
        ElseIf Type1.Text <> "" And GCode.Text <> "" And Type1.Text = GCode.Text Then
            MsgBox(LMessage(99), MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
        ElseIf Type2.Text <> "" And GCode.Text <> "" And Type2.Text = GCode.Text Then
            MsgBox(LMessage(100), MsgBoxStyle.Exclamation, STitle)
            Type2.Focus()
            Ok = False
        ElseIf Serial1.Text <> "" And Serial2.Text <> "" And Serial1.Text = Serial2.Text Then
            MsgBox(LMessage(101), MsgBoxStyle.Exclamation, STitle)
            Serial1.Focus()
            Ok = False
        ElseIf Serial1.Text <> "" And NoTKE.Text <> "" And Serial1.Text = NoTKE.Text Then
            MsgBox(LMessage(102), MsgBoxStyle.Exclamation, STitle)
            Serial1.Focus()
            Ok = False
        ElseIf Serial2.Text <> "" And NoTKE.Text <> "" And Serial2.Text = NoTKE.Text Then
            MsgBox(LMessage(103), MsgBoxStyle.Exclamation, STitle)
            Serial2.Focus()
            Ok = False
        Else
            Call Is_Older()

            ' The flags are read after Is_Older has run; all four must be True for anything to be
            ' written.
            If Ok = True And Oky1 = True And Oky2 = True And Oky3 = True Then
                Last_UUID_History = UUID
                Call History_Check(15, SCode.Text, SGroup.Text, NameA.Text)

                ' Is_LType records whether the code, name, group or any of the three type texts
                ' differs from the last save, and so whether the rename block at the end runs.
                If LCode <> SCode.Text Or LNameA <> NameA.Text Or LGroup <> SGroup.Text Or LType1 <> Type1.Text Or LType2 <> Type2.Text Or
                    LType3 <> GCode.Text Then Is_LType = True Else Is_LType = False

                ' NumRec of 0 marks a card with no stored row yet: an empty row carrying this UUID
                ' is added first, so the UPDATE below has a row to match.
                If NumRec = 0 Then
                    Call History_Check(14, SCode.Text, SGroup.Text, NameA.Text)
                    NumRec = Add_Empty_Rec(1, "Stock_A", 0, SCode.Text, "", UUID)
                End If

                ' The three options map to 0, 1 and 2, and the result is stored in the NumG column
                ' rather than any text from the form.
                If DefType1.Checked = True Then
                    S_DefType = 0
                Else
                    If DefType2.Checked = True Then
                        S_DefType = 1
                    Else
                        If DefType3.Checked = True Then
                            S_DefType = 2
                        End If
                    End If
                End If

                ' A blank B_SMensure clears B_Mensure before it is written to Stock_B below.
                If B_SMensure.Text = "" Then B_Mensure.Text = ""

                ' Columns 1 and 2 of DG5 use the same row layout: rows 0-5 go to the Sale fields,
                ' 6-7 to PurF, 8-13 to Pur, and 14-17 to LSale, OSale, WSale and ASale. For
                ' example, DG5(2, 9) becomes Pur12. Val turns blank or non-numeric cells into 0.
                DataUpDate("Stock_A", "[Code] = '" & Quote_Sql(SCode.Text) & "', " & '01
                                  "[NameA] = '" & Quote_Sql(NameA.Text.Trim) & "', " & '02
                                  "[NameE] = '" & Quote_Sql(NameE.Text.Trim) & "', " & '03
                                  "[NoPec] = '" & NoPec.SelectedIndex & "', " & '04
                                  "[NoPecE] = '" & Val(NoPecE.Text) & "', " & '05
                                  "[Gather] = " & Change_To_String(Gather.Checked) & ", " & '06
                                  "[FileName] = '" & Quote_Sql(FileName) & "', " & '07
                                  "[GNum] = 0, " & '08
                                  "[GCode] = '" & Quote_Sql(GCode.Text.Trim) & "', " & '01
                                  "[SGroup] = '" & Quote_Sql(SGroup.Text.Trim) & "', " & '02
                                  "[Quality] = '" & Quote_Sql(Quality.Text.Trim) & "', " & '03
                                  "[Mensure] = '" & Quote_Sql(Mensure.Text.Trim) & "', " & '04
                                  "[Source] = '" & Quote_Sql(Source.Text.Trim) & "', " & '05
                                  "[Place] = '" & Quote_Sql(Place.Text.Trim) & "', " & '06
                                  "[Maker] = '" & Quote_Sql(Maker.Text.Trim) & "', " & '07
                                  "[Color] = '" & Quote_Sql(SColor.Text.Trim) & "', " & '08
                                  "[Origin] = '" & Quote_Sql(Origin.Text.Trim) & "', " & '09
                                  "[Style] = '" & Quote_Sql(Style) & "', " & '10
                                  "[Type1] = '" & Quote_Sql(Type1.Text.Trim) & "', " & '11
                                  "[Type2] = '" & Quote_Sql(Type2.Text.Trim) & "', " & '12
                                  "[Serial1] = '" & Quote_Sql(Serial1.Text.Trim) & "', " & '13
                                  "[Serial2] = '" & Quote_Sql(Serial2.Text.Trim) & "', " & '14
                                  "[NumType] = " & Val(NumType.Text) & ", " & '15
                                  "[DefType] = " & Change_To_String(DefType.Checked) & ", " & '16
                                  "[NumLow] = " & Val(NumLow.Text) & ", " & '17
                                  "[NumHigh] = " & Val(NumHigh.Text) & ", " & '18
                                  "[NH] = " & Val(NH.Text) & ", " & '19
                                  "[VAT] = " & Val(VAT.Text) & ", " & '20
                                  "[Gift] = " & Val(Gift.Text) & ", " & '21
                                  "[NumG] = " & S_DefType & ", " & '22
                                  "[CodeG] = '" & Quote_Sql(CodeG.Text.Trim) & "', " & '23
                                  "[TypeG1] = '" & Quote_Sql(TypeG1.Text.Trim) & "', " & '24
                                  "[NumT] = " & Val(NumT.Text) & ", " & '25
                                  "[TypeG2] = '" & Quote_Sql(TypeG2.Text.Trim) & "', " & '26
                                  "[Money] = '" & Quote_Sql(SMoney.Text.Trim) & "', " & '27
                                  "[RMoney] = '" & RMoney.SelectedIndex & "', " & '28
                                  "[NoTK] = '" & Quote_Sql(NoTK.Text.Trim) & "', " & '29
                                  "[NoTKE] = '" & Quote_Sql(NoTKE.Text.Trim) & "', " & '30
                                  "[Pur01] = " & Val(DG5(1, 8).Value) & ", " & '31
                                  "[Pur02] = " & Val(DG5(1, 9).Value) & ", " & '32
                                  "[Pur03] = " & Val(DG5(1, 10).Value) & ", " & '33
                                  "[Pur04] = " & Val(DG5(1, 11).Value) & ", " & '34
                                  "[Pur05] = " & Val(DG5(1, 12).Value) & ", " & '35
                                  "[Pur06] = " & Val(DG5(1, 13).Value) & ", " & '36
                                  "[Pur11] = " & Val(DG5(2, 8).Value) & ", " & '37
                                  "[Pur12] = " & Val(DG5(2, 9).Value) & ", " & '38
                                  "[Pur13] = " & Val(DG5(2, 10).Value) & ", " & '39
                                  "[Pur14] = " & Val(DG5(2, 11).Value) & ", " & '40
                                  "[Pur15] = " & Val(DG5(2, 12).Value) & ", " & '41
                                  "[Pur16] = " & Val(DG5(2, 13).Value) & ", " & '42
                                  "[PurF11] = " & Val(DG5(1, 6).Value) & ", " & '43
                                  "[PurF12] = " & Val(DG5(1, 7).Value) & ", " & '44
                                  "[PurF21] = " & Val(DG5(2, 6).Value) & ", " & '45
                                  "[PurF22] = " & Val(DG5(2, 7).Value) & ", " & '46
                                  "[Sale01] = " & Val(DG5(1, 0).Value) & ", " & '47
                                  "[Sale02] = " & Val(DG5(1, 1).Value) & ", " & '48
                                  "[Sale03] = " & Val(DG5(1, 2).Value) & ", " & '49
                                  "[Sale04] = " & Val(DG5(1, 3).Value) & ", " & '50
                                  "[Sale05] = " & Val(DG5(1, 4).Value) & ", " & '51
                                  "[Sale06] = " & Val(DG5(1, 5).Value) & ", " & '52
                                  "[Sale11] = " & Val(DG5(2, 0).Value) & ", " & '53
                                  "[Sale12] = " & Val(DG5(2, 1).Value) & ", " & '54
                                  "[Sale13] = " & Val(DG5(2, 2).Value) & ", " & '55
                                  "[Sale14] = " & Val(DG5(2, 3).Value) & ", " & '56
                                  "[Sale15] = " & Val(DG5(2, 4).Value) & ", " & '57
                                  "[Sale16] = " & Val(DG5(2, 5).Value) & ", " & '58
                                  "[LSale1] = " & Val(DG5(1, 14).Value) & ", " & '59
                                  "[OSale1] = " & Val(DG5(1, 15).Value) & ", " & '60
                                  "[WSale1] = " & Val(DG5(1, 16).Value) & ", " & '61
                                  "[ASale1] = " & Val(DG5(1, 17).Value) & ", " & '62
                                  "[LSale2] = " & Val(DG5(2, 14).Value) & ", " & '63
                                  "[OSale2] = " & Val(DG5(2, 15).Value) & ", " & '64
                                  "[WSale2] = " & Val(DG5(2, 16).Value) & ", " & '65
                                  "[ASale2] = " & Val(DG5(2, 17).Value) & ", " & '66
                                  "[Note] = '" & Quote_Sql(Note.Text.Trim) & "', " & '67
                                  "[SP] = " & Change_To_String(SP.Checked) & ", " & '68
                                  "[UserName] = '" & Quote_Sql(Users_UserName) & "', " & '69
                                  "[LastDate] = '" & Format(Now.Date, S_Date) & "'",
                                  " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)

                ' Num2 becomes 1 when at least one DG2 row has a code and a non-zero quantity, and
                ' it is stored in Stock_B's OSale2 column. With no such row it stays 0.
                Dim Num2 As Integer = 0

                For I As Integer = 0 To DG2.RowCount - 1
                    If DG2(0, I).Value <> "" And Val(DG2(5, I).Value) <> 0 Then
                        Num2 = 1
                        Exit For
                    End If
                Next

                ' Column 3 of DG5 follows the same row layout as columns 1 and 2 above, while row
                ' 18 of columns 1, 2 and 3 fills Pur11, Pur12 and Pur13.
                DataUpDate("Stock_B", "[OSale2] = " & Num2 & ", " &
                                      "[Code] = '" & Quote_Sql(SCode.Text) & "', " &
                                      "[Color] = '" & Quote_Sql(B_Color.Text) & "', " &
                                      "[Mensure] = '" & Quote_Sql(B_Mensure.Text.Trim) & "', " &
                                      "[Pur01] = " & Val(DG5(3, 8).Value) & ", " & '1
                                      "[Pur02] = " & Val(DG5(3, 9).Value) & ", " & '2
                                      "[Pur03] = " & Val(DG5(3, 10).Value) & ", " & '3
                                      "[Pur04] = " & Val(DG5(3, 11).Value) & ", " & '4
                                      "[Pur05] = " & Val(DG5(3, 12).Value) & ", " & '5
                                      "[Pur06] = " & Val(DG5(3, 13).Value) & ", " & '6
                                      "[Pur11] = " & Val(DG5(1, 18).Value) & ", " & '7
                                      "[Pur12] = " & Val(DG5(2, 18).Value) & ", " & '8
                                      "[Pur13] = " & Val(DG5(3, 18).Value) & ", " & '9
                                      "[PurF11] = " & Val(DG5(3, 6).Value) & ", " & '10
                                      "[PurF12] = " & Val(DG5(3, 7).Value) & ", " & '11
                                      "[Sale01] = " & Val(DG5(3, 0).Value) & ", " & '12
                                      "[Sale02] = " & Val(DG5(3, 1).Value) & ", " & '13
                                      "[Sale03] = " & Val(DG5(3, 2).Value) & ", " & '14
                                      "[Sale04] = " & Val(DG5(3, 3).Value) & ", " & '15
                                      "[Sale05] = " & Val(DG5(3, 4).Value) & ", " & '16
                                      "[Sale06] = " & Val(DG5(3, 5).Value) & ", " & '17
                                      "[LSale1] = " & Val(DG5(3, 14).Value) & ", " & '18
                                      "[OSale1] = " & Val(DG5(3, 15).Value) & ", " & '19
                                      "[WSale1] = " & Val(DG5(3, 16).Value) & ", " & '20
                                      "[ASale1] = " & Val(DG5(3, 17).Value), '21
                                     " Where B_UUID = '" & UUID & "'", "", "", 0, False)

                ' LCode is empty until a save has completed, so on a first save there are no old
                ' lines to clear. Otherwise every line with NumCode above 0 is removed and rebuilt
                ' from DG2 below.
                If LCode <> "" Then DataDelete("Stock_C", " Where [C_UUID] = '" & UUID & "' And [NumCode] > 0", SCode.Text, "", 0, False)

                With DG2
                    ' Must run before the loop so ACombo2 holds the list that FindStringExact searches.
                    Call Read_TSale(ACombo2, False)

                    For I As Integer = 0 To .RowCount - 1
                        ' Uses the same filter as the Num2 scan: a row is written only with a code
                        ' and a non-zero quantity, so blank or zero-quantity rows are dropped from
                        ' storage.
                        If .Item(0, I).Value <> "" And Val(.Item(5, I).Value) <> 0 Then
                            Dim TSType As Integer
                            If .Item(4, I).Value = "" Then
                                TSType = -1
                            Else
                                ' FindStringExact returns the first item whose whole text equals
                                ' the value, ignoring case, or -1 when none does. A blank type also
                                ' gives -1. The index is stored in TPrice.
                                TSType = ACombo2.FindStringExact(.Item(4, I).Value)
                            End If
                            ' DG2 lines go in as NumCode 1, with the code, name, unit, color and
                            ' type from columns 0, 1, 2, 3 and 6. The quantity, unit price and
                            ' total come from columns 5, 7 and 8 through Val. For example, with
                            ' the list holding "A" and "B", a column-4 value "b" stores TPrice 1.
                            DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], " &
                                       "[Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & UUID & "', 1, '" &
                                       Quote_Sql(.Item(0, I).Value) & "', '" &
                                       Quote_Sql(.Item(1, I).Value) & "', '" &
                                       Quote_Sql(.Item(2, I).Value) & "', '" &
                                       Quote_Sql(.Item(3, I).Value) & "', '" &
                                       Quote_Sql(.Item(6, I).Value) & "', " &
                                       Val(.Item(5, I).Value) & ", '" &
                                       TSType & "', " &
                                       Val(.Item(7, I).Value) & ", " &
                                       Val(.Item(8, I).Value), SCode.Text, .Item(0, I).Value, 0, False)
                        End If
                    Next
                End With

                ' Every DG4 row written below carries a non-empty Mensure, because only rows with
                ' column 0 filled are inserted, so this delete clears exactly the rows being
                ' rebuilt. NumCode 0 rows with an empty Mensure are kept.
                If LCode <> "" Then DataDelete("Stock_C", " Where [C_UUID] = '" & UUID & "' And [NumCode] = 0 And [Mensure] <> ''", SCode.Text, "", 0, False)

                With DG4
                    For I As Integer = 0 To .RowCount - 1
                        ' Rows with an empty first cell are skipped.
                        If .Item(0, I).Value <> "" Then
                            ' A blank type defaults to Type1, so its stored index becomes 0. A
                            ' type text matching none of the three keeps whatever index column 5
                            ' already held.
                            If .Item(3, I).Value = "" Then .Item(3, I).Value = Type1.Text
                            If .Item(3, I).Value = Type1.Text Then
                                .Item(5, I).Value = 0
                            Else
                                If .Item(3, I).Value = Type2.Text Then
                                    .Item(5, I).Value = 1
                                Else
                                    If .Item(3, I).Value = GCode.Text Then .Item(5, I).Value = 2
                                End If
                            End If

                            ' DG4 lines are stored as NumCode 0 under the card's own code, with
                            ' Mensure from column 0, Name from column 1 and Color from column 2.
                            ' The Type column gets the index 0, 1 or 2 from column 5, not the
                            ' text. Qty and Total are 0, TPrice is empty, and UPrice is Val of
                            ' column 4.
                            DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], " & '10
                                   "[Color], [Type], [Qty], [TPrice], [UPrice], [Total]",
                                   "'" & UUID & "', 0, '" & Quote_Sql(SCode.Text) & "', '" &
                                   Quote_Sql(.Item(1, I).Value) & "', '" &
                                   Quote_Sql(.Item(0, I).Value) & "', '" &
                                   Quote_Sql(.Item(2, I).Value) & "', '" &
                                   Quote_Sql(.Item(5, I).Value) & "', 0, '', " &
                                   Val(.Item(4, I).Value) & ", 0", SCode.Text, "", 0, False)
                        End If
                    Next
                End With

                If LCode <> "" And Is_LType = True Then
                    ' Each changed type is first moved to a temporary value, then to its new text,
                    ' so one rename never picks up rows another rename has just written.
                    If LType1 <> Type1.Text Then
                        ' All rows matching the old type under the old code LCode are staged in
                        ' Stock_A (through CodeG and TypeG1), Stock_C, Stock_D (through CodeB) and
                        ' Stock_G.
                        DataUpDate("Stock_A", "[TypeG1] = '" & Quote_Sql(Chr(1) & "1") & "'", " Where [CodeG] = '" & Quote_Sql(LCode) & "' And [TypeG1] = '" & Quote_Sql(LType1) & "'", "", "", 0, False)
                        DataUpDate("Stock_C", "[Type] = '" & Quote_Sql(Chr(1) & "1") & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType1) & "'", "", "", 0, False)
                        DataUpDate("Stock_D", "[Type] = '" & Quote_Sql(Chr(1) & "1") & "'", " Where [CodeB] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType1) & "'", "", "", 0, False)
                        DataUpDate("Stock_G", "[Type] = '" & Quote_Sql(Chr(1) & "1") & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType1) & "'", "", "", 0, False)
                    End If

                    If LType2 <> Type2.Text Then
                        DataUpDate("Stock_A", "[TypeG1] = '" & Quote_Sql(Chr(1) & "2") & "'", " Where [CodeG] = '" & Quote_Sql(LCode) & "' And [TypeG1] = '" & Quote_Sql(LType2) & "'", "", "", 0, False)
                        DataUpDate("Stock_C", "[Type] = '" & Quote_Sql(Chr(1) & "2") & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType2) & "'", "", "", 0, False)
                        DataUpDate("Stock_D", "[Type] = '" & Quote_Sql(Chr(1) & "2") & "'", " Where [CodeB] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType2) & "'", "", "", 0, False)
                        DataUpDate("Stock_G", "[Type] = '" & Quote_Sql(Chr(1) & "2") & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType2) & "'", "", "", 0, False)
                    End If

                    If LType3 <> GCode.Text Then
                        DataUpDate("Stock_A", "[TypeG1] = '" & Quote_Sql(Chr(1) & "3") & "'", " Where [CodeG] = '" & Quote_Sql(LCode) & "' And [TypeG1] = '" & Quote_Sql(LType3) & "'", "", "", 0, False)
                        DataUpDate("Stock_C", "[Type] = '" & Quote_Sql(Chr(1) & "3") & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType3) & "'", "", "", 0, False)
                        DataUpDate("Stock_D", "[Type] = '" & Quote_Sql(Chr(1) & "3") & "'", " Where [CodeB] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType3) & "'", "", "", 0, False)
                        DataUpDate("Stock_G", "[Type] = '" & Quote_Sql(Chr(1) & "3") & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(LType3) & "'", "", "", 0, False)
                    End If
                    ' For example, swapping Type1 "A" with Type2 "B" first stages A and B as the
                    ' two markers and only then sets the real texts, so the two types stay
                    ' separate. These moves filter on LCode, so they must run before the code
                    ' renames below and before LCode is refreshed.
                    If LType1 <> Type1.Text Then Move_Type(Chr(1) & "1", Type1.Text)
                    If LType2 <> Type2.Text Then Move_Type(Chr(1) & "2", Type2.Text)
                    If LType3 <> GCode.Text Then Move_Type(Chr(1) & "3", GCode.Text)

                    If LCode <> SCode.Text Then
                        ' Rows pointing to this card through CodeG in Stock_A or CodeB in Stock_D
                        ' follow the new code. Stock_D rows whose CodeA is 'AA' are left
                        ' unchanged.
                        DataUpDate("Stock_A", "[CodeG] = '" & Quote_Sql(SCode.Text) & "'", " Where [CodeG] = '" & Quote_Sql(LCode) & "'", "", "", 0, False)
                        DataUpDate("Stock_D", "[CodeB] = '" & Quote_Sql(SCode.Text) & "'", " Where [CodeB] = '" & Quote_Sql(LCode) & "' And [CodeA] <> 'AA'", "", "", 0, False)
                    End If

                    If LCode <> SCode.Text Or LNameA <> NameA.Text Then
                        ' Stock_C rows under the old non-empty code take the new code and name,
                        ' including lines that other cards hold for this item.
                        DataUpDate("Stock_C", "[Code] = '" & Quote_Sql(SCode.Text) & "', " &
                                              "[Name] = '" & Quote_Sql(NameA.Text) & "'",
                                   " Where [Code] <> '' And [Code] = '" & Quote_Sql(LCode) & "'", "", "", 0, False)

                        DataUpDate("Stock_C", "[Code] = '" & Quote_Sql(SCode.Text) & "', " &
                                              "[Name] = '" & Quote_Sql(NameA.Text) & "'",
                                   " Where [NumCode] = 0 And [Code] = '" & Quote_Sql(LCode) & "'", "", "", 0, False)
                    End If

                    ' When the group is "*", Stock_G gets the new code and group but keeps its
                    ' stored names.
                    If (LCode <> SCode.Text Or LNameA <> NameA.Text Or LGroup <> SGroup.Text) And SGroup.Text <> "*" Then
                        DataUpDate("Stock_G", "[Code] = '" & Quote_Sql(SCode.Text) & "', " &
                                              "[Name] = '" & Quote_Sql(NameA.Text) & "', " &
                                              "[SGroup] = '" & Quote_Sql(SGroup.Text) & "'",
                                   " Where [Code] <> '' And [Code] = '" & Quote_Sql(LCode) & "'", "", "", 0, False)
                    ElseIf (LCode <> SCode.Text Or LNameA <> NameA.Text Or LGroup <> SGroup.Text) And SGroup.Text = "*" Then
                        DataUpDate("Stock_G", "[Code] = '" & Quote_Sql(SCode.Text) & "', " &
                                              "[SGroup] = '" & Quote_Sql(SGroup.Text) & "'",
                                   " Where [Code] <> '' And [Code] = '" & Quote_Sql(LCode) & "'", "", "", 0, False)
                    End If
                End If

                ' These become the baseline that the next save compares against for Is_LType and
                ' the rename block. They are set only on this successful path.
                LCode = SCode.Text
                LNameA = NameA.Text
                LGroup = SGroup.Text
                LType1 = Type1.Text
                LType2 = Type2.Text
                LType3 = GCode.Text


                ' Index 3 is set after a successful update, and IsChanged is cleared so the form
                ' no longer counts as edited.
                Is_Save(3) = True ' Update
                IsChanged = False

                Majed()

                SCode.Focus()
            Else
                ' Only the first false flag, in the order Ok, Oky1, Oky2, Oky3, is reported. When
                ' Ok is false, the typed code is also replaced by a fresh one from Read_SCode.
                If Ok = False Then
                    MsgBox(LMessage(104), MsgBoxStyle.Exclamation, STitle)
                    SCode.Focus()
                    Ok = False
                    SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
                ElseIf Oky1 = False Then
                    MsgBox(LMessage(105), MsgBoxStyle.Exclamation, STitle)
                    Serial1.Focus()
                    Ok = False
                ElseIf Oky2 = False Then
                    MsgBox(LMessage(106), MsgBoxStyle.Exclamation, STitle)
                    Serial2.Focus()
                    Ok = False
                ElseIf Oky3 = False Then
                    MsgBox(LMessage(107), MsgBoxStyle.Exclamation, STitle)
                    NoTKE.Focus()
                    Ok = False
                End If
            End If
        End If
        ' Reached after both a finished save and a failed check, so the connection from Open_Net
        ' is closed either way.
        Close_Net()
        Exit Sub
SaveFailed:
        ' Closing here too keeps the connection from staying open when a step fails partway. Rows
        ' already written before the error stay written.
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing or DBNull, so empty grid cells can be passed straight in. Otherwise
    ''' it doubles each single quote, so it's becomes it''s inside the quoted SQL literal.
    ''' </summary>
    Private Shared Function Quote_Sql(ByVal Value As Object) As String
        If Value Is Nothing OrElse TypeOf Value Is DBNull Then Return ""
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Replaces the staged marker OldType with NewType in the same four tables and columns that
    ''' were staged earlier. Its filters use LCode, so it finds rows only while LCode still holds
    ''' the code they were stored under.
    ''' </summary>
    Private Sub Move_Type(ByVal OldType As String, ByVal NewType As String)
        DataUpDate("Stock_A", "[TypeG1] = '" & Quote_Sql(NewType) & "'", " Where [CodeG] = '" & Quote_Sql(LCode) & "' And [TypeG1] = '" & Quote_Sql(OldType) & "'", "", "", 0, False)
        DataUpDate("Stock_C", "[Type] = '" & Quote_Sql(NewType) & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(OldType) & "'", "", "", 0, False)
        DataUpDate("Stock_D", "[Type] = '" & Quote_Sql(NewType) & "'", " Where [CodeB] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(OldType) & "'", "", "", 0, False)
        DataUpDate("Stock_G", "[Type] = '" & Quote_Sql(NewType) & "'", " Where [Code] = '" & Quote_Sql(LCode) & "' And [Type] = '" & Quote_Sql(OldType) & "'", "", "", 0, False)
    End Sub

End Class
