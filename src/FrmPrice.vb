''' <summary>
''' Shows a list of prices for one stock item, converted into the document's currency, and lets the
''' user confirm one with OK or a double-click. On load it reads the item row from Stock_A by gStr.
''' When the item's Money differs from tMoney, it looks up that currency's SolM in ACC_Y and divides
''' it by tSolM to get a factor. Sale and purchase columns are scaled by that factor, optionally
''' raised by the item VAT, rounded to Users_Digits and added as labelled entries; each group
''' appears only when its Users_CheckL flag is True. When tCode is set, the latest unit price from
''' Stock_D is appended, and the shared DataSet is emptied at the end.
''' </summary>
Public Class FrmPrice
    ''' <summary>
    ''' Shared by every query in the load; each Fill creates or appends to a table named after its
    ''' source, so a table's rows must be cleared before it is filled again.
    ''' </summary>
    Dim DS As New DataSet
    Dim Adapt As New SqlClient.SqlDataAdapter
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' Sets the result that ShowDialog returns to the caller; closing the modal form hands it
        ' back.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub FrmPrice_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any statement that raises an error is skipped, and loading goes on with the next
        ' statement instead of stopping.
        On Error Resume Next
        List1.Items.Clear()
        ' Starts the factor at tSolM, so when the item already uses tMoney the later division
        ' gives exactly 1.
        MSolM = tSolM
        ' When DatabaseType is True, the SQL Server connection with named parameters is used;
        ' otherwise the Access connection with positional ? markers is used. Every query below
        ' follows this split.
        If DatabaseType = True Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_A] Where [Code] = @Code", GSQLConnection)
            ' Appending an empty string turns Nothing into "", so the parameter gets a string
            ' value.
            Adapt.SelectCommand.Parameters.AddWithValue("@Code", gStr & "")
            Adapt.Fill(DS, "Stock_A")
            Adapt.Dispose()
        Else
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_A] Where [Code] = ?", AccessConnection)
            ' OleDb binds parameters by position, so this name is not used for matching; only the
            ' order in which parameters are added counts.
            AAdapt.SelectCommand.Parameters.AddWithValue("@Code", gStr & "")
            AAdapt.Fill(DS, "Stock_A")
            AAdapt.Dispose()
        End If
        ' If no Stock_A row matches gStr, nothing is listed.
        If DS.Tables("Stock_A").Rows.Count > 0 Then
            ' The rate is looked up only when the item's currency differs from tMoney; otherwise
            ' MSolM stays tSolM.
            If DS.Tables("Stock_A").Rows(0).Item("Money").ToString <> tMoney Then
                If DatabaseType = True Then
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = @Money", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    Adapt.Fill(DS, "ACC_Y")
                    Adapt.Dispose()
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = ?", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Money", DS.Tables("Stock_A").Rows(0).Item("Money").ToString)
                    AAdapt.Fill(DS, "ACC_Y")
                    AAdapt.Dispose()
                End If
                ' If no ACC_Y row matches, MSolM keeps tSolM and the factor ends up as 1.
                If DS.Tables("ACC_Y").Rows.Count > 0 Then
                    MSolM = CDbl(DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString)
                End If
                ' Clears the rows so that a later Fill into ACC_Y does not append to old ones.
                DS.Tables("ACC_Y").Clear()
            End If
            ' Conversion factor from item currency to document currency, kept unrounded, e.g. 3 /
            ' 1.5 = 2, or 1 / 3; each converted price is rounded when shown.
            MSolM = MSolM / tSolM
            Dim W1 As String
            ' W1 picks the column set: "1" reads the columns with 1 after the prefix, such as
            ' Sale11 to Sale16, when Type2 equals gStr1; otherwise "0" reads Sale01 to Sale06 and
            ' the matching Pur columns.
            If DS.Tables("Stock_A").Rows(0).Item("Type2").ToString = gStr1 Then
                W1 = "1"
            Else
                W1 = "0"
            End If
            Dim WPrice As Double
            If Users_CheckL(18) = True Then
                ' Val gives 0 for empty or non-numeric text. Example: with Sale01 = 100 and a
                ' factor of 2, WPrice is 200; with VAT 10 and Users_Check(17) True, the next step
                ' adds 20 to give 220, shown rounded to Users_Digits.
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & W1 & "1").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("جملة = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & W1 & "2").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("نصف جملة = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & W1 & "3").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("موزع = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & W1 & "4").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("تصدير = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & W1 & "5").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("مفرق = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Sale" & W1 & "6").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("المستهلك = " & Math.Round(WPrice, Users_Digits))
                ' Here + binds tighter than &, so W1 is added to 1 as a number: W1 "0" reads
                ' LSale1 and W1 "1" reads LSale2. The OSale, WSale and ASale columns below follow
                ' the same rule.
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("LSale" & W1 + 1).ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("آخر سعر مبيع = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("OSale" & W1 + 1).ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("أعلى سعر مبيع = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("WSale" & W1 + 1).ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("أدنى سعر مبيع = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("ASale" & W1 + 1).ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("وسطي سعر المبيع = " & Math.Round(WPrice, Users_Digits))
            End If
            ' Purchase and cost columns use the same W1 selection, factor and VAT step as the sale
            ' columns.
            If Users_CheckL(17) = True Then
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & W1 & "1").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("آخر سعر شراء = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & W1 & "2").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("آخر سعر تكلفة = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & W1 & "3").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("أعلى سعر تكلفة = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & W1 & "4").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("وسطي التكلفة = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & W1 & "5").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("أدنى سعر تكلفة = " & Math.Round(WPrice, Users_Digits))
                WPrice = Val(DS.Tables("Stock_A").Rows(0).Item("Pur" & W1 & "6").ToString) * MSolM
                If Users_Check(17) = True Then WPrice = WPrice + WPrice * Val(DS.Tables("Stock_A").Rows(0).Item("VAT").ToString) / 100
                List1.Items.Add("سعر تكلفة ثابت = " & Math.Round(WPrice, Users_Digits))
            End If
            ' The last traded price needs tCode; without it this entry is left out.
            If tCode <> "" Then
                If DatabaseType = True Then
                    ' Rows are filtered to tMoney and sorted newest first, so row 0 holds the
                    ' latest price. That price is shown as stored, with no factor or VAT applied.
                    Adapt = New SqlClient.SqlDataAdapter("Select * FROM [Stock_D] Where [CodeA] = @CodeA And [CodeB] = @CodeB And [Type] = @Type And [Money] = @Money Order By [Date] DESC", GSQLConnection)
                    Adapt.SelectCommand.Parameters.AddWithValue("@CodeA", tCode & "")
                    Adapt.SelectCommand.Parameters.AddWithValue("@CodeB", gStr & "")
                    Adapt.SelectCommand.Parameters.AddWithValue("@Type", gStr1 & "")
                    Adapt.SelectCommand.Parameters.AddWithValue("@Money", tMoney & "")
                    Adapt.Fill(DS, "Stock_D")
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("Select * FROM [Stock_D] Where [CodeA] = ? And [CodeB] = ? And [Type] = ? And [Money] = ? Order By [Date] DESC", AccessConnection)
                    AAdapt.SelectCommand.Parameters.AddWithValue("@CodeA", tCode & "")
                    AAdapt.SelectCommand.Parameters.AddWithValue("@CodeB", gStr & "")
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Type", gStr1 & "")
                    AAdapt.SelectCommand.Parameters.AddWithValue("@Money", tMoney & "")
                    AAdapt.Fill(DS, "Stock_D")
                End If
                ' An empty UPrice is skipped rather than shown.
                If DS.Tables("Stock_D").Rows.Count > 0 AndAlso DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString <> "" Then
                    WPrice = DS.Tables("Stock_D").Rows(0).Item("UPrice").ToString
                    List1.Items.Add("آخر سعر = " & Math.Round(WPrice, Users_Digits))
                End If
            End If
        End If
        ' Removes the rows of every table in DS but keeps the tables, so DS starts empty if
        ' loading runs again.
        DS.Clear()
        ' Selects the first entry; with an empty list this raises an error, which On Error Resume
        ' Next skips.
        List1.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' A double-click confirms the current selection in the same way as OK.
    ''' </summary>
    Private Sub List1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles List1.MouseDoubleClick
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
