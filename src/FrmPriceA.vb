''' <summary>
''' Modal dialog that fills one list box in one of two modes, chosen by the form's Tag: installed
''' printer names when Tag is 1, otherwise price lines for the item whose code is in gStr. In price
''' mode, the load handler reads the item's StockAB row into DS and derives a currency factor from
''' tSolM and ACC_Y. It then uses gStr1 to pick which set of price columns to read, and appends
''' sale, purchase and last-document prices, each rounded to Users_Digits. OK and a double-click on
''' the list both close with DialogResult.OK, leaving List1's selection in place.
''' </summary>
Public Class FrmPriceA
    ''' <summary>
    ''' Holds the StockAB, ACC_Y and Stock_D tables filled during Me_Load; DS.Clear at the end of
    ''' the price branch empties their rows.
    ''' </summary>
    Dim DS As New DataSet
    Private Sub OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Setting DialogResult before Close is what a ShowDialog caller reads back as the outcome.
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Any failing step, such as a missing column or selecting in an empty list, is skipped and
        ' the next line runs, so a partly filled list can still be shown.
        On Error Resume Next
        Dim MPrice As Double
        Dim MPriceV As String = ""
        Dim MP1 As String = ""

        If Val(Tag) = 1 Then
            Text = "حدد الطابعة ..."
            ShowIcon = False
            List1.RightToLeft = Windows.Forms.RightToLeft.No
            List1.Items.Clear()
            If System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count > 0 Then
                For Each sPrint As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                    List1.Items.Add(sPrint)
                Next
            End If
            ' With no installed printers the list is empty, and this assignment raises an error
            ' that the handler's On Error Resume Next skips.
            List1.SelectedIndex = 0
        Else
            Text = LCommand(97)
            OK_Button.Text = LCommand(37)
            Cancel_Button.Text = LCommand(9)
            List1.Items.Clear()
            ' MSolM starts at tSolM, so when the item's currency equals tMoney or ACC_Y has no row
            ' for it, the ratio below works out to tSolM / tSolM = 1.
            MSolM = tSolM
            ' Single quotes are doubled so the code can sit inside the SQL string literal.
            Read_To_DataSet("SELECT * FROM [StockAB] Where [Code] = '" & Replace(gStr, "'", "''") & "'", "StockAB", DS)
            If DS.Tables("StockAB").Rows.Count > 0 Then
                If DS.Tables("StockAB").Rows(0)("Money").ToString <> tMoney Then
                    ' The item is priced in a currency other than tMoney, so that currency's SolM
                    ' is read from ACC_Y instead.
                    Read_To_DataSet("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("StockAB").Rows(0)("Money").ToString, "'", "''") & "'", "ACC_Y", DS)
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = CDbl(DS.Tables("ACC_Y").Rows(0)("SolM").ToString)
                    End If
                    DS.Tables("ACC_Y").Clear()
                End If
                ' Example with tSolM 2 and the item's SolM 4: with Users_Check(33) the factor is 4
                ' / 2 = 2, otherwise 2 / 4 = 0.5.
                If Users_Check(33) = True Then
                    MSolM /= tSolM
                Else
                    MSolM = tSolM / MSolM
                End If

                ' Type1 matching the customer type reads the plain 0 columns, Type2 the plain 1
                ' columns, and GCode the B_ prefixed 0 columns. If none match, MP1 stays empty and
                ' both price blocks are skipped, though the last-document price can still be
                ' added.
                If DS.Tables("StockAB").Rows(0)("Type1").ToString = gStr1 Then
                    MP1 = "0"           'نوعين متساويين لنوعي العميل
                    MPriceV = ""
                Else
                    If DS.Tables("StockAB").Rows(0)("Type2").ToString = gStr1 Then
                        MP1 = "1"       'نوع العميل هو النوع الثاني
                        MPriceV = ""
                    Else
                        If DS.Tables("StockAB").Rows(0)("GCode").ToString = gStr1 Then
                            MP1 = "0"   'نوع العميل هو نوع المجموعة
                            MPriceV = "B_"
                        End If
                    End If
                End If

                'أسعار البيع
                If Users_CheckL(18) = True And MP1 <> "" Then
                    'slB1 slB2 slB3 slB4 slB5 slB6 slB7
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Sale" & MP1 & "1").ToString) * MSolM
                    ' Each column name is prefix, Sale, MP1, then index: MP1 "1" with no prefix
                    ' reads Sale11 through Sale16, and the group case reads B_Sale01 through
                    ' B_Sale06. Val turns an empty or non-numeric cell into 0 before scaling by
                    ' MSolM.
                    List1.Items.Add(UnitPrice1(6) & " = " & Math.Round(MPrice, Users_Digits))  'slB1
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Sale" & MP1 & "2").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(7) & " = " & Math.Round(MPrice, Users_Digits))  'slB2
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Sale" & MP1 & "3").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(8) & " = " & Math.Round(MPrice, Users_Digits))  'slB3
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Sale" & MP1 & "4").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(9) & " = " & Math.Round(MPrice, Users_Digits))  'slB4
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Sale" & MP1 & "5").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(10) & " = " & Math.Round(MPrice, Users_Digits))  'slB5
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Sale" & MP1 & "6").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(11) & " = " & Math.Round(MPrice, Users_Digits))  'slB6
                    'lSale
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "LSale" & MP1 + 1).ToString) * MSolM
                    ' Because + binds tighter than &, MP1 is added to 1 as a number: "0" reads
                    ' LSale1 and "1" reads LSale2. The OSale, WSale and ASale lines below follow
                    ' the same rule.
                    List1.Items.Add(UnitPrice1(2) & " = " & Math.Round(MPrice, Users_Digits))  'slU3P1
                    'oSale
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "OSale" & MP1 + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice1(3) & " = " & Math.Round(MPrice, Users_Digits))  'slU4P1
                    'wSale
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "WSale" & MP1 + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice1(4) & " = " & Math.Round(MPrice, Users_Digits))  'slU5P1
                    'aSale
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "ASale" & MP1 + 1).ToString) * MSolM
                    List1.Items.Add(UnitPrice1(5) & " = " & Math.Round(MPrice, Users_Digits))  'slU6P1
                End If

                'أسعار الشراء
                If Users_CheckL(17) = True And MP1 <> "" Then
                    'slA1 slA2 slA3 slA4 slA5 slA6 slA7
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Pur" & MP1 & "1").ToString) * MSolM
                    ' Purchase columns follow the same naming as the sale block, gated by
                    ' Users_CheckL(17) instead.
                    List1.Items.Add(UnitPrice1(12) & " = " & Math.Round(MPrice, Users_Digits))  'slA1
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Pur" & MP1 & "2").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(13) & " = " & Math.Round(MPrice, Users_Digits))  'slA2
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Pur" & MP1 & "3").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(14) & " = " & Math.Round(MPrice, Users_Digits))  'slA3
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Pur" & MP1 & "4").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(15) & " = " & Math.Round(MPrice, Users_Digits))  'slA4
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Pur" & MP1 & "5").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(16) & " = " & Math.Round(MPrice, Users_Digits))  'slA5
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "Pur" & MP1 & "6").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(17) & " = " & Math.Round(MPrice, Users_Digits))  'slA6
                    'PurF
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "PurF" & Val(MP1) + 1 & "1").ToString) * MSolM
                    ' Val(MP1) + 1 comes before the trailing index, so MP1 "0" reads PurF11 and
                    ' PurF12, and MP1 "1" reads PurF21 and PurF22.
                    List1.Items.Add(UnitPrice1(18) & " = " & Math.Round(MPrice, Users_Digits))  'PurF1
                    MPrice = Val(DS.Tables("StockAB").Rows(0)(MPriceV & "PurF" & Val(MP1) + 1 & "2").ToString) * MSolM
                    List1.Items.Add(UnitPrice1(19) & " = " & Math.Round(MPrice, Users_Digits))  'PurF2
                End If

                'أسعار المستندات
                If tCode <> "" And Users_Check(11) = True Then
                    ' Rows are sorted newest Date first, so Rows(0) is the latest document for
                    ' tCode and this item in tMoney, here also limited to customer type gStr1.
                    ' Since the query already restricts Money to tMoney, UPrice is shown without
                    ' the MSolM factor.
                    Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Replace(tCode, "'", "''") & "' And [CodeB] = '" & Replace(gStr, "'", "''") & "' And [Type] = '" & Replace(gStr1, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' Order By [Date] DESC", "Stock_D", DS)
                    If DS.Tables("Stock_D").Rows.Count > 0 AndAlso DS.Tables("Stock_D").Rows(0)("UPrice").ToString <> "" Then
                        ' The UPrice text is converted to Double implicitly on assignment.
                        MPrice = DS.Tables("Stock_D").Rows(0)("UPrice").ToString
                        List1.Items.Add(UnitPrice1(1) & " = " & Math.Round(MPrice, Users_Digits))  'الأخير
                    End If
                Else
                    If tCode <> "" And Users_Check(11) = False Then
                        ' Same lookup as above but without the Type filter, used when
                        ' Users_Check(11) is off.
                        Read_To_DataSet("Select * FROM [Stock_D] Where [CodeA] = '" & Replace(tCode, "'", "''") & "' And [CodeB] = '" & Replace(gStr, "'", "''") & "' And [Money] = '" & Replace(tMoney, "'", "''") & "' Order By [Date] DESC", "Stock_D", DS)
                        If DS.Tables("Stock_D").Rows.Count > 0 AndAlso DS.Tables("Stock_D").Rows(0)("UPrice").ToString <> "" Then
                            MPrice = DS.Tables("Stock_D").Rows(0)("UPrice").ToString
                            List1.Items.Add(UnitPrice1(1) & " = " & Math.Round(MPrice, Users_Digits))  'الأخير
                        End If
                    End If
                End If
            End If
            ' Empties the rows of every table held in DS.
            DS.Clear()
            ' Preselects the first line; an empty list raises an error that the handler skips.
            List1.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' A double-click accepts the clicked line just as OK does.
    ''' </summary>
    Private Sub List1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles List1.MouseDoubleClick
        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub
End Class
