' Saves the stock card shown on the form. S_Save checks the entries, then rewrites the card's
' Stock_A and Stock_B rows keyed by UUID and rebuilds its Stock_C child rows from grids DG2 and
' DG4. When a previously saved card's code, name, group or type labels changed, it carries those
' changes into rows of Stock_A, Stock_C, Stock_D and Stock_G that still hold the old values. The
' L-prefixed fields hold the values from the last save; they decide what gets carried over and are
' refreshed once the save goes through. SqlText doubles quotes in every text value placed in a
' statement, and Move_Type relabels one type across the four tables.
Partial Public Class FrmBNA1
    Inherits Form

    ''' <summary>
    ''' Ok is the shared result of the save. This method only ever sets Ok to False, so a True
    ''' result depends on the value Ok already holds. After Open_Net, every exit passes through
    ''' Skip1 or SaveFailed, and both call Close_Net.
    ''' </summary>
    Private Sub S_Save()
        ' A runtime error in the save's own steps stops it at SaveFailed: it is reported, Ok is
        ' False and the card is not marked saved.
        On Error GoTo SaveFailed
        ' Set to True when the code, name, group or any of the three type labels differs from the
        ' last saved values; decides whether the changes are carried into other tables.
        Dim Last As Boolean
        ' Index of the default type written to the NumG column: 0, 1 or 2 from DefType1, DefType2
        ' or DefType3, and left at 0 if none is checked.
        Dim NumX As Integer = 0
        ' Returns before Open_Net, so this exit has no connection to close.
        If Check_Sync(True) = True Then
            Ok = False
            Exit Sub
        End If
        ' Trimming first means a code of only spaces counts as empty and is replaced by a
        ' generated one.
        SCode.Text = SCode.Text.Trim
        Open_Net()

        If SCode.Text = "" Then
            SCode.Text = Read_SCode(SGroup.Text, "", "", "", True, "Stock_A")
        End If

        ' Checks run in this order and stop at the first failure: it shows its message, focuses
        ' the control, clears Ok and jumps to Skip1. Reordering them changes which message the
        ' user sees first.
        If NameA.Text.Trim = "" Then
            MsgBox(LMessage(94), MsgBoxStyle.Exclamation, STitle)
            NameA.Focus()
            Ok = False
            GoTo Skip1
        End If
        If SGroup.Text.Trim = "" Then
            MsgBox(LMessage(81), MsgBoxStyle.Exclamation, STitle)
            SGroup.Focus()
            Ok = False
            GoTo Skip1
        End If
        If SMoney.Text = "" Then
            MsgBox(LMessage(49), MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = False
            GoTo Skip1
        End If
        ' Val turns non-numeric text into 0, so a Gift of "abc" passes this check and is also
        ' saved as 0.
        If NumG = 0 And Val(Gift.Text) <> 0 Then
            MsgBox(LMessage(96), MsgBoxStyle.Exclamation, STitle)
            CodeG.Focus()
            Ok = False
            GoTo Skip1
        End If
        If Type1.Text = "" Then
            MsgBox(LMessage(97), MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
            GoTo Skip1
        End If
        ' Type1, Type2 and GCode must differ from one another wherever both are filled in. For
        ' example, Type1 "Box" with Type2 "" passes, but Type1 "Box" with Type2 "Box" is rejected.
        If Type1.Text <> "" And Type2.Text <> "" And Type1.Text = Type2.Text Then
            MsgBox(LMessage(98), MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
            GoTo Skip1
        End If
        If Type1.Text <> "" And GCode.Text <> "" And Type1.Text = GCode.Text Then
            MsgBox(LMessage(99), MsgBoxStyle.Exclamation, STitle)
            Type1.Focus()
            Ok = False
            GoTo Skip1
        End If
        If Type2.Text <> "" And GCode.Text <> "" And Type2.Text = GCode.Text Then
            MsgBox(LMessage(100), MsgBoxStyle.Exclamation, STitle)
            Type2.Focus()
            Ok = False
            GoTo Skip1
        End If
        ' The same pairwise rule applies to Serial1, Serial2 and NoTKE; empty values may repeat
        ' freely.
        If Serial1.Text <> "" And Serial2.Text <> "" And Serial1.Text = Serial2.Text Then
            MsgBox(LMessage(101), MsgBoxStyle.Exclamation, STitle)
            Serial1.Focus()
            Ok = False
            GoTo Skip1
        End If
        If Serial1.Text <> "" And NoTKE.Text <> "" And Serial1.Text = NoTKE.Text Then
            MsgBox(LMessage(102), MsgBoxStyle.Exclamation, STitle)
            Serial1.Focus()
            Ok = False
            GoTo Skip1
        End If
        If Serial2.Text <> "" And NoTKE.Text <> "" And Serial2.Text = NoTKE.Text Then
            MsgBox(LMessage(103), MsgBoxStyle.Exclamation, STitle)
            Serial2.Focus()
            Ok = False
            GoTo Skip1
        End If

        ' Runs just before Ok and Oky1 to Oky3 are read together, and the failure branch below
        ' reports the first of these flags that is False.
        Is_Older()

        If Ok = True And Oky1 = True And Oky2 = True And Oky3 = True Then

            ' Set before either History_Check call, which both follow.
            Last_UUID_History = UUID

            History_Check(15, SCode.Text, SGroup.Text, NameA.Text)

            ' Example: last saved code "A1" and current code "A2" gives Last = True even when
            ' every other value matches.
            If LCode <> SCode.Text Or LNameA <> NameA.Text Or LGroup <> SGroup.Text Or LType1 <> Type1.Text Or LType2 <> Type2.Text Or LType3 <> GCode.Text Then
                Last = True
            Else
                Last = False
            End If

            ' When NumRec is 0, Add_Empty_Rec is called with the UUID before the updates keyed on
            ' that UUID. Its result replaces NumRec, so a later save skips this step unless it
            ' returned 0.
            If NumRec = 0 Then
                History_Check(14, SCode.Text, SGroup.Text, NameA.Text)
                NumRec = Add_Empty_Rec(1, "Stock_A", 0, SCode.Text, "", UUID)
            End If

            If DefType1.Checked = True Then
                NumX = 0
            Else
                If DefType2.Checked = True Then
                    NumX = 1
                Else
                    If DefType3.Checked = True Then
                        NumX = 2
                    End If
                End If
            End If

            ' Clears the Stock_B measure before it is written whenever its companion box
            ' B_SMensure is empty.
            If B_SMensure.Text = "" Then
                B_Mensure.Text = ""
            End If

#Region "Save Stock_A"
            ' Text values are trimmed and passed through SqlText; numeric values go through Val,
            ' so blank cells store 0. In DG5, grid columns 1 and 2 feed the two price sets. Rows
            ' 0–5 feed Sale, rows 6–7 PurF, rows 8–13 Pur and rows 14–17 the LSale, OSale, WSale
            ' and ASale columns. NumG receives NumX rather than the NumG field, and GNum is always
            ' 0.
            DataUpDate("Stock_A", "[Code] = '" & SqlText(SCode.Text) & "', [NameA] = '" & SqlText(NameA.Text.Trim) & "', [NameE] = '" & SqlText(NameE.Text.Trim) & "', " &
            "[NoPec] = '" & NoPec.SelectedIndex & "', [NoPecE] = '" & Val(NoPecE.Text) & "', " &
            "[Gather] = " & Change_To_String(Gather.Checked) & ", [FileName] = '" & SqlText(FileName) & "', [GNum] = 0, [GCode] = '" & SqlText(GCode.Text.Trim) & "', " &
            "[SGroup] = '" & SqlText(SGroup.Text.Trim) & "', [Quality] = '" & SqlText(Quality.Text.Trim) & "', " &
            "[Mensure] = '" & SqlText(Mensure.Text.Trim) & "', " &
            "[Source] = '" & SqlText(Source.Text.Trim) & "', [Place] = '" & SqlText(Place.Text.Trim) & "', " &
            "[Maker] = '" & SqlText(Maker.Text.Trim) & "', [Color] = '" & SqlText(SColor.Text.Trim) & "', " &
            "[Origin] = '" & SqlText(Origin.Text.Trim) & "', [Style] = '" & SqlText(Style) & "', [Type1] = '" & SqlText(Type1.Text.Trim) & "', [Type2] = '" & SqlText(Type2.Text.Trim) & "', [Serial1] = '" & SqlText(Serial1.Text.Trim) & "', [Serial2] = '" & SqlText(Serial2.Text.Trim) & "', " &
            "[NumType] = " & Val(NumType.Text) & ", [DefType] = " & Change_To_String(DefType.Checked) & ", " &
            "[NumLow] = " & Val(NumLow.Text) & ", [NumHigh] = " & Val(NumHigh.Text) & ", " &
            "[NH] = " & Val(NH.Text) & ", [VAT] = " & Val(VAT.Text) & ", [Gift] = " & Val(Gift.Text) & ", " &
            "[NumG] = " & NumX & ", [CodeG] = '" & SqlText(CodeG.Text.Trim) & "', [TypeG1] = '" & SqlText(TypeG1.Text.Trim) & "', " &
            "[NumT] = " & Val(NumT.Text) & ", [TypeG2] = '" & SqlText(TypeG2.Text.Trim) & "', " &
            "[Money] = '" & SqlText(SMoney.Text.Trim) & "', [RMoney] = '" & RMoney.SelectedIndex & "', [NoTK] = '" & SqlText(NoTK.Text.Trim) & "', [NoTKE] = '" & SqlText(NoTKE.Text.Trim) & "', " &
            "[Pur01] = " & Val(DG5.Item(1, 8).Value) & ", [Pur02] = " & Val(DG5.Item(1, 9).Value) & ", [Pur03] = " & Val(DG5.Item(1, 10).Value) & ", [Pur04] = " & Val(DG5.Item(1, 11).Value) & ", [Pur05] = " & Val(DG5.Item(1, 12).Value) & ", [Pur06] = " & Val(DG5.Item(1, 13).Value) & ", " &
            "[Pur11] = " & Val(DG5.Item(2, 8).Value) & ", [Pur12] = " & Val(DG5.Item(2, 9).Value) & ", [Pur13] = " & Val(DG5.Item(2, 10).Value) & ", [Pur14] = " & Val(DG5.Item(2, 11).Value) & ", [Pur15] = " & Val(DG5.Item(2, 12).Value) & ", [Pur16] = " & Val(DG5.Item(2, 13).Value) & ", " &
            "[PurF11] = " & Val(DG5.Item(1, 6).Value) & ", [PurF12] = " & Val(DG5.Item(1, 7).Value) & ", [PurF21] = " & Val(DG5.Item(2, 6).Value) & ", [PurF22] = " & Val(DG5.Item(2, 7).Value) & ", " &
            "[Sale01] = " & Val(DG5.Item(1, 0).Value) & ", [Sale02] = " & Val(DG5.Item(1, 1).Value) & ", [Sale03] = " & Val(DG5.Item(1, 2).Value) & ", [Sale04] = " & Val(DG5.Item(1, 3).Value) & ", [Sale05] = " & Val(DG5.Item(1, 4).Value) & ", [Sale06] = " & Val(DG5.Item(1, 5).Value) & ", " &
            "[Sale11] = " & Val(DG5.Item(2, 0).Value) & ", [Sale12] = " & Val(DG5.Item(2, 1).Value) & ", [Sale13] = " & Val(DG5.Item(2, 2).Value) & ", [Sale14] = " & Val(DG5.Item(2, 3).Value) & ", [Sale15] = " & Val(DG5.Item(2, 4).Value) & ", [Sale16] = " & Val(DG5.Item(2, 5).Value) & ", " &
            "[LSale1] = " & Val(DG5.Item(1, 14).Value) & ", [OSale1] = " & Val(DG5.Item(1, 15).Value) & ", [WSale1] = " & Val(DG5.Item(1, 16).Value) & ", [ASale1] = " & Val(DG5.Item(1, 17).Value) & ", " &
            "[LSale2] = " & Val(DG5.Item(2, 14).Value) & ", [OSale2] = " & Val(DG5.Item(2, 15).Value) & ", [WSale2] = " & Val(DG5.Item(2, 16).Value) & ", [ASale2] = " & Val(DG5.Item(2, 17).Value) & ", " &
            "[Note] = '" & SqlText(Note.Text.Trim) & "', [SP] = " & Change_To_String(SP.Checked) & ", " &
            "[UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [UUID] = '" & UUID & "'", SCode.Text, "", 0, False)
#End Region

            ' Set to 1 when any DG2 row has a code in column 0 and a non-zero quantity in column
            ' 5. These are the same rows inserted into Stock_C below.
            Dim OSale2 As Integer = 0

            For i As Integer = 0 To DG2.RowCount - 1
                If DG2.Item(0, i).Value <> "" And Val(DG2.Item(5, i).Value) <> 0 Then
                    OSale2 = 1
                    Exit For
                End If
            Next i

#Region "Stock_B"
            ' The Stock_B row is matched on B_UUID and mostly takes DG5 column 3. Pur11 to Pur13
            ' are the exception and come from row 18, columns 1 to 3.
            DataUpDate("Stock_B", "[OSale2] = " & OSale2 & ", [Code] = '" & SqlText(SCode.Text) & "', [Color] = '" & SqlText(B_Color.Text) & "', " &
            "[Mensure] = '" & SqlText(B_Mensure.Text.Trim) & "', " &
            "[Pur01] = " & Val(DG5.Item(3, 8).Value) & ", [Pur02] = " & Val(DG5.Item(3, 9).Value) & ", [Pur03] = " & Val(DG5.Item(3, 10).Value) & ", [Pur04] = " & Val(DG5.Item(3, 11).Value) & ", [Pur05] = " & Val(DG5.Item(3, 12).Value) & ", [Pur06] = " & Val(DG5.Item(3, 13).Value) & ", " &
            "[Pur11] = " & Val(DG5.Item(1, 18).Value) & ", [Pur12] = " & Val(DG5.Item(2, 18).Value) & ", [Pur13] = " & Val(DG5.Item(3, 18).Value) & ", " &
            "[PurF11] = " & Val(DG5.Item(3, 6).Value) & ", [PurF12] = " & Val(DG5.Item(3, 7).Value) & ", " &
            "[Sale01] = " & Val(DG5.Item(3, 0).Value) & ", [Sale02] = " & Val(DG5.Item(3, 1).Value) & ", [Sale03] = " & Val(DG5.Item(3, 2).Value) & ", [Sale04] = " & Val(DG5.Item(3, 3).Value) & ", [Sale05] = " & Val(DG5.Item(3, 4).Value) & ", [Sale06] = " & Val(DG5.Item(3, 5).Value) & ", " &
            "[LSale1] = " & Val(DG5.Item(3, 14).Value) & ", [OSale1] = " & Val(DG5.Item(3, 15).Value) & ", [WSale1] = " & Val(DG5.Item(3, 16).Value) & ", [ASale1] = " & Val(DG5.Item(3, 17).Value), " Where B_UUID = '" & UUID & "'", "", "", 0, False)
#End Region

#Region "Save Stock_C"
            ' A non-empty LCode marks a card that was saved before. Its NumCode > 0 rows are
            ' removed so that the reinsert below does not duplicate them. When LCode is empty,
            ' both deletes are skipped.
            If LCode <> "" Then
                DataDelete("Stock_C", " Where [C_UUID] = '" & UUID & "' And [NumCode] > 0", SCode.Text, "", 0, False)
            End If

            With DG2
                ' Fills ACombo2 so the text in column 4 can be mapped to its list position.
                ' FindStringExact returns -1 when nothing matches, and an empty cell also gives
                ' -1. For example, with items "Cash" and "Credit", the text "Credit" gives J = 1,
                ' which is stored as text in TPrice.
                Read_TSale(ACombo2, False)
                For i As Integer = 0 To .RowCount - 1
                    If .Item(0, i).Value <> "" And Val(.Item(5, i).Value) <> 0 Then
                        Dim J As Integer
                        If .Item(4, i).Value = "" Then
                            J = -1
                        Else
                            J = ACombo2.FindStringExact(.Item(4, i).Value)
                        End If
                        ' Row layout in DG2: 0 code, 1 name, 2 measure, 3 color, 6 type, 5
                        ' quantity, 7 unit price, 8 total. These rows are written with NumCode 1.
                        DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & UUID & "', 1, '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(1, i).Value) & "', '" & SqlText(.Item(2, i).Value) & "', '" & SqlText(.Item(3, i).Value) & "', '" & SqlText(.Item(6, i).Value) & "', " & Val(.Item(5, i).Value) & ", '" & J & "', " & Val(.Item(7, i).Value) & ", " & Val(.Item(8, i).Value), SCode.Text, .Item(0, i).Value, 0, False)
                    End If
                Next
            End With
            ' Deletes only NumCode 0 rows whose Mensure is non-empty. NumCode 0 rows with an empty
            ' Mensure survive and are not rebuilt here.
            If LCode <> "" Then
                DataDelete("Stock_C", " Where [C_UUID] = '" & UUID & "' And [NumCode] = 0 And [Mensure] <> ''", SCode.Text, "", 0, False)
            End If

            ' Each DG4 row with a measure in column 0 is stored as a NumCode 0 row under the
            ' card's own code. Column 4 goes to UPrice, and column 5 supplies the Type value.
            With DG4
                For i As Integer = 0 To .RowCount - 1
                    If .Item(0, i).Value <> "" Then
                        ' An empty type defaults to Type1 and is written back into the grid, so
                        ' the user sees the filled value after saving.
                        If .Item(3, i).Value = "" Then
                            .Item(3, i).Value = Type1.Text
                        End If

                        ' Column 5 becomes 0, 1 or 2 for Type1, Type2 or GCode. A label matching
                        ' none of them leaves whatever column 5 already held.
                        If .Item(3, i).Value = Type1.Text Then
                            .Item(5, i).Value = 0
                        Else
                            If .Item(3, i).Value = Type2.Text Then
                                .Item(5, i).Value = 1
                            Else
                                If .Item(3, i).Value = GCode.Text Then
                                    .Item(5, i).Value = 2
                                End If
                            End If
                        End If

                        DataInsert("Stock_C", "[C_UUID], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], [UPrice], [Total]", "'" & UUID & "', 0, '" & SqlText(SCode.Text) & "', '" & SqlText(.Item(1, i).Value) & "', '" & SqlText(.Item(0, i).Value) & "', '" & SqlText(.Item(2, i).Value) & "', '" & SqlText(.Item(5, i).Value) & "', 0, '', " & Val(.Item(4, i).Value) & ", 0", SCode.Text, "", 0, False)
                    End If
                Next
            End With
#End Region

            ' Runs only for a card that was saved before and has a changed code, name, group or
            ' type.
            If LCode <> "" And Last = True Then
                ' Each changed type is first moved to a temporary value, then to its new text, so
                ' one rename never picks up rows another rename has just written.
                If LType1 <> Type1.Text Then
                    ' In Stock_A, other cards point at this one through CodeG, with the label in
                    ' TypeG1. Stock_D points at it through CodeB.
                    DataUpDate("Stock_A", "[TypeG1] = '" & SqlText(Chr(1) & "1") & "'", " Where [CodeG] = '" & SqlText(LCode) & "' And [TypeG1] = '" & SqlText(LType1) & "'", "", "", 0, False)
                    DataUpDate("Stock_C", "[Type] = '" & SqlText(Chr(1) & "1") & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType1) & "'", "", "", 0, False)
                    DataUpDate("Stock_D", "[Type] = '" & SqlText(Chr(1) & "1") & "'", " Where [CodeB] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType1) & "'", "", "", 0, False)
                    DataUpDate("Stock_G", "[Type] = '" & SqlText(Chr(1) & "1") & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType1) & "'", "", "", 0, False)
                End If
                If LType2 <> Type2.Text Then
                    DataUpDate("Stock_A", "[TypeG1] = '" & SqlText(Chr(1) & "2") & "'", " Where [CodeG] = '" & SqlText(LCode) & "' And [TypeG1] = '" & SqlText(LType2) & "'", "", "", 0, False)
                    DataUpDate("Stock_C", "[Type] = '" & SqlText(Chr(1) & "2") & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType2) & "'", "", "", 0, False)
                    DataUpDate("Stock_D", "[Type] = '" & SqlText(Chr(1) & "2") & "'", " Where [CodeB] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType2) & "'", "", "", 0, False)
                    DataUpDate("Stock_G", "[Type] = '" & SqlText(Chr(1) & "2") & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType2) & "'", "", "", 0, False)
                End If
                If LType3 <> GCode.Text Then
                    DataUpDate("Stock_A", "[TypeG1] = '" & SqlText(Chr(1) & "3") & "'", " Where [CodeG] = '" & SqlText(LCode) & "' And [TypeG1] = '" & SqlText(LType3) & "'", "", "", 0, False)
                    DataUpDate("Stock_C", "[Type] = '" & SqlText(Chr(1) & "3") & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType3) & "'", "", "", 0, False)
                    DataUpDate("Stock_D", "[Type] = '" & SqlText(Chr(1) & "3") & "'", " Where [CodeB] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType3) & "'", "", "", 0, False)
                    DataUpDate("Stock_G", "[Type] = '" & SqlText(Chr(1) & "3") & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(LType3) & "'", "", "", 0, False)
                End If
                ' Second pass of the rename. Example: swapping Type1 "A" and Type2 "B" first turns
                ' A into Chr(1)&"1" and B into Chr(1)&"2", then turns Chr(1)&"1" into B and
                ' Chr(1)&"2" into A.
                If LType1 <> Type1.Text Then Move_Type(Chr(1) & "1", Type1.Text)
                If LType2 <> Type2.Text Then Move_Type(Chr(1) & "2", Type2.Text)
                If LType3 <> GCode.Text Then Move_Type(Chr(1) & "3", GCode.Text)

                ' Type renames above filter on LCode, so they must run before the code itself is
                ' rewritten; afterwards the rows would no longer match LCode. Stock_D rows whose
                ' CodeA is 'AA' keep the old code.
                If LCode <> SCode.Text Then
                    DataUpDate("Stock_A", "[CodeG] = '" & SqlText(SCode.Text) & "'", " Where [CodeG] = '" & SqlText(LCode) & "'", "", "", 0, False)
                    DataUpDate("Stock_D", "[CodeB] = '" & SqlText(SCode.Text) & "'", " Where [CodeB] = '" & SqlText(LCode) & "' And [CodeA] <> 'AA'", "", "", 0, False)
                End If

                If LCode <> SCode.Text Or LNameA <> NameA.Text Then
                    DataUpDate("Stock_C", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(NameA.Text) & "'", " Where [Code] <> '' And [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                    DataUpDate("Stock_C", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(NameA.Text) & "'", " Where [NumCode] = 0 And [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                End If
                ' When the group is "*", the Stock_G rows get the new code and group but keep
                ' their stored Name.
                If (LCode <> SCode.Text Or LNameA <> NameA.Text Or LGroup <> SGroup.Text) And SGroup.Text <> "*" Then
                    DataUpDate("Stock_G", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(NameA.Text) & "', [SGroup] = '" & SqlText(SGroup.Text) & "'", " Where [Code] <> '' And [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                Else
                    If (LCode <> SCode.Text Or LNameA <> NameA.Text Or LGroup <> SGroup.Text) And SGroup.Text = "*" Then
                        DataUpDate("Stock_G", "[Code] = '" & SqlText(SCode.Text) & "', [SGroup] = '" & SqlText(SGroup.Text) & "'", " Where [Code] <> '' And [Code] = '" & SqlText(LCode) & "'", "", "", 0, False)
                    End If
                End If

            End If
            ' Runs for new and existing cards, so the next save compares against what was just
            ' written.
            LCode = SCode.Text : LNameA = NameA.Text : LGroup = SGroup.Text : LType1 = Type1.Text : LType2 = Type2.Text : LType3 = GCode.Text

            ' Reached only after all writes; marks the card saved and clears the unsaved-changes
            ' flag.
            Is_Save(3) = True
            IsChanged = False
            Majed()
            SCode.Focus()
        Else
            ' Reports only the first False flag, in the order Ok, Oky1, Oky2, Oky3. When Ok is
            ' False, a fresh code is also generated for the card's group.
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
Skip1:
        Close_Net()
        Exit Sub
' This handler also catches errors raised before Open_Net, and Close_Net is still called then.
SaveFailed:
        Ok = False : Close_Net()
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
    End Sub

    ''' <summary>
    ''' Convert.ToString turns Nothing into an empty string and accepts grid cell objects and
    ''' numbers. Single quotes are doubled, so it's becomes it''s inside a quoted literal.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As Object) As String
        Return Convert.ToString(Value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Relabels type OldType as NewType in every row that refers to the last saved code LCode:
    ''' TypeG1 in Stock_A matched by CodeG, and Type in Stock_C, Stock_D and Stock_G. S_Save uses it
    ''' for the second step of each rename.
    ''' </summary>
    Private Sub Move_Type(ByVal OldType As String, ByVal NewType As String)
        DataUpDate("Stock_A", "[TypeG1] = '" & SqlText(NewType) & "'", " Where [CodeG] = '" & SqlText(LCode) & "' And [TypeG1] = '" & SqlText(OldType) & "'", "", "", 0, False)
        DataUpDate("Stock_C", "[Type] = '" & SqlText(NewType) & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(OldType) & "'", "", "", 0, False)
        DataUpDate("Stock_D", "[Type] = '" & SqlText(NewType) & "'", " Where [CodeB] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(OldType) & "'", "", "", 0, False)
        DataUpDate("Stock_G", "[Type] = '" & SqlText(NewType) & "'", " Where [Code] = '" & SqlText(LCode) & "' And [Type] = '" & SqlText(OldType) & "'", "", "", 0, False)
    End Sub
End Class
