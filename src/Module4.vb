' Updates account totals and document payment status in either SQL Server or Access, chosen by
' DatabaseType, through one module-level DataSet and a pair of adapters. Make_HR and Make_HR_A add
' a converted amount to an account row in ACC_A or ACC_B, then climb the chain of CodeR parents,
' recomputing Maden, Daen, Rased and its Arabic/English labels at each level and writing them
' through Data_UpDate. Ins_To_Pay adjusts SolPay on a row of Stock_F or ACC_K and, for SType 2,
' resets its payment status. Read_Stock_A copies an already-loaded Stock_A row into module-level
' variables.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Partial Module Module4
    ''' <summary>
    ''' Shared by every method here, with one table per query name. Fill adds rows to an existing
    ''' table, so each method clears DS after reading; otherwise Rows(0) would still be the previous
    ''' lookup's row.
    ''' </summary>
    Private DS As New DataSet
    Private Adapt As New SqlDataAdapter
    Private AAdapt As New OleDbDataAdapter

    ''' <summary>
    ''' Soler is an amount with rate SolM in currency Money, and Cod True adds it to Maden, False to
    ''' Daen. Returns the Bak value computed for SCode itself. Parent accounts are updated too, but
    ''' their values are not returned.
    ''' </summary>
    Public Function Make_HR(ByVal Soler As Double, ByVal SolM As Double, ByVal Money As String, ByVal Cod As Boolean, ByVal SCode As String) As Double
        'On Error Resume Next
        Dim SolerT, Daen, Maden, Rased, Solere As Double
        Dim SRased, SRasedE As String
        Dim NCode As String = SCode
        ' Each pass handles one account and then moves NCode to its CodeR parent. The walk ends on
        ' an empty CodeR or on a code with no row.
        While NCode <> ""
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(NCode, "'", "''") & "'", GSQLConnection)
                Adapt.Fill(DS, "ACC_A")
                ' Defaulting MSolM to the caller's rate makes the conversion below a no-op when
                ' ACC_Y has no row for the account's currency (Soler * SolM / SolM = Soler).
                MSolM = SolM
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_A] Where [Code] = '" & Replace(NCode, "'", "''") & "'", AccessConnection)
                AAdapt.Fill(DS, "ACC_A")
                MSolM = SolM
            End If
            If DS.Tables("ACC_A").Rows.Count > 0 Then
                SolerT = DS.Tables("ACC_A").Rows(0).Item("Sol").ToString
                Daen = DS.Tables("ACC_A").Rows(0).Item("Daen").ToString
                Maden = DS.Tables("ACC_A").Rows(0).Item("Maden").ToString
                ' The amount is converted only when the account's currency differs from Money.
                ' Example: Soler 100, SolM 3.75 and an ACC_Y SolM of 1 give Solere 375, rounded to
                ' Users_Digits.
                If DS.Tables("ACC_A").Rows(0).Item("Money").ToString <> Money Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "ACC_Y")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_A").Rows(0).Item("Money").ToString, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "ACC_Y")
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    End If
                    Solere = Math.Round(Soler * SolM / MSolM, Users_Digits)
                Else
                    Solere = Math.Round(Soler, Users_Digits)
                End If
                ' Each level on the chain gets the same Soler, converted into that level's own
                ' currency, because Solere is recomputed from Soler on every pass.
                If Cod = True Then
                    Maden = Math.Round(Maden + Solere, Users_Digits)
                Else
                    Daen = Math.Round(Daen + Solere, Users_Digits)
                End If
                ' Rased is the absolute gap and the labels carry its side. Example: Maden 500 and
                ' Daen 200 give Rased 300 with Debit; equal totals give 0 and empty labels.
                If Maden > Daen Then
                    Rased = Math.Round(Maden - Daen, Users_Digits)
                    SRased = "مدين"
                    SRasedE = "Debit"
                ElseIf Maden < Daen Then
                    Rased = Math.Round(Daen - Maden, Users_Digits)
                    SRased = "دائن"
                    SRasedE = "Credit"
                Else
                    Rased = 0.0
                    SRased = ""
                    SRasedE = ""
                End If
                ' Bak is derived from the account's Sol and Rased. With Sol 1000 and Rased 300 it
                ' is 700 on the Debit side and 1300 on the Credit side. With Sol -1000 it is -700
                ' on the Debit side and 700 on the Credit side. The Else branch covers equal
                ' totals, where Bak becomes Abs(Sol). It also covers Sol 0 with unequal totals,
                ' where Bak becomes 0.
                If Maden > Daen And SolerT > 0 Then
                    Solere = Math.Round(Math.Abs(SolerT) - Rased, Users_Digits)
                ElseIf Maden < Daen And SolerT > 0 Then
                    Solere = Math.Round(SolerT + Rased, Users_Digits)
                ElseIf Maden > Daen And SolerT < 0 Then
                    Solere = Math.Round(SolerT + Rased, Users_Digits)
                ElseIf Maden < Daen And SolerT < 0 Then
                    Solere = Math.Round(Math.Abs(SolerT) - Rased, Users_Digits)
                Else
                    If Rased = 0 Then
                        Solere = Math.Round(Math.Abs(SolerT), Users_Digits)
                    Else
                        Solere = 0.0
                    End If
                End If
                Data_UpDate("ACC_A", "[Bak] = " & Solere & ", [Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased & ", [SRased] = '" & SRased & "', [SRasedE] = '" & SRasedE & "'", " Where [Code] = '" & Replace(NCode, "'", "''") & "'")
                ' Only the first pass matches SCode. Later passes, which handle parents, leave the
                ' return value alone.
                If NCode = SCode Then
                    Make_HR = Solere
                End If
                ' CodeR must be read before DS.Clear, which empties the row it comes from.
                NCode = DS.Tables("ACC_A").Rows(0).Item("CodeR").ToString
                DS.Clear()
            Else
                ' Clearing here also discards any partly filled ACC_A table before the loop exits.
                DS.Clear()
                ' Reached when any code on the chain is missing. The result becomes 0 only when
                ' the starting account itself is missing.
                If NCode = SCode Then
                    Make_HR = 0.0
                End If
                Exit While
            End If
        End While
    End Function

    ''' <summary>
    ''' Same upward walk as Make_HR, but over ACC_B, and with no return value or Bak column. The
    ''' balance starts from FRased and keeps its sign.
    ''' </summary>
    Public Sub Make_HR_A(ByVal Soler As Double, ByVal SolM As Double, ByVal Money As String, ByVal Cod As Boolean, ByVal SCode As String)
        'On Error Resume Next
        Dim Daen, Maden, FRased, Rased As Double
        Dim SRased, SRasedE As String
        Dim Solere As Double
        ' SCode is passed ByVal, so moving it up the CodeR chain changes only the local copy.
        While SCode <> ""
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(SCode, "'", "''") & "'", GSQLConnection)
                Adapt.Fill(DS, "ACC_B")
                ' As in Make_HR, the caller's rate stays in effect when ACC_Y has no matching
                ' currency row.
                MSolM = SolM
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_B] Where [Code] = '" & Replace(SCode, "'", "''") & "'", AccessConnection)
                AAdapt.Fill(DS, "ACC_B")
                MSolM = SolM
            End If
            If DS.Tables("ACC_B").Rows.Count > 0 Then
                Daen = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
                Maden = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
                FRased = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
                If DS.Tables("ACC_B").Rows(0).Item("Money").ToString <> Money Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_B").Rows(0).Item("Money").ToString, "'", "''") & "'", GSQLConnection)
                        Adapt.Fill(DS, "ACC_Y")
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [ACC_Y] Where [Money] = '" & Replace(DS.Tables("ACC_B").Rows(0).Item("Money").ToString, "'", "''") & "'", AccessConnection)
                        AAdapt.Fill(DS, "ACC_Y")
                    End If
                    If DS.Tables("ACC_Y").Rows.Count > 0 Then
                        MSolM = DS.Tables("ACC_Y").Rows(0).Item("SolM").ToString
                    End If
                    Solere = Math.Round(Soler * SolM / MSolM, Users_Digits)
                Else
                    Solere = Math.Round(Soler, Users_Digits)
                End If
                If Cod = True Then
                    Maden = Math.Round(Maden + Solere, Users_Digits)
                Else
                    Daen = Math.Round(Daen + Solere, Users_Digits)
                End If
                ' Rased is stored signed, unlike in Make_HR. Example: FRased 50, Maden 200 and
                ' Daen 300 give Rased -50 with Credit; a result of exactly 0 clears both labels.
                Rased = Math.Round(FRased + Maden - Daen, Users_Digits)
                If Math.Round(FRased + Maden - Daen, Users_Digits) > 0 Then
                    SRased = "مدين"
                    SRasedE = "Debit"
                ElseIf Math.Round(FRased + Maden - Daen, Users_Digits) < 0 Then
                    SRased = "دائن"
                    SRasedE = "Credit"
                Else
                    Rased = 0.0
                    SRased = ""
                    SRasedE = ""
                End If
                Data_UpDate("ACC_B", "[Maden] = " & Maden & ", [Daen] = " & Daen & ", [Rased] = " & Rased & ", [SRased] = '" & SRased & "', [SRasedE] = '" & SRasedE & "'", " Where [Code] = '" & Replace(SCode, "'", "''") & "'")
                ' Read before DS.Clear, because the next pass needs the parent code from this row.
                SCode = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
                DS.Clear()
            Else
                DS.Clear()
                Exit While
            End If
        End While
    End Sub

    ''' <summary>
    ''' Moves a payment amount onto the SolPay of document NumDoc. SType 0 selects Stock_F; any
    ''' other value selects ACC_K. PDate, NumRec, SCode, SName and NumCode are written only when an
    ''' SType 2 document becomes fully paid.
    ''' </summary>
    Public Sub Ins_To_Pay(ByVal Amount As Double, ByVal SType As Byte, ByVal NumDoc As Integer, ByVal Cod As Boolean, ByVal SolM As Double, ByVal NumRec As Integer, ByVal PDate As String, ByVal SCode As String, ByVal SName As String, ByVal NumCode As Integer)
        'On Error Resume Next
        If NumDoc <> 0 And Amount <> 0 Then
            Dim T_Name As String = ""
            If SType = 0 Then
                T_Name = "Stock_F"
            Else
                T_Name = "ACC_K"
            End If
            If DatabaseType = True Then
                Adapt = New SqlDataAdapter("SELECT * FROM [" & T_Name & "] Where [Number] = " & NumDoc, GSQLConnection)
                Adapt.Fill(DS, T_Name)
            Else
                AAdapt = New OleDbDataAdapter("SELECT * FROM [" & T_Name & "] Where [Number] = " & NumDoc, AccessConnection)
                AAdapt.Fill(DS, T_Name)
            End If
            If DS.Tables(T_Name).Rows.Count > 0 Then
                ' NoInv decides the sign. For the first three labels, Cod True raises SolPay; for
                ' the second three, Cod True lowers it; Cod False reverses each case. Any other
                ' NoInv leaves SolPay unchanged but still continues to the status step. Amount is
                ' converted by SolM over the document's own SolM.
                Select Case DS.Tables(T_Name).Rows(0).Item("NoInv").ToString
                    Case "مبيعات", "مر.مشتريات", "أوراق قبض"
                        If Cod = True Then
                            Data_UpDate(T_Name, "[SolPay] = [SolPay] + " & Math.Round(Amount * SolM / Val(DS.Tables(T_Name).Rows(0).Item("SolM").ToString), Users_Digits), " Where [Number] = " & NumDoc)
                        Else
                            Data_UpDate(T_Name, "[SolPay] = [SolPay] - " & Math.Round(Amount * SolM / Val(DS.Tables(T_Name).Rows(0).Item("SolM").ToString), Users_Digits), " Where [Number] = " & NumDoc)
                        End If
                    Case "مر.مبيعات", "مشتريات", "أوراق دفع"
                        If Cod = True Then
                            Data_UpDate(T_Name, "[SolPay] = [SolPay] - " & Math.Round(Amount * SolM / Val(DS.Tables(T_Name).Rows(0).Item("SolM").ToString), Users_Digits), " Where [Number] = " & NumDoc)
                        Else
                            Data_UpDate(T_Name, "[SolPay] = [SolPay] + " & Math.Round(Amount * SolM / Val(DS.Tables(T_Name).Rows(0).Item("SolM").ToString), Users_Digits), " Where [Number] = " & NumDoc)
                        End If
                End Select
                ' The DataSet still holds SolPay as it was before the update. So the row is
                ' reloaded, with DS cleared first so that Rows(0) is the fresh copy.
                If SType = 2 Then
                    If DatabaseType = True Then
                        Adapt = New SqlDataAdapter("SELECT * FROM [" & T_Name & "] Where [Number] = " & NumDoc, GSQLConnection)
                        DS.Clear()
                        Adapt.Fill(DS, T_Name)
                    Else
                        AAdapt = New OleDbDataAdapter("SELECT * FROM [" & T_Name & "] Where [Number] = " & NumDoc, AccessConnection)
                        DS.Clear()
                        AAdapt.Fill(DS, T_Name)
                    End If
                    ' Status is checked in this order. Zero SolPay with EnDate set and EmDate
                    ' empty gives Endorsement. Any other zero SolPay gives UnPaid and blanks PDate
                    ' and NumRec2. Code1 equal to Code3 gives Return. SolPay equal to Amount gives
                    ' Paid and records the payer. Anything else gives Partial.
                    If Val(DS.Tables(T_Name).Rows(0).Item("SolPay").ToString) = 0 And DS.Tables(T_Name).Rows(0).Item("EnDate").ToString <> "" And DS.Tables(T_Name).Rows(0).Item("EmDate").ToString = "" Then
                        Data_UpDate(T_Name, "[SPay] = 'مظهر', [SPayE] = 'Endorsement'", " Where [Number] = " & NumDoc)
                    Else
                        If Val(DS.Tables(T_Name).Rows(0).Item("SolPay").ToString) = 0 Then
                            Data_UpDate(T_Name, "[SPay] = 'غير مسدد', [SPayE] = 'UnPaid', [PDate] = '', [NumRec2] = 0", " Where [Number] = " & NumDoc)
                        ElseIf DS.Tables(T_Name).Rows(0).Item("Code1").ToString = DS.Tables(T_Name).Rows(0).Item("Code3").ToString Then
                            Data_UpDate(T_Name, "[SPay] = 'مرتجع', [SPayE] = 'Return'", " Where [Number] = " & NumDoc)
                        Else
                            If (Val(DS.Tables(T_Name).Rows(0).Item("SolPay").ToString) = Val(DS.Tables(T_Name).Rows(0).Item("Amount").ToString)) Then
                                ' Only a full payment stamps the payment date, receipt number and
                                ' payer fields onto the document.
                                Data_UpDate(T_Name, "[SPay] = 'مسدد', [SPayE] = 'Paid', [PDate] = '" & Replace(PDate, "'", "''") & "', [NumRec2] = " & NumRec & ", [Code3] = '" & Replace(SCode, "'", "''") & "', [Name3] = '" & Replace(SName, "'", "''") & "', [NumCode3] = " & NumCode, " Where [Number] = " & NumDoc)
                            Else
                                Data_UpDate(T_Name, "[SPay] = 'جزئي', [SPayE] = 'Partial'", " Where [Number] = " & NumDoc)
                            End If
                        End If
                    End If
                End If
            End If
            ' Runs whether or not the document was found, so the next caller starts with an empty
            ' DataSet.
            DS.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Reads Rows(0) of the Stock_A table already present in DS. None of the other methods here
    ''' fills that table, so a caller must load it first; a missing table or an empty one raises an
    ''' exception. Each text value is converted on assignment to the type of its target variable.
    ''' </summary>
    Public Sub Read_Stock_A()
        'On Error Resume Next
        Pur01 = DS.Tables("Stock_A").Rows(0).Item("Pur01").ToString
        Pur02 = DS.Tables("Stock_A").Rows(0).Item("Pur02").ToString
        Pur03 = DS.Tables("Stock_A").Rows(0).Item("Pur03").ToString
        Pur04 = DS.Tables("Stock_A").Rows(0).Item("Pur04").ToString
        Pur05 = DS.Tables("Stock_A").Rows(0).Item("Pur05").ToString
        Pur06 = DS.Tables("Stock_A").Rows(0).Item("Pur05").ToString
        Pur11 = DS.Tables("Stock_A").Rows(0).Item("Pur11").ToString
        Pur12 = DS.Tables("Stock_A").Rows(0).Item("Pur12").ToString
        Pur13 = DS.Tables("Stock_A").Rows(0).Item("Pur13").ToString
        Pur14 = DS.Tables("Stock_A").Rows(0).Item("Pur14").ToString
        Pur15 = DS.Tables("Stock_A").Rows(0).Item("Pur15").ToString
        Pur16 = DS.Tables("Stock_A").Rows(0).Item("Pur15").ToString
        PurF12 = DS.Tables("Stock_A").Rows(0).Item("PurF12").ToString
        PurF22 = DS.Tables("Stock_A").Rows(0).Item("PurF22").ToString
        LSale1 = DS.Tables("Stock_A").Rows(0).Item("LSale1").ToString
        OSale1 = DS.Tables("Stock_A").Rows(0).Item("OSale1").ToString
        WSale1 = DS.Tables("Stock_A").Rows(0).Item("WSale1").ToString
        ASale1 = DS.Tables("Stock_A").Rows(0).Item("ASale1").ToString
        LSale2 = DS.Tables("Stock_A").Rows(0).Item("LSale2").ToString
        OSale2 = DS.Tables("Stock_A").Rows(0).Item("OSale2").ToString
        WSale2 = DS.Tables("Stock_A").Rows(0).Item("WSale2").ToString
        ASale2 = DS.Tables("Stock_A").Rows(0).Item("ASale2").ToString
        Stock_A_FNum1 = DS.Tables("Stock_A").Rows(0).Item("FNum1").ToString
        Stock_A_FNum2 = DS.Tables("Stock_A").Rows(0).Item("FNum2").ToString
        Stock_A_UFNum1 = DS.Tables("Stock_A").Rows(0).Item("UFNum1").ToString
        Stock_A_UFNum2 = DS.Tables("Stock_A").Rows(0).Item("UFNum2").ToString
        Stock_A_NumIn1 = DS.Tables("Stock_A").Rows(0).Item("NumIn1").ToString
        Stock_A_NumIn2 = DS.Tables("Stock_A").Rows(0).Item("NumIn2").ToString
        Stock_A_NumOut1 = DS.Tables("Stock_A").Rows(0).Item("NumOut1").ToString
        Stock_A_NumOut2 = DS.Tables("Stock_A").Rows(0).Item("NumOut2").ToString
        Stock_A_NumNow1 = DS.Tables("Stock_A").Rows(0).Item("NumNow1").ToString
        Stock_A_NumNow2 = DS.Tables("Stock_A").Rows(0).Item("NumNow2").ToString
        Stock_A_UNumIn1 = DS.Tables("Stock_A").Rows(0).Item("UNumIn1").ToString
        Stock_A_UNumIn2 = DS.Tables("Stock_A").Rows(0).Item("UNumIn2").ToString
        Stock_A_UNumOut1 = DS.Tables("Stock_A").Rows(0).Item("UNumOut1").ToString
        Stock_A_UNumOut2 = DS.Tables("Stock_A").Rows(0).Item("UNumOut2").ToString
        Stock_A_UNumNow1 = DS.Tables("Stock_A").Rows(0).Item("UNumNow1").ToString
        Stock_A_UNumNow2 = DS.Tables("Stock_A").Rows(0).Item("UNumNow2").ToString
        Stock_A_Rased1 = DS.Tables("Stock_A").Rows(0).Item("Rased1").ToString
        Stock_A_Rased2 = DS.Tables("Stock_A").Rows(0).Item("Rased2").ToString
        Stock_A_SolRet = DS.Tables("Stock_A").Rows(0).Item("SolRet").ToString
    End Sub

End Module
