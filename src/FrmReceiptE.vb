' Sets the captions of a receipt settings form and saves its choices to the database. C_Labels
' takes every caption from the indexed lists TAdditional13 and LCommand, so the shown texts come
' from those lists, not from the form designer. Save turns each control's state into an update of
' one ACC_T row, picked by [Number] = -99 and a [Num] from 1 to 62. It then writes one value to
' the Others table, copies that value into Users_QRCode and calls Add_Some_Data. Each Num keeps a
' fixed meaning, so changing which control feeds a Num changes which row that value is stored in.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Partial Public Class FrmReceiptE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigns captions in a fixed order from TAdditional13 indexes 0 to 59, plus three LCommand
    ''' entries. Each index belongs to one control, so a new caption means shifting every later
    ''' index or adding it at the end. Tab and group captions get a space on each side, and field
    ''' labels end in " : ".
    ''' </summary>
    Private Sub C_Labels()

        ' Index 0 is the window title, and the indexes below go up to 59.
        Me.Text = TAdditional13(0)
        TabPage1.Text = " " & TAdditional13(1) & " "
        TabPage3.Text = " " & TAdditional13(2) & " "
        TabPage9.Text = " " & TAdditional13(3) & " "
        Label3.Text = TAdditional13(4) & " : "


        Label11.Text = TAdditional13(5) & " : "
        Label5.Text = TAdditional13(6) & " : "
        Label2.Text = TAdditional13(7) & " : "
        Label7.Text = TAdditional13(8) & " : "
        GroupBox2.Text = " " & TAdditional13(9) & " "
        Cmd_Photo.Text = TAdditional13(10)
        Cmd_Del.Text = TAdditional13(11)
        Label1.Text = TAdditional13(12) & " : "

        Label4.Text = TAdditional13(13) & " : "
        Label6.Text = TAdditional13(14) & " : "
        ' InvLang takes index 15. Save stores its state in row 1.
        InvLang.Text = TAdditional13(15)
        Check01.Text = TAdditional13(16)
        Check02.Text = TAdditional13(17)
        Check03.Text = TAdditional13(18)
        Check04.Text = TAdditional13(19)
        Check05.Text = TAdditional13(20)
        Check06.Text = TAdditional13(21)
        Check07.Text = TAdditional13(22)
        Check08.Text = TAdditional13(23)
        Check09.Text = TAdditional13(24)
        Check10.Text = TAdditional13(25)
        Check11.Text = TAdditional13(26)
        Check12.Text = TAdditional13(27)
        Check13.Text = TAdditional13(28)
        Check14.Text = TAdditional13(29)
        Check15.Text = TAdditional13(30)

        ' Option1 and Option2 take 31 and 32. Save writes only Option1's state, in row 31.
        Option1.Text = TAdditional13(31)
        Option2.Text = TAdditional13(32)

        ' ItemLines takes index 33. Save stores its state in row 3.
        ItemLines.Text = TAdditional13(33)
        Label10.Text = TAdditional13(34) & " : "

        ' Check16 to Check28 take indexes 35 to 47 in order. The next block assigns 48 to 58 out
        ' of control-number order.
        Check16.Text = TAdditional13(35)
        Check17.Text = TAdditional13(36)
        Check18.Text = TAdditional13(37)
        Check19.Text = TAdditional13(38)
        Check20.Text = TAdditional13(39)
        Check21.Text = TAdditional13(40)
        Check22.Text = TAdditional13(41)
        Check23.Text = TAdditional13(42)
        Check24.Text = TAdditional13(43)
        Check25.Text = TAdditional13(44)
        Check26.Text = TAdditional13(45)
        Check27.Text = TAdditional13(46)
        Check28.Text = TAdditional13(47)

        ' The mapping is 48 Check31, 49 Check34, 50 Check37, 51 Check29, 52 Check32, 53 Check35,
        ' 54 Check38, 55 Check30, 56 Check33, 57 Check36, 58 Check39. Controls Check29 to Check39
        ' are read in steps of three, so a control's caption must be found in this table, not
        ' worked out from its number.
        Check31.Text = TAdditional13(48)
        Check34.Text = TAdditional13(49)
        Check37.Text = TAdditional13(50)
        Check29.Text = TAdditional13(51)
        Check32.Text = TAdditional13(52)
        Check35.Text = TAdditional13(53)
        Check38.Text = TAdditional13(54)
        Check30.Text = TAdditional13(55)
        Check33.Text = TAdditional13(56)
        Check36.Text = TAdditional13(57)
        Check39.Text = TAdditional13(58)

        Label9.Text = TAdditional13(59) & " : "
        ' Label8 reuses index 8, the same entry as Label7, so both labels show the same text.
        Label8.Text = TAdditional13(8) & " : "
        ' The three buttons take their captions from LCommand, a separate list, at 68, 16 and 1.
        CmdView.Text = LCommand(68)
        CmdBillPrint.Text = LCommand(16)
        CmdExit.Text = LCommand(1)


    End Sub
    ''' <summary>
    ''' Each call passes the table name, a SET list and a WHERE clause that names one row. Nothing
    ''' here inserts rows, so the -99 rows for Num 1 to 62 must already exist for their values to be
    ''' stored.
    ''' </summary>
    Private Sub Save()
        ' An update that raises an error stops the Save and the error goes back to the caller, so
        ' later rows and Add_Some_Data are not run. Rows written before the error stay saved.
        On Error GoTo 0
        '-99,1	
        If InvLang.Checked = True Then
            ' Row 1 holds two settings: NumK is 1 or 0 from InvLang, and Note holds PrinterName1's
            ' text. Each single quote is doubled so the text stays inside the SQL string literal;
            ' for example, a'b is sent as a''b.
            Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Replace(PrinterName1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 1")
        Else
            Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Replace(PrinterName1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 1")
        End If
        ' Row 2 puts the copy count from PagesCopy into NumK through Val, which reads leading
        ' digits and stops at the first other character. So "3" gives 3, "3x" gives 3 and an empty
        ' box gives 0. Note holds PrinterName2.
        Data_POS_UpDate("ACC_T", "[NumK] = " & Val(PagesCopy.Text) & ", [Note] = '" & Replace(PrinterName2.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 2")

        If ItemLines.Checked = True Then
            ' Row 3 stores the ItemLines flag in NumK and POS_Printer.FileName, with quotes
            ' doubled, in Note.
            Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Replace(POS_Printer.FileName, "'", "''") & "'", " Where [Number] = -99 And [Num] = 3")
        Else
            Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Replace(POS_Printer.FileName, "'", "''") & "'", " Where [Number] = -99 And [Num] = 3")
        End If
        ' Row 4 stores PaperSize as a number in NumK. LogoW goes through Val and is written inside
        ' quotes, so Note holds its digits as text; for example, "120 px" is saved as '120'.
        Data_POS_UpDate("ACC_T", "[NumK] = " & Val(Me.PaperSize.Text) & ", [Note] = '" & Val(Me.LogoW.Text) & "'", " Where [Number] = -99 And [Num] = 4")
        '----------------------------------------------------------------------------------
        If ViewQR.Checked = True Then
            ' Row 5 pairs the ViewQR flag in NumK with LogoH, which is converted the same way as
            ' LogoW.
            Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Val(LogoH.Text) & "'", " Where [Number] = -99 And [Num] = 5")
        Else
            Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Val(LogoH.Text) & "'", " Where [Number] = -99 And [Num] = 5")
        End If

        ' Rows 6 to 10 hold the five header lines: NumK takes each font list's SelectedIndex and
        ' Note takes that line's text. A list with nothing selected has SelectedIndex -1, and -1
        ' is stored as is.
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.HFont1.SelectedIndex & ", [Note] = '" & Replace(Me.Header1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 6")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.HFont2.SelectedIndex & ", [Note] = '" & Replace(Me.Header2.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 7")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.HFont3.SelectedIndex & ", [Note] = '" & Replace(Me.Header3.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 8")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.HFont4.SelectedIndex & ", [Note] = '" & Replace(Me.Header4.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 9")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.HFont5.SelectedIndex & ", [Note] = '" & Replace(Me.Header5.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 10")
        '----------------------------------------------------------------------------------
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.FFont1.SelectedIndex & ", [Note] = '" & Replace(Me.Footer1.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 11")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.FFont2.SelectedIndex & ", [Note] = '" & Replace(Me.Footer2.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 12")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.FFont3.SelectedIndex & ", [Note] = '" & Replace(Me.Footer3.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 13")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.FFont4.SelectedIndex & ", [Note] = '" & Replace(Me.Footer4.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 14")
        Data_POS_UpDate("ACC_T", "[NumK] = " & Me.FFont5.SelectedIndex & ", [Note] = '" & Replace(Me.Footer5.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 15")
        '----------------------------------------------------------------------------------

        If Me.Check01.Checked = True Then
            ' Row 16 holds two independent flags, so all four combinations are written out. NumK
            ' is 1 or 0 from ViewBC, and NumDoc is 'X' or empty from Check01. For example, Check01
            ' ticked and ViewBC clear gives NumK = 0, NumDoc = 'X'.
            If Me.ViewBC.Checked = True Then
                Data_POS_UpDate("ACC_T", "[NumK] = 1, [NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 16")
            Else
                Data_POS_UpDate("ACC_T", "[NumK] = 0, [NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 16")
            End If
        Else
            If Me.ViewBC.Checked = True Then
                Data_POS_UpDate("ACC_T", "[NumK] = 1, [NumDoc] = ''", " Where [Number] = -99 And [Num] = 16")
            Else
                Data_POS_UpDate("ACC_T", "[NumK] = 0, [NumDoc] = ''", " Where [Number] = -99 And [Num] = 16")
            End If
        End If

        ' Rows 17 to 30 store only a mark for Check02 to Check15, where Num is the check number
        ' plus 15 (Check02 is row 17). NumDoc is 'X' when ticked and an empty string when not;
        ' NumK and Note are left as they were.
        If Me.Check02.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 17")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 17")

        End If


        If Me.Check03.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 18")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 18")

        End If

        If Me.Check04.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 19")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 19")

        End If

        If Me.Check05.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 20")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 20")

        End If

        If Me.Check06.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 21")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 21")

        End If

        If Me.Check07.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 22")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 22")

        End If

        If Me.Check08.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 23")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 23")

        End If
        If Me.Check09.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 24")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 24")

        End If
        If Me.Check10.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 25")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 25")

        End If

        If Me.Check11.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 26")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 26")

        End If

        If Me.Check12.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 27")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 27")

        End If

        If Me.Check13.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 28")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 28")

        End If

        If Me.Check14.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 29")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 29")

        End If

        If Me.Check15.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 30")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 30")

        End If

        ' Row 31 keeps Option1's state in NumK and the first heading, DGHead01, in Note.
        If Me.Option1.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumK] = 1, [Note] = '" & Replace(DGHead01.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 31")

        Else
            Data_POS_UpDate("ACC_T", "[NumK] = 0, [Note] = '" & Replace(DGHead01.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 31")

        End If

        ' Rows 32 to 34 take DGHead02 to DGHead04, and rows 35 to 38 take DGHead11 to DGHead14.
        ' Only Note changes in these rows.
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead02.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 32")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead03.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 33")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead04.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 34")
        '-----------------------------------------------------------------------------------------------

        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead11.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 35")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead12.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 36")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead13.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 37")
        Data_POS_UpDate("ACC_T", "[Note] = '" & Replace(DGHead14.Text, "'", "''") & "'", " Where [Number] = -99 And [Num] = 38")

        ' Rows 39 to 50 pair Check16 to Check27 with DGWidth16 to DGWidth27, where Num is the
        ' check number plus 23 (Check16 is row 39). NumDoc marks the tick. NumK gets the width
        ' through Val in both branches, so the width is kept even when the box is clear; "80"
        ' gives 80 and a blank width gives 0.
        If Me.Check16.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth16.Text), " Where [Number] = -99 And [Num] = 39")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth16.Text), " Where [Number] = -99 And [Num] = 39")

        End If

        If Me.Check17.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth17.Text), " Where [Number] = -99 And [Num] = 40")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth17.Text), " Where [Number] = -99 And [Num] = 40")

        End If

        If Me.Check18.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth18.Text), " Where [Number] = -99 And [Num] = 41")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth18.Text), " Where [Number] = -99 And [Num] = 41")

        End If

        If Me.Check19.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth19.Text), " Where [Number] = -99 And [Num] = 42")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth19.Text), " Where [Number] = -99 And [Num] = 42")

        End If

        If Me.Check20.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth20.Text), " Where [Number] = -99 And [Num] = 43")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth20.Text), " Where [Number] = -99 And [Num] = 43")

        End If

        If Me.Check21.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth21.Text), " Where [Number] = -99 And [Num] = 44")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth21.Text), " Where [Number] = -99 And [Num] = 44")

        End If

        If Me.Check22.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth22.Text), " Where [Number] = -99 And [Num] = 45")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth22.Text), " Where [Number] = -99 And [Num] = 45")

        End If

        If Me.Check23.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth23.Text), " Where [Number] = -99 And [Num] = 46")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth23.Text), " Where [Number] = -99 And [Num] = 46")

        End If

        If Me.Check24.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth24.Text), " Where [Number] = -99 And [Num] = 47")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth24.Text), " Where [Number] = -99 And [Num] = 47")

        End If

        If Me.Check25.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth25.Text), " Where [Number] = -99 And [Num] = 48")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth25.Text), " Where [Number] = -99 And [Num] = 48")

        End If

        If Me.Check26.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth26.Text), " Where [Number] = -99 And [Num] = 49")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth26.Text), " Where [Number] = -99 And [Num] = 49")

        End If

        If Me.Check27.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X', [NumK] = " & Val(Me.DGWidth27.Text), " Where [Number] = -99 And [Num] = 50")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = '', [NumK] = " & Val(Me.DGWidth27.Text), " Where [Number] = -99 And [Num] = 50")

        End If

        ' Rows 51 to 62 hold only marks, for Check28 to Check39 in plain number order, still with
        ' Num equal to the check number plus 23. This order differs from the caption order in
        ' C_Labels.
        If Me.Check28.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 51")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 51")

        End If
        If Me.Check29.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 52")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 52")

        End If
        If Me.Check30.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 53")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 53")

        End If
        If Me.Check31.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 54")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 54")

        End If
        If Me.Check32.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 55")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 55")

        End If
        If Me.Check33.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 56")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 56")

        End If
        If Me.Check34.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 57")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 57")

        End If
        If Me.Check35.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 58")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 58")

        End If

        If Me.Check36.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 59")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 59")

        End If

        If Me.Check37.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 60")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 60")

        End If

        If Me.Check38.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 61")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 61")

        End If

        If Me.Check39.Checked = True Then
            Data_POS_UpDate("ACC_T", "[NumDoc] = 'X'", " Where [Number] = -99 And [Num] = 62")

        Else
            Data_POS_UpDate("ACC_T", "[NumDoc] = ''", " Where [Number] = -99 And [Num] = 62")

        End If


        ' Text11 goes to [Text11] of the Others table with an empty condition as the third
        ' argument, unlike the ACC_T calls, which each name a single row.
        UpDateData("Others", "[Text11] = '" & Replace(Text11.Text, "'", "''") & "'", "")
        ' The shared Users_QRCode gets the text without doubled quotes, and only after the update
        ' above has run without error. This keeps the in-memory value from moving ahead of the
        ' stored one.
        Users_QRCode = Text11.Text

        ' Add_Some_Data runs last, after all 62 ACC_T rows and the Others value have been written.
        Add_Some_Data()

    End Sub
End Class
