' Shows a small pick list in one of two modes chosen by the numeric value of the form's Tag. With
' Tag 1 it lists the installed printers. Otherwise it looks up the stock item whose Code is gStr
' and lists its sale, purchase and last-purchase prices, converted by a rate ratio and rounded to
' Users_Digits. OK or a double-click closes the form with DialogResult OK, and Cancel closes it
' with Cancel.
Imports System.Drawing.Printing

Public Class FrmPriceE
    ''' <summary>
    ''' Shared by every query in Me_Load, with each result stored under its own table name, and
    ''' emptied at the end of the price branch.
    ''' </summary>
    Dim DS As New DataSet

    Private Sub OK_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing statement, such as a column name that the row lacks, is skipped and loading
        ' carries on with the next line.
        On Error Resume Next
        Dim X As String, P As Double, xN As String = "", xT As String = ""

        If Val(Me.Tag) = 1 Then
            Me.Text = "Select Printer ..."
            Me.ShowIcon = False
            ' Printer names are shown left to right whatever layout the form has.
            List1.RightToLeft = Windows.Forms.RightToLeft.No
            List1.Items.Clear()
            If PrinterSettings.InstalledPrinters.Count > 0 Then
                For Each X In PrinterSettings.InstalledPrinters
                    List1.Items.Add(X)
                Next
            End If
            ' Preselects the first printer so that pressing OK straight away still leaves an entry
            ' selected.
            List1.SelectedIndex = 0
        Else
            Me.Text = LCommand(97) ' قائمة سعر الصنف
            OK_Button.Text = LCommand(37) ' موافق
            Cancel_Button.Text = LCommand(9) ' إلغاء
            List1.Items.Clear()
            ' The conversion rate starts as tSolM, so an item in the tMoney currency ends with a
            ' ratio of 1.
            MSolM = tSolM
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(gStr, "'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                If DS.Tables("StockAB").Rows(0).Item("Money").ToString <> tMoney Then
                    ' When the item's Money differs from tMoney, its rate is taken from the first
                    ' ACC_Y row with that Money; if there is no such row, MSolM stays at tSolM.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("StockAB").Rows(0).Item("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    End If
                    ' Empties ACC_Y so its rows do not carry over to the next load.
                    DS.Tables("ACC_Y").Clear()
                End If

                ' ----------------------------------------------------------------------------------
                If Users_Check(33) Then
                    MSolM = MSolM / tSolM
                Else
                    MSolM = tSolM / MSolM
                End If
                ' ----------------------------------------------------------------------------------

                If DS.Tables("StockAB").Rows(0).Item("Type1").ToString = gStr1 Then
                    xT = "0"
                    xN = ""
                Else
                    If DS.Tables("StockAB").Rows(0).Item("Type2").ToString = gStr1 Then
                        xT = "1"
                        xN = ""
                    Else
                        If DS.Tables("StockAB").Rows(0).Item("GCode").ToString = gStr1 Then
                            xT = "0"
                            xN = "B_"
                        End If
                    End If
                End If


                ' ----------------------------------------------------------------------------------
                '      Sale
                ' ----------------------------------------------------------------------------------
                If xT <> "" And Users_CheckL(18) Then
                    ' Column names are built as prefix, kind, family and level. For example,
                    ' "Sale01" for Type1, "Sale16" for Type2 level 6, or "B_Sale01" for GCode. Val
                    ' turns a blank cell into 0, so a missing price is listed as 0.
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Sale" & xT & "1").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(6) & " = " & Math.Round(P, Users_Digits)) ' س.بيع 1
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Sale" & xT & "2").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(7) & " = " & Math.Round(P, Users_Digits)) ' س.بيع 2
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Sale" & xT & "3").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(8) & " = " & Math.Round(P, Users_Digits)) ' س.بيع 3
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Sale" & xT & "4").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(9) & " = " & Math.Round(P, Users_Digits)) ' س.بيع 4
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Sale" & xT & "5").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(10) & " = " & Math.Round(P, Users_Digits)) ' س.بيع 5
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Sale" & xT & "6").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(11) & " = " & Math.Round(P, Users_Digits)) ' س.بيع 6
                    ' The + binds tighter than &, so the string xT is added numerically to 1. This
                    ' gives "LSale1" for xT "0" and "LSale2" for xT "1", with any xN prefix placed
                    ' in front.
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "LSale" & xT + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice2(2) & " = " & Math.Round(P, Users_Digits))  ' س.بيع قطاعي
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "OSale" & xT + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice2(3) & " = " & Math.Round(P, Users_Digits))  ' س.بيع جملة
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "WSale" & xT + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice2(4) & " = " & Math.Round(P, Users_Digits))  ' س.بيع نصف جملة
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "ASale" & xT + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice2(5) & " = " & Math.Round(P, Users_Digits))  ' س.بيع الفرع
                End If

                ' ----------------------------------------------------------------------------------
                '     Purchase
                ' ----------------------------------------------------------------------------------
                If xT <> "" And Users_CheckL(17) Then
                    ' Purchase prices follow the same naming and rate scaling as the sale prices,
                    ' and are shown only when Users_CheckL(17) allows it.
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Pur" & xT & "1").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(12) & " = " & Math.Round(P, Users_Digits)) ' س.شراء 1
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Pur" & xT & "2").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(13) & " = " & Math.Round(P, Users_Digits)) ' س.شراء 2
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Pur" & xT & "3").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(14) & " = " & Math.Round(P, Users_Digits)) ' س.شراء 3
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Pur" & xT & "4").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(15) & " = " & Math.Round(P, Users_Digits)) ' س.شراء 4
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Pur" & xT & "5").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(16) & " = " & Math.Round(P, Users_Digits)) ' س.شراء 5
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "Pur" & xT & "6").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(17) & " = " & Math.Round(P, Users_Digits)) ' س.شراء 6
                    ' Val(xT)+1 makes "PurF11"/"PurF12" for xT "0" and "PurF21"/"PurF22" for xT
                    ' "1".
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "PurF" & Val(xT) + 1 & "1").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(18) & " = " & Math.Round(P, Users_Digits)) ' س.شراء متوسط
                    P = Val(DS.Tables("StockAB").Rows(0).Item(xN & "PurF" & Val(xT) + 1 & "2").ToString) * MSolM
                    List1.Items.Add(UnitPrice2(19) & " = " & Math.Round(P, Users_Digits)) ' س.شراء بدون خصم
                End If

                ' ----------------------------------------------------------------------------------
                '      Last Price
                ' ----------------------------------------------------------------------------------
                If tCode <> "" And Users_Check(11) Then
                    Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Replace(tCode, "'", "''") & "' And [CodeB] = '" & Replace(gStr, "'", "''") & "' And [Type] = '" & Replace(gStr1, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' Order By [Date] DESC", "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 AndAlso DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString <> "" Then
                        ' The last price is only rounded, not multiplied by MSolM, because the
                        ' query already restricts it to the tMoney currency. A blank UPrice adds
                        ' no line.
                        P = DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString
                        List1.Items.Add(UnitPrice2(1) & " = " & Math.Round(P, Users_Digits)) ' س.اخر شراء
                    End If
                ElseIf tCode <> "" And Users_Check(11) = False Then
                    Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Replace(tCode, "'", "''") & "' And [CodeB] = '" & Replace(gStr, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' Order By [Date] DESC", "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 AndAlso DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString <> "" Then
                        P = DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString
                        List1.Items.Add(UnitPrice2(1) & " = " & Math.Round(P, Users_Digits)) ' س.اخر شراء
                    End If
                End If
            End If
            ' Clears the rows of every table in DS, so a later load does not see stale StockAB or
            ' Stock_D rows.
            DS.Clear()
            ' Selects the first listed price as the default choice.
            List1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' A double-click accepts the current entry exactly as the OK button does.
    ''' </summary>
    Private Sub List1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles List1.MouseDoubleClick
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
