' Sizes and fills the invoice form FrmSN1, which has an item grid (DG1) and an accounting-entry
' grid (DG2). Auto_Size first calls Get_Fields to reload the saved column settings. It then
' stretches the form to fit FrmMain and moves or widens each control by the same change in size.
' Ref reloads one grid from the database through the shared Ds dataset and calls DG_Size after
' each fill, so the columns get widths and visibility. DG_Size(1) reads Width_List, so Get_Fields
' must have run before Ref(1).
Imports System.Data.SqlClient
Partial Public Class FrmSN1
    Inherits System.Windows.Forms.Form

#Region "Auto_Size"
    ''' <summary>
    ''' Moves and resizes controls by the change in form size (DW, DH), not by absolute positions. A
    ''' second call on a form that already fits gives DW = DH = 0 and moves nothing. With On Error
    ''' Resume Next, a failing line is skipped and the remaining controls are still adjusted.
    ''' </summary>
    Private Sub Auto_Size()
        On Error Resume Next

        ' Loads Width_List and the caption lists before any grid sizing needs them.
        Get_Fields()

        Me.Top = 20
        Me.Left = 20

        Dim W, H, DW, DH As Integer

        ' The old size is captured before resizing so the change can be derived from it.
        W = Me.Width
        H = Me.Height

        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40

        ' Example: a form 800 wide next to a ToolStrip 1240 wide becomes 1200 wide, so DW = 400
        ' and a label at Left 500 moves to 900.
        DW = Me.Width - W
        DH = Me.Height - H

        'Second Frame Objects
        '*******Head
        Me.GroupBox2.Width = Me.GroupBox2.Width + DW
        ' Anchored to the bottom, so GroupBox3 moves down by DH while also widening by DW.
        Me.GroupBox3.Width = Me.GroupBox3.Width + DW
        Me.GroupBox3.Top = Me.GroupBox3.Top + DH

        Me.Label1.Left = Me.Label1.Left + DW
        Me.TSale.Left = Me.TSale.Left + DW
        Me.Label11.Left = Me.Label11.Left + DW
        Me.SCode.Left = Me.SCode.Left + DW
        Me.Label5.Left = Me.Label5.Left + DW
        Me.SName.Width = Me.SName.Width + DW
        Me.Label9.Left = Me.Label9.Left + DW
        Me.CCode.Left = Me.CCode.Left + DW
        Me.Label8.Left = Me.Label8.Left + DW
        Me.Customer.Width = Me.Customer.Width + DW
        '*******Body
        Me.TabControl1.Width = Me.TabControl1.Width + DW
        Me.TabControl1.Height = Me.TabControl1.Height + DH
        Me.DG1.Width = Me.DG1.Width + DW
        Me.DG1.Height = Me.DG1.Height + DH

        Me.CmdFields.Top = Me.CmdFields.Top + DH
        Me.CmdXls.Top = Me.CmdXls.Top + DH
        Me.CmdXls1.Top = Me.CmdXls1.Top + DH
        Me.CmdQty.Top = Me.CmdQty.Top + DH
        Me.CmdFind.Top = Me.CmdFind.Top + DH
        Me.CmdCMoney.Top = Me.CmdCMoney.Top + DH
        Me.CmdDel.Top = Me.CmdDel.Top + DH
        Me.CmdPast.Top = Me.CmdPast.Top + DH
        Me.CmdCut.Top = Me.CmdCut.Top + DH
        Me.CmdCopy.Top = Me.CmdCopy.Top + DH
        Me.CmdInsert.Top = Me.CmdInsert.Top + DH
        Me.CmdCDiscount.Top = Me.CmdCDiscount.Top + DH
        Me.Total.Top = Me.Total.Top + DH
        Me.SumNum.Top = Me.SumNum.Top + DH

        Me.Total.Left = Me.Total.Left + DW
        Me.SumNum.Left = Me.SumNum.Left + DW

        Me.DG2.Width = Me.DG2.Width + DW
        Me.DG2.Height = Me.DG2.Height + DH

        Me.Betwen.Top = Me.Betwen.Top + DH
        Me.Maden.Top = Me.Maden.Top + DH
        Me.Daen.Top = Me.Daen.Top + DH
        Me.Betwen.Left = Me.Betwen.Left + DW
        Me.Maden.Left = Me.Maden.Left + DW
        Me.Daen.Left = Me.Daen.Left + DW

        Me.Label20.Left = Me.Label20.Left + DW
        Me.SolH.Left = Me.SolH.Left + DW
        Me.Label19.Left = Me.Label19.Left + DW
        Me.SolOther.Left = Me.SolOther.Left + DW
        Me.Label24.Left = Me.Label24.Left + DW
        Me.SolD.Left = Me.SolD.Left + DW
        Me.Label21.Left = Me.Label21.Left + DW
        Me.SolPay.Left = Me.SolPay.Left + DW
        Me.Label18.Left = Me.Label18.Left + DW
        Me.SalesMan.Left = Me.SalesMan.Left + DW
        Me.Label17.Left = Me.Label17.Left + DW
        Me.Note.Width = Me.Note.Width + DW

        Me.CmdPrint.Top = Me.CmdPrint.Top + DH
        Me.CmdNew.Top = Me.CmdNew.Top + DH
        Me.CmdSave.Top = Me.CmdSave.Top + DH
        Me.CmdMaster.Top = Me.CmdMaster.Top + DH
        Me.CmdExp.Top = Me.CmdExp.Top + DH
        Me.CmdPart.Top = Me.CmdPart.Top + DH
        Me.CmdExit.Top = Me.CmdExit.Top + DH
        Me.CmdPrint.Left = Me.CmdPrint.Left + DW
        Me.CmdSave.Left = Me.CmdSave.Left + DW
        Me.CmdMaster.Left = Me.CmdMaster.Left + DW
        Me.CmdNew.Left = Me.CmdNew.Left + DW
        Me.CmdExp.Left = Me.CmdExp.Left + DW
        Me.CmdPart.Left = Me.CmdPart.Left + DW
        '*******Foot

        Me.SolNet.Left = Me.GroupBox2.Width / 2 - Me.SolNet.Width / 2
    End Sub
#End Region

#Region "DG_Size"
    ''' <summary>
    ''' Index 1 takes DG1's widths from Width_List by column position. Index 2 gives DG2 fixed
    ''' widths. Any other index changes nothing.
    ''' </summary>
    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next

        Dim I As Integer

        If Index = 1 Then
            With Me.DG1
                .Columns.Item(0).Width = Me.Width_List.Items.Item(0)
                .Columns.Item(1).Width = Me.Width_List.Items.Item(1)
                .Columns.Item(2).Width = Me.Width_List.Items.Item(2)
                ' A stored width of exactly 1 is used as a marker that column 3 fills the leftover
                ' grid width, not as a pixel width.
                If Me.Width_List.Items.Item(3) = 1 Then
                    .Columns.Item(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                Else
                    .Columns.Item(3).Width = Me.Width_List.Items.Item(3)
                End If
                ' Each Users_Check flag decides whether its column is shown with its stored width
                ' or hidden.
                If Users_Check(8) = True Then .Columns.Item(4).Width = Me.Width_List.Items.Item(4) Else .Columns.Item(4).Visible = False
                If Users_Check(7) = True Then .Columns.Item(5).Width = Me.Width_List.Items.Item(5) Else .Columns.Item(5).Visible = False
                If Users_Check(25) = True Then .Columns.Item(6).Width = Me.Width_List.Items.Item(6) Else .Columns.Item(6).Visible = False
                If Users_Check(26) = True Then .Columns.Item(7).Width = Me.Width_List.Items.Item(7) Else .Columns.Item(7).Visible = False
                .Columns.Item(8).Width = Me.Width_List.Items.Item(8)
                .Columns.Item(9).Width = Me.Width_List.Items.Item(9)
                If Users_Check(20) = True Then .Columns.Item(10).Width = Me.Width_List.Items.Item(10) Else .Columns.Item(10).Visible = False
                ' The Users_Check(17) column is shown only when NoInv holds one of four specific
                ' invoice-type captions. The same test is repeated for column 14.
                If Users_Check(17) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "إخراج أمانات") Then
                    .Columns.Item(11).Width = Me.Width_List.Items.Item(11)
                Else
                    .Columns.Item(11).Visible = False
                End If
                .Columns.Item(12).Width = Me.Width_List.Items.Item(12)
                .Columns.Item(13).Width = Me.Width_List.Items.Item(13)
                ' Column 14 also needs a stored entry at index 14 (Count > 14) that is not zero. A
                ' short or zero entry hides the column.
                If Users_Check(17) And (NoInv.Text = "مبيعات" Or NoInv.Text = "مبيعات نقدية" Or NoInv.Text = "مر.مبيعات" Or NoInv.Text = "إخراج أمانات") AndAlso Me.Width_List.Items.Count > 14 AndAlso Me.Width_List.Items.Item(14) <> 0 Then
                    .Columns.Item(14).Width = Me.Width_List.Items.Item(14)
                Else
                    .Columns.Item(14).Visible = False
                End If
                If Users_Check(16) = True Then
                    .Columns.Item(15).Width = Me.Width_List.Items.Item(15)
                Else
                    .Columns.Item(15).Visible = False
                End If
                If Users_Check(5) = True Then
                    .Columns.Item(16).Width = Me.Width_List.Items.Item(16)
                Else
                    .Columns.Item(16).Visible = False
                End If
                If Users_Check(6) = True Then
                    .Columns.Item(17).Width = Me.Width_List.Items.Item(17)
                Else
                    .Columns.Item(17).Visible = False
                End If
            End With
        ElseIf Index = 2 Then
            With Me.DG2
                .Columns.Item(0).Width = 100
                .Columns.Item(1).Width = 100
                .Columns.Item(2).Width = 90
                .Columns.Item(3).Width = 180
                .Columns.Item(6).Width = 100
                .Columns.Item(7).Width = 55
                .Columns.Item(7).Width = 60
                .Columns.Item(5).Visible = False
                .Columns.Item(8).Visible = False
                .Columns.Item(9).Visible = False
                ' Column 4 takes whatever width remains after the fixed columns.
                .Columns.Item(4).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
        End If
    End Sub
#End Region

#Region "Get_Fields"
    Private Sub Get_Fields()
        On Error Resume Next

        ' Clearing all four lists first stops repeated calls from appending duplicate entries.
        Me.Field_List.Items.Clear()
        Me.Width_List.Items.Clear()
        Me.Caption1_List.Items.Clear()
        Me.Caption2_List.Items.Clear()
        Dim ScrSaveName As String = ""
        ' Read_Records fills the four lists in parallel, so item n of each list describes the same
        ' column.
        Read_Records(ScrSaveName, Field_List, Caption1_List, Caption2_List, Width_List, 5)

    End Sub
#End Region

#Region "Ref"
    ''' <summary>
    ''' Empties the chosen grid, reloads its rows from the database and adds 50 blank rows for
    ''' entry. Index 1 loads the Stock_G lines for NumRec into DG1. Index 2 loads the ACC_E entries
    ''' for NumQ into DG2.
    ''' </summary>
    Private Sub Ref(ByVal Index As Integer)
        On Error Resume Next

        ' X counts rows written so far, starting at -1. Each branch uses it as both the grid row
        ' index and the dataset row index.
        Dim X As Integer = -1
        Dim I, K, M, N As Integer
        If Index = 1 Then
            With Me.DG1
                ' Headers 0 to 17 come from Caption2_List, so that list must hold at least 18
                ' entries.
                For i1 As Integer = 0 To 17
                    .Columns.Item(i1).HeaderText = CStr(Me.Caption2_List.Items(i1))
                Next

                ' The upper bound is read once, and each pass removes the current first row, which
                ' empties the grid.
                For K = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next K

                ' Clears any error left from earlier lines, so the check after Fill reports only a
                ' failure of the query itself.
                Err.Clear()
                If DatabaseType = True Then
                    ' Only rows with an empty TypeE are loaded, in Num order, so the grid shows
                    ' them in that stored sequence.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", GSQLConnection)
                    Adapt.Fill(Ds, "Stock_G")
                    If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Sub
                    ' Sizing runs after the fill, once the form state that DG_Size reads (such as
                    ' NoInv) is set.
                    DG_Size(1)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [Stock_G] Where [Number] = " & NumRec & " And [TypeE] = '' Order By [Num]", AccessConnection)
                    AAdapt.Fill(Ds, "Stock_G")
                    If Err.Number <> 0 Then MsgBox(Err.Description) : Exit Sub
                    DG_Size(1)
                End If

                ' Copies each dataset row into a new grid row one cell at a time. Columns 0 to 17
                ' follow a fixed order of table fields.
                For I = 1 To Ds.Tables("Stock_G").Rows.Count
                    .RowCount += 1
                    X = X + 1
                    .Item(0, X).Value = Ds.Tables("Stock_G").Rows(X)("Stock").ToString
                    .Item(1, X).Value = Ds.Tables("Stock_G").Rows(X)("Group").ToString
                    .Item(2, X).Value = Ds.Tables("Stock_G").Rows(X)("Code").ToString
                    .Item(3, X).Value = Ds.Tables("Stock_G").Rows(X)("Name").ToString
                    .Item(4, X).Value = Ds.Tables("Stock_G").Rows(X)("BarCode").ToString
                    .Item(5, X).Value = Ds.Tables("Stock_G").Rows(X)("Serial").ToString
                    .Item(6, X).Value = Ds.Tables("Stock_G").Rows(X)("Mensure").ToString
                    .Item(7, X).Value = Ds.Tables("Stock_G").Rows(X)("Color").ToString
                    .Item(8, X).Value = Ds.Tables("Stock_G").Rows(X)("Qty").ToString
                    .Item(9, X).Value = Ds.Tables("Stock_G").Rows(X)("Type").ToString
                    .Item(10, X).Value = Ds.Tables("Stock_G").Rows(X)("Discount").ToString
                    .Item(11, X).Value = Ds.Tables("Stock_G").Rows(X)("VAT").ToString
                    .Item(12, X).Value = Ds.Tables("Stock_G").Rows(X)("UPrice").ToString
                    .Item(13, X).Value = Ds.Tables("Stock_G").Rows(X)("Total").ToString
                    .Item(14, X).Value = Ds.Tables("Stock_G").Rows(X)("TVAT").ToString
                    .Item(15, X).Value = Ds.Tables("Stock_G").Rows(X)("Note").ToString
                    ' The date is parsed from its text form and shown as yyyy/MM/dd.
                    .Item(16, X).Value = Format(CDate(Ds.Tables("Stock_G").Rows(X)("Date1").ToString), "yyyy/MM/dd")
                    .Item(17, X).Value = Format(CDate(Ds.Tables("Stock_G").Rows(X)("Date2").ToString), "yyyy/MM/dd")
                    ' Lets the form repaint and handle input while many rows are copied.
                    Application.DoEvents()
                Next
                ' Leaves 50 empty rows below the loaded data for new lines.
                .RowCount += 50
                ' Fill adds to an existing table, so clearing it keeps the next Ref call from
                ' showing these rows again.
                Call Ds.Tables("Stock_G").Clear()
            End With
        ElseIf Index = 2 Then
            With Me.DG2
                ' Empties DG2 the same way DG1 is emptied above.
                For N = 0 To .RowCount - 1
                    .Rows.RemoveAt(0)
                Next N

                If DatabaseType = True Then
                    ' Selects all ACC_E entries whose Number matches NumQ, in Num order.
                    Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", GSQLConnection)
                    Adapt.Fill(Ds, "ACC_E")
                    DG_Size(2)
                Else
                    AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM [ACC_E] Where [Number] = " & NumQ & " Order By [Num]", AccessConnection)
                    AAdapt.Fill(Ds, "ACC_E")
                    DG_Size(2)
                End If

                ' X is still -1 here because only the other branch advances it, so rows fill from
                ' 0.
                For M = 1 To Ds.Tables("ACC_E").Rows.Count
                    .RowCount += 1
                    X = X + 1
                    .Item(0, X).Value = Ds.Tables("ACC_E").Rows(X)("Maden").ToString
                    .Item(1, X).Value = Ds.Tables("ACC_E").Rows(X)("Daen").ToString
                    .Item(2, X).Value = Ds.Tables("ACC_E").Rows(X)("Code").ToString
                    .Item(3, X).Value = Ds.Tables("ACC_E").Rows(X)("Name").ToString
                    .Item(4, X).Value = Ds.Tables("ACC_E").Rows(X)("Note").ToString
                    .Item(5, X).Value = Ds.Tables("ACC_E").Rows(X)("SNumDoc").ToString
                    ' An entry whose Money text equals SMoney.Text shows blanks in columns 6 and
                    ' 7. Any other entry shows its Money and SolM values.
                    If Ds.Tables("ACC_E").Rows(X)("Money").ToString <> SMoney.Text Then
                        .Item(6, X).Value = Ds.Tables("ACC_E").Rows(X)("Money").ToString
                        .Item(7, X).Value = Ds.Tables("ACC_E").Rows(X)("SolM").ToString
                    Else
                        .Item(6, X).Value = ""
                        .Item(7, X).Value = ""
                    End If
                    ' Columns 8 and 9 are filled even though DG_Size(2) hides them, so their
                    ' values stay with each row.
                    .Item(8, X).Value = Ds.Tables("ACC_E").Rows(X)("RMoney").ToString
                    .Item(9, X).Value = Ds.Tables("ACC_E").Rows(X)("NumDoc").ToString
                    .Item(10, X).Value = Ds.Tables("ACC_E").Rows(X)("NumInv").ToString
                    Application.DoEvents()
                Next M
                .RowCount += 50
                ' Clears the ACC_E table so the next fill starts empty.
                Call Ds.Tables("ACC_E").Clear()
            End With
        End If
    End Sub
#End Region
End Class
