Imports ACCOUNT.MdlConnection
Partial Public Class FrmCNE1
    Inherits Form

    Private Sub CmdRestore_Click(sender As System.Object, e As System.EventArgs) Handles CmdRestore.Click
        Dim RS_Temp As New ADODB.Recordset
        Dim RS_Emp_Temp As New ADODB.Recordset
        Dim RS_Users_Right_Temp As New ADODB.Recordset
        Dim RS_Others_Temp As New ADODB.Recordset
        If dbTemp.State = 1 Then dbTemp.Close()
        FrmMain.OpenFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.SafeFileName <> "" Then
            Try
                Cursor = Cursors.WaitCursor
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.OpenFileDialog1.FileName, "", "", -1)
                Open_Rec(dbTemp, RS_Temp, "Select * From [Users]")
                Open_Rec(dbTemp, RS_Emp_Temp, "Select * From [Emp_Users]")
                Open_Rec(dbTemp, RS_Users_Right_Temp, "Select * From [Constants]")
                Open_Rec(dbTemp, RS_Others_Temp, "Select * From [Others]")
                DeleteData("Users", "")
                DeleteData("Emp_Users", "")
                DeleteData("Others", "")
                DeleteData("Constants", "")
                DeleteData("ACC_T", " Where T_UUID = '-110' Or T_UUID = '-109' Or T_UUID = '-6' Or T_UUID = '-5' Or T_UUID = '-4' Or T_UUID = '-3' Or T_UUID = '0'")
                While RS_Temp.EOF = False And RS_Emp_Temp.EOF = False And RS_Users_Right_Temp.EOF = False And RS_Others_Temp.EOF = False
                    Dim Ssql As String = ""
                    NumRec = Add_Empty_Rec(2, "Users", 0, "", "", T_UUID)
                    NumRec = Add_Empty_Rec(6, "Others", 0, "", "", T_UUID)
                    NumRec = Add_Empty_Rec(4, "Constants", 0, "", "", T_UUID)
                    NumRec = Add_Empty_Rec(15, "Emp_Users", 0, "", "", T_UUID)
                    If DatabaseType = 1 Then
                        Ssql = ""
                        For i = 1 To 84
                            Ssql &= "[U" & i & "] = " & CBool(RS_Temp.Fields("U" & i).Value) & ", "
                        Next
                        UpDateData("Users", "[UserName] = '" & SqlText(RS_Temp.Fields("UserName").Value) & "', " & "[PassWord] = '" & SqlText(RS_Temp.Fields("Password").Value) & "', " & "[Code] = " & CBool(RS_Temp.Fields("Code").Value) & ", " & Ssql & "[U169] = " & CBool(RS_Temp.Fields("U169").Value), " Where [Number] = " & NumRec)
                        Ssql = ""
                        For i = 85 To 168
                            Ssql &= "[U" & i & "] = " & CBool(RS_Temp.Fields("U" & i).Value) & ", "
                        Next
                        UpDateData("Users", "[UserName] = '" & SqlText(RS_Temp.Fields("UserName").Value) & "', " & "[PassWord] = '" & SqlText(RS_Temp.Fields("Password").Value) & "', " & "[Code] = " & CBool(RS_Temp.Fields("Code").Value) & ", " & Ssql & "[U169] = " & CBool(RS_Temp.Fields("U169").Value), " Where [Number] = " & NumRec)
                        Ssql = ""
                        For i = 1 To 50
                            Ssql &= "[U" & i & "] = " & CBool(RS_Emp_Temp.Fields("U" & i).Value) & ", "
                        Next
                        UpDateData("Emp_Users", Ssql & "[U100] = " & CBool(RS_Emp_Temp.Fields("U100").Value), " Where [Number] = " & NumRec)
                        Ssql = ""
                        For i = 51 To 99
                            Ssql &= "[U" & i & "] = " & CBool(RS_Emp_Temp.Fields("U" & i).Value) & ", "
                        Next
                        UpDateData("Emp_Users", Ssql & "[U100] = " & CBool(RS_Emp_Temp.Fields("U100").Value), " Where [Number] = " & NumRec)
                    Else
                        Ssql = ""
                        For i = 1 To 168
                            Ssql &= "[U" & i & "] = '" & CBool(RS_Temp.Fields("U" & i).Value) & "', "
                        Next
                        UpDateData("Users", "[UserName] = '" & SqlText(RS_Temp.Fields("UserName").Value) & "', " & "[PassWord] = '" & SqlText(RS_Temp.Fields("Password").Value) & "', " & "[Code] = '" & CBool(RS_Temp.Fields("Code").Value) & "', " & Ssql & "[U169] = '" & CBool(RS_Temp.Fields("U169").Value) & "'", " Where [Number] = " & NumRec)
                        Ssql = ""
                        For i = 1 To 99
                            Ssql &= "[U" & i & "] = '" & CBool(RS_Emp_Temp.Fields("U" & i).Value) & "', "
                        Next
                        UpDateData("Emp_Users", Ssql & "[U100] = '" & CBool(RS_Emp_Temp.Fields("U100").Value) & "'", " Where [Number] = " & NumRec)
                    End If
                    Ssql = ""
                    For i = 0 To 39
                        If DatabaseType = 1 Then
                            Ssql &= "[Check" & i & "] = " & CBool(RS_Users_Right_Temp.Fields("Check" & i).Value) & ", "
                        Else
                            Ssql &= "[Check" & i & "] = '" & CBool(RS_Users_Right_Temp.Fields("Check" & i).Value) & "', "
                        End If
                    Next
                    UpDateData("Constants", Ssql & "[Stock] = '" & SqlText(RS_Users_Right_Temp.Fields("Stock").Value) & "', " & "[SGroup] = '" & SqlText(RS_Users_Right_Temp.Fields("SGroup").Value) & "', " & "[Kind] = '" & SqlText(RS_Users_Right_Temp.Fields("Kind").Value) & "', " & "[Money] = '" & SqlText(RS_Users_Right_Temp.Fields("Money").Value) & "', " & "[SalePrice] = '" & SqlText(RS_Users_Right_Temp.Fields("SalePrice").Value) & "', " & "[SalePriceE] = '" & SqlText(RS_Users_Right_Temp.Fields("SalePriceE").Value) & "', " & "[PurPrice] = '" & SqlText(RS_Users_Right_Temp.Fields("PurPrice").Value) & "', " & "[PurPriceE] = '" & SqlText(RS_Users_Right_Temp.Fields("PurPriceE").Value) & "', " & "[Code1] = '" & SqlText(RS_Users_Right_Temp.Fields("Code1").Value) & "', " & "[Name1] = '" & SqlText(RS_Users_Right_Temp.Fields("Name1").Value) & "', " & "[Code2] = '" & SqlText(RS_Users_Right_Temp.Fields("Code2").Value) & "', " & "[Name2] = '" & SqlText(RS_Users_Right_Temp.Fields("Name2").Value) & "', " & "[Code3] = '" & SqlText(RS_Users_Right_Temp.Fields("Code3").Value) & "', " & "[Name3] = '" & SqlText(RS_Users_Right_Temp.Fields("Name3").Value) & "', " & "[Code4] = '" & SqlText(RS_Users_Right_Temp.Fields("Code4").Value) & "', " & "[Name4] = '" & SqlText(RS_Users_Right_Temp.Fields("Name4").Value) & "', " & "[Code5] = '" & SqlText(RS_Users_Right_Temp.Fields("Code5").Value) & "', " & "[Name5] = '" & SqlText(RS_Users_Right_Temp.Fields("Name5").Value) & "', " & "[Code6] = '" & SqlText(RS_Users_Right_Temp.Fields("Code6").Value) & "', " & "[Name6] = '" & SqlText(RS_Users_Right_Temp.Fields("Name6").Value) & "', " & "[Code7] = '" & SqlText(RS_Users_Right_Temp.Fields("Code7").Value) & "', " & "[Name7] = '" & SqlText(RS_Users_Right_Temp.Fields("Name7").Value) & "', " & "[Code8] = '" & SqlText(RS_Users_Right_Temp.Fields("Code8").Value) & "', " & "[Name8] = '" & SqlText(RS_Users_Right_Temp.Fields("Name8").Value) & "', " & "[Code9] = '" & SqlText(RS_Users_Right_Temp.Fields("Code9").Value) & "', " & "[Name9] = '" & SqlText(RS_Users_Right_Temp.Fields("Name9").Value) & "', " & "[Code10] = '" & SqlText(RS_Users_Right_Temp.Fields("Code10").Value) & "', " & "[Name10] = '" & SqlText(RS_Users_Right_Temp.Fields("Name10").Value) & "', " & "[Code11] = '" & SqlText(RS_Users_Right_Temp.Fields("Code11").Value) & "', " & "[Name11] = '" & SqlText(RS_Users_Right_Temp.Fields("Name11").Value) & "', " & "[Code12] = '" & SqlText(RS_Users_Right_Temp.Fields("Code12").Value) & "', " & "[Name12] = '" & SqlText(RS_Users_Right_Temp.Fields("Name12").Value) & "', " & "[Code13] = '" & SqlText(RS_Users_Right_Temp.Fields("Code13").Value) & "', " & "[Name13] = '" & SqlText(RS_Users_Right_Temp.Fields("Name13").Value) & "', " & "[Code14] = '" & SqlText(RS_Users_Right_Temp.Fields("Code14").Value) & "', " & "[Name14] = '" & SqlText(RS_Users_Right_Temp.Fields("Name14").Value) & "', " & "[NumCode1] = " & RS_Users_Right_Temp.Fields("NumCode1").Value & ", " & "[NumCode2] = " & RS_Users_Right_Temp.Fields("NumCode2").Value & ", " & "[NumCode3] = " & RS_Users_Right_Temp.Fields("NumCode3").Value & ", " & "[NumCode4] = " & RS_Users_Right_Temp.Fields("NumCode4").Value & ", " & "[NumCode5] = " & RS_Users_Right_Temp.Fields("NumCode5").Value & ", " & "[NumCode6] = " & RS_Users_Right_Temp.Fields("NumCode6").Value & ", " & "[NumCode7] = " & RS_Users_Right_Temp.Fields("NumCode7").Value & ", " & "[NumCode8] = " & RS_Users_Right_Temp.Fields("NumCode8").Value & ", " & "[NumCode9] = " & RS_Users_Right_Temp.Fields("NumCode9").Value & ", " & "[NumCode10] = " & RS_Users_Right_Temp.Fields("NumCode10").Value & ", " & "[NumCode11] = " & RS_Users_Right_Temp.Fields("NumCode11").Value & ", " & "[NumCode12] = " & RS_Users_Right_Temp.Fields("NumCode12").Value & ", " & "[NumCode13] = " & RS_Users_Right_Temp.Fields("NumCode13").Value & ", " & "[NumCode14] = " & RS_Users_Right_Temp.Fields("NumCode14").Value & ", " & "[UserName] = '" & SqlText(RS_Users_Right_Temp.Fields("UserName").Value) & "', " & "[Title1] = '" & SqlText(RS_Users_Right_Temp.Fields("Title1").Value) & "', " & "[Title2] = '" & SqlText(RS_Users_Right_Temp.Fields("Title2").Value) & "', " & "[Title3] = '" & SqlText(RS_Users_Right_Temp.Fields("Title3").Value) & "', " & "[Digits] = " & RS_Users_Right_Temp.Fields("Digits").Value & ", " & "[SDataBase] = '" & SqlText(RS_Users_Right_Temp.Fields("SDataBase").Value) & "'", " Where [Number] = " & NumRec)
                    UpDateData("Others", "[Text01] = '" & SqlText(RS_Others_Temp.Fields("Text01").Value) & "', " & "[Text02] = '" & SqlText(RS_Others_Temp.Fields("Text02").Value) & "', " & "[Text03] = '" & SqlText(RS_Others_Temp.Fields("Text03").Value) & "', " & "[Text04] = '" & SqlText(RS_Others_Temp.Fields("Text04").Value) & "', " & "[Text05] = '" & SqlText(RS_Others_Temp.Fields("Text05").Value) & "', " & "[Text06] = '" & SqlText(RS_Others_Temp.Fields("Text06").Value) & "', " & "[Text07] = '" & SqlText(RS_Others_Temp.Fields("Text07").Value) & "', " & "[Text08] = '" & SqlText(RS_Others_Temp.Fields("Text08").Value) & "', " & "[Text09] = '" & SqlText(RS_Others_Temp.Fields("Text09").Value) & "', " & "[Text10] = '" & SqlText(RS_Others_Temp.Fields("Text10").Value) & "', " & "[Text11] = '" & SqlText(RS_Others_Temp.Fields("Text11").Value) & "', " & "[Text12] = '" & SqlText(RS_Others_Temp.Fields("Text12").Value) & "', " & "[Text13] = '" & SqlText(RS_Others_Temp.Fields("Text13").Value) & "', " & "[Text14] = '" & SqlText(RS_Others_Temp.Fields("Text14").Value) & "', " & "[Text15] = '" & SqlText(RS_Others_Temp.Fields("Text15").Value) & "', " & "[Text16] = '" & SqlText(RS_Others_Temp.Fields("Text16").Value) & "', " & "[Text17] = '" & SqlText(RS_Others_Temp.Fields("Text17").Value) & "', " & "[Text18] = '" & SqlText(RS_Others_Temp.Fields("Text18").Value) & "', " & "[Text19] = '" & SqlText(RS_Others_Temp.Fields("Text19").Value) & "', " & "[Text20] = '" & SqlText(RS_Others_Temp.Fields("Text20").Value) & "'", " Where [Number] = " & NumRec)
                    RS_Temp.MoveNext()
                    RS_Emp_Temp.MoveNext()
                    RS_Users_Right_Temp.MoveNext()
                    RS_Others_Temp.MoveNext()
                    Application.DoEvents()
                End While
                RS_Temp.Close()
                RS_Emp_Temp.Close()
                RS_Users_Right_Temp.Close()
                RS_Others_Temp.Close()
                Open_Rec(dbTemp, RS_Temp, "Select * From [ACC_T] Order By [Amount], [NumK], [Num]")
                While RS_Temp.EOF = False
                    InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" & SqlText(RS_Temp.Fields("T_UUID").Value) & "', " & RS_Temp.Fields("Num").Value & ", " & RS_Temp.Fields("NumK").Value & ", '" & SqlText(RS_Temp.Fields("NumDoc").Value) & "', " & RS_Temp.Fields("Amount").Value & ", '" & SqlText(RS_Temp.Fields("Note").Value) & "'")
                    RS_Temp.MoveNext()
                    Application.DoEvents()
                End While
                UpDateData("ACC_T", "[Note] = '" & Ver_Number & "'", " Where T_UUID = '-109'")
                RS_Temp.Close()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, STitle)
                If RS_Temp.State = 1 Then RS_Temp.Close()
                If RS_Emp_Temp.State = 1 Then RS_Emp_Temp.Close()
                If RS_Users_Right_Temp.State = 1 Then RS_Users_Right_Temp.Close()
                If RS_Others_Temp.State = 1 Then RS_Others_Temp.Close()
                If dbTemp.State = 1 Then dbTemp.Close()
            Finally
                If dbTemp.State = 1 Then dbTemp.Close()
            End Try
            Cursor = Cursors.Default
            Read_Users()
            Users_List.SelectedIndex = 0
        End If
    End Sub
End Class
