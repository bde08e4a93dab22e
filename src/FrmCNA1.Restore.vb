' Restores user, permission, constant and settings tables from an Access backup file into the
' working database. The click handler opens the chosen .MDB through dbTemp with Jet and reads four
' backup tables into recordsets. It then empties the matching live tables and walks the four
' recordsets in step, adding an empty record per table and filling it with UPDATE statements built
' as SQL text. All backup ACC_T rows are then copied by INSERT, and one row's Note is restamped.
' SqlText and SqlNumber turn each backup value into a SQL literal, and any failure is caught,
' shown to the user, and the connection closed.
Imports System.Data.SqlClient
Imports ADODB

Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common


Partial Public Class FrmCNA1

    ''' <summary>
    ''' Runs in stages: pick the backup, open it and its four source tables, clear the live tables,
    ''' copy rows across in lockstep, copy ACC_T, then reload the user list. Reads go through
    ''' dbTemp, while writes go through DeleteData, Add_Empty_Rec, UpDateData and InsertData.
    ''' </summary>
    Private Sub CmdRestore_Click(sender As Object, e As EventArgs) Handles CmdRestore.Click
        Dim RSP = New ADODB.Recordset
        Dim RSE = New ADODB.Recordset
        Dim RSC = New ADODB.Recordset
        Dim RSO = New ADODB.Recordset
        Dim SqlStr As String = ""
        ' dbTemp must be closed before it is reopened on the chosen file, since an ADODB
        ' connection that is already open cannot be opened again.
        If dbTemp.State = 1 Then dbTemp.Close()
        FrmMain.OpenFileDialog1.Filter = "Microsoft Office Access Files (*.MDB) | *.MDB"
        ' Clearing FileName first means a cancelled dialog leaves SafeFileName empty, so the check
        ' below skips the whole restore.
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.Title = LMessage(5)
        FrmMain.OpenFileDialog1.InitialDirectory = ""
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.ShowDialog()

        If Not FrmMain.OpenFileDialog1.SafeFileName = "" Then
            Try
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FrmMain.OpenFileDialog1.FileName, "", "", -1)
                ' The reads happen before the deletes below, so an exception from these opens
                ' reaches the Catch with the live tables untouched.
                Open_Rec(dbTemp, RSP, "Select * From [Users]")
                Open_Rec(dbTemp, RSE, "Select * From [Emp_Users]")
                Open_Rec(dbTemp, RSC, "Select * From [Constants]")
                Open_Rec(dbTemp, RSO, "Select * From [Others]")
                DeleteData("Users", "")
                DeleteData("Emp_Users", "")
                DeleteData("Others", "")
                DeleteData("Constants", "")
                ' ACC_T is only cleared for these seven T_UUID values, so other ACC_T rows stay
                ' and the backup's ACC_T rows are added to them at the end.
                DeleteData("ACC_T", " Where T_UUID = '-110' Or T_UUID = '-109' Or T_UUID = '-6' Or T_UUID = '-5' Or T_UUID = '-4' Or T_UUID = '-3' Or T_UUID = '0'")
                ' The loop stops as soon as any one recordset reaches EOF. If the backup has 3
                ' Users rows and 2 Constants rows, only 2 passes run and the third user is not
                ' restored.
                While Not RSP.EOF And Not RSE.EOF And Not RSC.EOF And Not RSO.EOF
                    SqlStr = ""
                    ' Each pass adds one empty row to each of the four tables. NumRec is
                    ' overwritten each time, so every Where clause in this pass uses the value
                    ' returned by the Emp_Users call.
                    NumRec = Add_Empty_Rec(Tables.Users, "Users", 0, "", "", T_UUID)
                    NumRec = Add_Empty_Rec(Tables.Constants, "Others", 0, "", "", T_UUID)
                    NumRec = Add_Empty_Rec(Tables.CST_constants, "Constants", 0, "", "", T_UUID)
                    NumRec = Add_Empty_Rec(Tables.Emp_Users, "Emp_Users", 0, "", "", T_UUID)
                    ' With DatabaseType 1 the Boolean values go in bare, as True or False.
                    ' Otherwise they are quoted as the strings 'True' and 'False', which is the
                    ' text CBool values convert to.
                    If DatabaseType = 1 Then
                        SqlStr = ""
                        For i = 1 To 84
                            SqlStr &= "[U" & i & "] = " & CBool(RSP("U" & i).Value) & ", "
                        Next
                        ' The 168 Users flags are written in two UPDATE statements of 84 each.
                        ' Both statements also set UserName, PassWord, Code and U169, so the
                        ' second one repeats those four assignments with the same values.
                        UpDateData("Users", "[UserName] = '" & SqlText(RSP("UserName").Value) & "', " & "[PassWord] = '" & SqlText(RSP("Password").Value) & "', " & "[Code] = " & CBool(RSP("Code").Value) & ", " & SqlStr & "[U169] = " & CBool(RSP("U169").Value), " Where [Number] = " & NumRec)
                        SqlStr = ""
                        For i = 85 To 168
                            SqlStr &= "[U" & i & "] = " & CBool(RSP("U" & i).Value) & ", "
                        Next
                        UpDateData("Users", "[UserName] = '" & SqlText(RSP("UserName").Value) & "', " & "[PassWord] = '" & SqlText(RSP("Password").Value) & "', " & "[Code] = " & CBool(RSP("Code").Value) & ", " & SqlStr & "[U169] = " & CBool(RSP("U169").Value), " Where [Number] = " & NumRec)
                        SqlStr = ""
                        For i = 1 To 50
                            SqlStr &= "[U" & i & "] = " & CBool(RSE("U" & i).Value) & ", "
                        Next
                        ' Emp_Users flags are split the same way, U1 to U50 and then U51 to U99,
                        ' with each statement ending with U100.
                        UpDateData("Emp_Users", SqlStr & "[U100] = " & CBool(RSE("U100").Value), " Where [Number] = " & NumRec)
                        SqlStr = ""
                        For i = 51 To 99
                            SqlStr &= "[U" & i & "] = " & CBool(RSE("U" & i).Value) & ", "
                        Next
                        UpDateData("Emp_Users", SqlStr & "[U100] = " & CBool(RSE("U100").Value), " Where [Number] = " & NumRec)
                    Else
                        ' Here a single statement carries all 168 Users flags plus the four shared
                        ' fields.
                        SqlStr = ""
                        For i = 1 To 168
                            SqlStr &= "[U" & i & "] = '" & CBool(RSP("U" & i).Value) & "', "
                        Next
                        UpDateData("Users", "[UserName] = '" & SqlText(RSP("UserName").Value) & "', " & "[PassWord] = '" & SqlText(RSP("Password").Value) & "', " & "[Code] = '" & CBool(RSP("Code").Value) & "', " & SqlStr & "[U169] = '" & CBool(RSP("U169").Value) & "'", " Where [Number] = " & NumRec)
                        SqlStr = ""
                        For i = 1 To 99
                            SqlStr &= "[U" & i & "] = '" & CBool(RSE("U" & i).Value) & "', "
                        Next
                        UpDateData("Emp_Users", SqlStr & "[U100] = '" & CBool(RSE("U100").Value) & "'", " Where [Number] = " & NumRec)
                    End If

                    SqlStr = ""
                    ' Check0 to Check39 follow the same bare-or-quoted Boolean rule as the user
                    ' flags.
                    For i = 0 To 39
                        If DatabaseType = 1 Then
                            SqlStr &= "[Check" & i & "] = " & CBool(RSC("Check" & i).Value) & ", "
                        Else
                            SqlStr &= "[Check" & i & "] = '" & CBool(RSC("Check" & i).Value) & "', "
                        End If
                    Next

                    ' Text columns pass through SqlText and numeric ones through SqlNumber. A null
                    ' or non-numeric NumCode or Digits value makes SqlNumber throw, which ends the
                    ' restore partway through at the Catch below.
                    UpDateData("Constants", SqlStr & "[Stock] = '" & SqlText(RSC("Stock").Value) & "', " & "[SGroup] = '" & SqlText(RSC("SGroup").Value) & "', " & "[Kind] = '" & SqlText(RSC("Kind").Value) & "', " & "[Money] = '" & SqlText(RSC("Money").Value) & "', " & "[SalePrice] = '" & SqlText(RSC("SalePrice").Value) & "', " & "[SalePriceE] = '" & SqlText(RSC("SalePriceE").Value) & "', " & "[PurPrice] = '" & SqlText(RSC("PurPrice").Value) & "', " &
                                            "[PurPriceE] = '" & SqlText(RSC("PurPriceE").Value) & "', " & "[Code1] = '" & SqlText(RSC("Code1").Value) & "', " & "[Name1] = '" & SqlText(RSC("Name1").Value) & "', " & "[Code2] = '" & SqlText(RSC("Code2").Value) & "', " & "[Name2] = '" & SqlText(RSC("Name2").Value) & "', " & "[Code3] = '" & SqlText(RSC("Code3").Value) & "', " & "[Name3] = '" & SqlText(RSC("Name3").Value) & "', " & "[Code4] = '" & SqlText(RSC("Code4").Value) & "', " &
                                            "[Name4] = '" & SqlText(RSC("Name4").Value) & "', " & "[Code5] = '" & SqlText(RSC("Code5").Value) & "', " & "[Name5] = '" & SqlText(RSC("Name5").Value) & "', " & "[Code6] = '" & SqlText(RSC("Code6").Value) & "', " & "[Name6] = '" & SqlText(RSC("Name6").Value) & "', " & "[Code7] = '" & SqlText(RSC("Code7").Value) & "', " & "[Name7] = '" & SqlText(RSC("Name7").Value) & "', " & "[Code8] = '" & SqlText(RSC("Code8").Value) & "', " &
                                            "[Name8] = '" & SqlText(RSC("Name8").Value) & "', " & "[Code9] = '" & SqlText(RSC("Code9").Value) & "', " & "[Name9] = '" & SqlText(RSC("Name9").Value) & "', " & "[Code10] = '" & SqlText(RSC("Code10").Value) & "', " & "[Name10] = '" & SqlText(RSC("Name10").Value) & "', " & "[Code11] = '" & SqlText(RSC("Code11").Value) & "', " & "[Name11] = '" & SqlText(RSC("Name11").Value) & "', " & "[Code12] = '" & SqlText(RSC("Code12").Value) & "', " &
                                            "[Name12] = '" & SqlText(RSC("Name12").Value) & "', " & "[Code13] = '" & SqlText(RSC("Code13").Value) & "', " & "[Name13] = '" & SqlText(RSC("Name13").Value) & "', " & "[Code14] = '" & SqlText(RSC("Code14").Value) & "', " & "[Name14] = '" & SqlText(RSC("Name14").Value) & "', " & "[NumCode1] = " & SqlNumber(RSC("NumCode1").Value) & ", " & "[NumCode2] = " & SqlNumber(RSC("NumCode2").Value) & ", " & "[NumCode3] = " & SqlNumber(RSC("NumCode3").Value) & ", " &
                                            "[NumCode4] = " & SqlNumber(RSC("NumCode4").Value) & ", " & "[NumCode5] = " & SqlNumber(RSC("NumCode5").Value) & ", " & "[NumCode6] = " & SqlNumber(RSC("NumCode6").Value) & ", " & "[NumCode7] = " & SqlNumber(RSC("NumCode7").Value) & ", " & "[NumCode8] = " & SqlNumber(RSC("NumCode8").Value) & ", " & "[NumCode9] = " & SqlNumber(RSC("NumCode9").Value) & ", " & "[NumCode10] = " & SqlNumber(RSC("NumCode10").Value) & ", " &
                                            "[NumCode11] = " & SqlNumber(RSC("NumCode11").Value) & ", " & "[NumCode12] = " & SqlNumber(RSC("NumCode12").Value) & ", " & "[NumCode13] = " & SqlNumber(RSC("NumCode13").Value) & ", " & "[NumCode14] = " & SqlNumber(RSC("NumCode14").Value) & ", " & "[UserName] = '" & SqlText(RSC("UserName").Value) & "', " & "[Title1] = '" & SqlText(RSC("Title1").Value) & "', " & "[Title2] = '" & SqlText(RSC("Title2").Value) & "', " & "[Title3] = '" & SqlText(RSC("Title3").Value) & "', " &
                                            "[Digits] = " & SqlNumber(RSC("Digits").Value) & ", " & "[SDataBase] = '" & SqlText(RSC("SDataBase").Value) & "'", " Where [Number] = " & NumRec)
                    ' Others gets its twenty text columns, Text01 to Text20, copied as quoted
                    ' text.
                    UpDateData("Others", "[Text01] = '" & SqlText(RSO("Text01").Value) & "', " & "[Text02] = '" & SqlText(RSO("Text02").Value) & "', " & "[Text03] = '" & SqlText(RSO("Text03").Value) & "', " & "[Text04] = '" & SqlText(RSO("Text04").Value) & "', " & "[Text05] = '" & SqlText(RSO("Text05").Value) & "', " & "[Text06] = '" & SqlText(RSO("Text06").Value) & "', " & "[Text07] = '" & SqlText(RSO("Text07").Value) & "', " & "[Text08] = '" & SqlText(RSO("Text08").Value) & "', " & "[Text09] = '" & SqlText(RSO("Text09").Value) & "', " & "[Text10] = '" & SqlText(RSO("Text10").Value) & "', " & "[Text11] = '" & SqlText(RSO("Text11").Value) & "', " & "[Text12] = '" & SqlText(RSO("Text12").Value) & "', " & "[Text13] = '" & SqlText(RSO("Text13").Value) & "', " & "[Text14] = '" & SqlText(RSO("Text14").Value) & "', " & "[Text15] = '" & SqlText(RSO("Text15").Value) & "', " & "[Text16] = '" & SqlText(RSO("Text16").Value) & "', " & "[Text17] = '" & SqlText(RSO("Text17").Value) & "', " & "[Text18] = '" & SqlText(RSO("Text18").Value) & "', " & "[Text19] = '" & SqlText(RSO("Text19").Value) & "', " & "[Text20] = '" & SqlText(RSO("Text20").Value) & "'", " Where [Number] = " & NumRec)

                    ' All four cursors advance together, so row n of each backup table lands in
                    ' the same pass. DoEvents lets the form repaint during long copies.
                    RSP.MoveNext()
                    RSE.MoveNext()
                    RSC.MoveNext()
                    RSO.MoveNext()
                    Application.DoEvents()
                End While
                RSP.Close()
                RSE.Close()
                RSC.Close()
                RSO.Close()
                ' RSP is reused for ACC_T after being closed above. Ordering by Amount, NumK and
                ' Num fixes the order in which the rows are inserted.
                Open_Rec(dbTemp, RSP, "Select * From [ACC_T] Order By [Amount], [NumK], [Num]")
                While Not RSP.EOF
                    ' The fields are read by name, since the backup's ACC_T starts with its Id.
                    InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'" & SqlText(RSP("T_UUID").Value) & "', " & SqlNumber(RSP("Num").Value) & ", " & SqlNumber(RSP("NumK").Value) & ", '" & SqlText(RSP("NumDoc").Value) & "', " & SqlNumber(RSP("Amount").Value) & ", '" & SqlText(RSP("Note").Value) & "'")
                    RSP.MoveNext()
                    Application.DoEvents()
                End While
                ' After the copy, the row with T_UUID '-109' has its Note replaced by Ver_Number,
                ' so whatever Note the backup carried for that row is overwritten.
                UpDateData("ACC_T", "[Note] = '" & Ver_Number & "'", " Where T_UUID = '-109'")
                RSP.Close()
            Catch ex As Exception
                ' Any failure is shown in a message box, then each recordset that is still open is
                ' closed, along with the connection.
                MsgBox(ex.Message, 0, STitle)
                If RSP.State = 1 Then RSP.Close()
                If RSE.State = 1 Then RSE.Close()
                If RSC.State = 1 Then RSC.Close()
                If RSO.State = 1 Then RSO.Close()
                If dbTemp.State = 1 Then dbTemp.Close()
            Finally
                ' Closes dbTemp again whether or not the Try succeeded, so the backup file is not
                ' left open by either path.
                If dbTemp.State = 1 Then dbTemp.Close()
            End Try

            Me.Cursor = System.Windows.Forms.Cursors.Default
            ' The user list is reloaded and its first entry selected even after a failed restore,
            ' since these lines sit outside the Try.
            Read_Users()
            Users_List.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Turns any value into SQL text by doubling single quotes, so it's becomes it''s and the quote
    ''' cannot end the literal early. Convert.ToString maps Nothing and DBNull to an empty string,
    ''' so null fields are written as ''.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        Return Convert.ToString(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Returns a numeric SQL literal, or throws a FormatException, which the restore's Catch shows
    ''' to the user.
    ''' </summary>
    Private Function SqlNumber(ByVal value As Object) As String
        ' A null or DBNull value becomes empty text, which TryParse rejects, so a missing number
        ' is raised as an error rather than written as zero.
        Dim text As String = If(IsDBNull(value) OrElse value Is Nothing, "", CStr(value))
        Dim number As Double
        ' Parsing uses the current culture, matching the CStr call above. Under a culture with a
        ' comma decimal separator, the value 12.5 arrives as "12,5" and parses back to 12.5.
        If Not Double.TryParse(text, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.CurrentCulture, number) Then
            Throw New FormatException("Invalid numeric value: " & text)
        End If
        ' The parsed number is returned in invariant form, not as the original text, so 12.5
        ' goes into the SQL as "12.5" under any culture.
        Return number.ToString("R", System.Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
