Partial Public Class FrmImp2
    Inherits System.Windows.Forms.Form

    Private Sub Add_To_Data(ByVal X As Integer, ByVal S As String)
        On Error GoTo ErrHandler
        Dim J As Integer, JJ As Integer, JJk As Integer, JJt As Integer
        Select Case S
            Case "ACC_A"
                Data_UpDate("ACC_A", "[Code] = '" & Replace(TDataRc1.Fields("Code").Value & "", "'", "''") & "', " & _
                                     "[Name] = '" & Replace(TDataRc1.Fields("Name").Value & "", "'", "''") & "', " & _
                                     "[CodeR] = '" & Replace(TDataRc1.Fields("CodeR").Value & "", "'", "''") & "', " & _
                                     "[NameR] = '" & Replace(TDataRc1.Fields("NameR").Value & "", "'", "''") & "', " & _
                                     "[Mos] = " & TDataRc1.Fields("Mos").Value & ", " & _
                                     "[NoName] = " & Change_To_String(TDataRc1.Fields("NoName").Value) & ", " & _
                                     "[SNoName] = '" & Replace(TDataRc1.Fields("SNoName").Value & "", "'", "''") & "', " & _
                                     "[SNoNameE] = '" & Replace(TDataRc1.Fields("SNoNameE").Value & "", "'", "''") & "', " & _
                                     "[NameKh] = '" & Replace(TDataRc1.Fields("NameKh").Value & "", "'", "''") & "', " & _
                                     "[NameKhE] = '" & Replace(TDataRc1.Fields("NameKhE").Value & "", "'", "''") & "', " & _
                                     "[Maden] = " & TDataRc1.Fields("Maden").Value & ", " & _
                                     "[Daen] = " & TDataRc1.Fields("Daen").Value & ", " & _
                                     "[Sol] = " & TDataRc1.Fields("Sol").Value & ", " & _
                                     "[Bak] = " & TDataRc1.Fields("Bak").Value & ", " & _
                                     "[Rased] = " & TDataRc1.Fields("Rased").Value & ", " & _
                                     "[SRased] = '" & Replace(TDataRc1.Fields("SRased").Value & "", "'", "''") & "', " & _
                                     "[SRasedE] = '" & Replace(TDataRc1.Fields("SRasedE").Value & "", "'", "''") & "', " & _
                                     "[Money] = '" & Replace(TDataRc1.Fields("Money").Value & "", "'", "''") & "', " & _
                                     "[RMoney] = '" & Replace(TDataRc1.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                     "[Kind] = '" & Replace(TDataRc1.Fields("Kind").Value & "", "'", "''") & "', " & _
                                     "[KindE] = '" & Replace(TDataRc1.Fields("KindE").Value & "", "'", "''") & "', " & _
                                     "[KindR] = '" & Replace(TDataRc1.Fields("KindR").Value & "", "'", "''") & "', " & _
                                     "[Date] = '" & Format(TDataRc1.Fields("Date").Value, S_Date) & "', " & _
                                     "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[Nationality] = '" & Replace(TDataRc1.Fields("Nationality").Value & "", "'", "''") & "', " & _
                                     "[Phone1] = '" & Replace(TDataRc1.Fields("Phone1").Value & "", "'", "''") & "', " & _
                                     "[Phone2] = '" & Replace(TDataRc1.Fields("Phone2").Value & "", "'", "''") & "', " & _
                                     "[Phone3] = '" & Replace(TDataRc1.Fields("Phone3").Value & "", "'", "''") & "', " & _
                                     "[Fax] = '" & Replace(TDataRc1.Fields("Fax").Value & "", "'", "''") & "', " & _
                                     "[Identity] = '" & Replace(TDataRc1.Fields("Identity").Value & "", "'", "''") & "', " & _
                                     "[EMail] = '" & Replace(TDataRc1.Fields("EMail").Value & "", "'", "''") & "', " & _
                                     "[Web] = '" & Replace(TDataRc1.Fields("Web").Value & "", "'", "''") & "', " & _
                                     "[Addr1] = '" & Replace(TDataRc1.Fields("Addr1").Value & "", "'", "''") & "', " & _
                                     "[Addr2] = '" & Replace(TDataRc1.Fields("Addr2").Value & "", "'", "''") & "', " & _
                                     "[Addr3] = '" & Replace(TDataRc1.Fields("Addr3").Value & "", "'", "''") & "', " & _
                                     "[Addr4] = '" & Replace(TDataRc1.Fields("Addr4").Value & "", "'", "''") & "', " & _
                                     "[Addr5] = '" & Replace(TDataRc1.Fields("Addr5").Value & "", "'", "''") & "', " & _
                                     "[Addr6] = '" & Replace(TDataRc1.Fields("Addr6").Value & "", "'", "''") & "', " & _
                                     "[TSale] = '" & Replace(TDataRc1.Fields("TSale").Value & "", "'", "''") & "', " & _
                                     "[TSaleE] = '" & Replace(TDataRc1.Fields("TSaleE").Value & "", "'", "''") & "', " & _
                                     "[Discount] = " & TDataRc1.Fields("Discount").Value & ", " & _
                                     "[Gift] = " & Change_To_String(TDataRc1.Fields("Gift").Value) & ", " & _
                                     "[TPay] = '" & Replace(TDataRc1.Fields("TPay").Value & "", "'", "''") & "', " & _
                                     "[TPayE] = '" & Replace(TDataRc1.Fields("TPayE").Value & "", "'", "''") & "', " & _
                                     "[Day] = '" & Replace(TDataRc1.Fields("Day").Value & "", "'", "''") & "', " & _
                                     "[PayPer] = " & TDataRc1.Fields("PayPer").Value & ", " & _
                                     "[SP] = " & Change_To_String(TDataRc1.Fields("SP").Value) & ", " & _
                                     "[Tools] = " & Change_To_String(TDataRc1.Fields("Tools").Value) & ", " & _
                                     "[Select] = '" & Replace(TDataRc1.Fields("Select").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "ACC_B"
                Data_UpDate("ACC_B", "[FRased] = " & MSolM & ", " & _
                                    "[Code] = '" & Replace(TDataRc1.Fields("Code").Value & "", "'", "''") & "', " & _
                                    "[Name] = '" & Replace(TDataRc1.Fields("Name").Value & "", "'", "''") & "', " & _
                                    "[CodeR] = '" & Replace(TDataRc1.Fields("CodeR").Value & "", "'", "''") & "', " & _
                                    "[NameR] = '" & Replace(TDataRc1.Fields("NameR").Value & "", "'", "''") & "', " & _
                                    "[Mos] = " & TDataRc1.Fields("Mos").Value & ", " & _
                                    "[NoName] = " & Change_To_String(TDataRc1.Fields("NoName").Value) & ", " & _
                                    "[SNoName] = '" & Replace(TDataRc1.Fields("SNoName").Value & "", "'", "''") & "', " & _
                                    "[SNoNameE] = '" & Replace(TDataRc1.Fields("SNoNameE").Value & "", "'", "''") & "', " & _
                                    "[Maden] = " & TDataRc1.Fields("Maden").Value & ", " & _
                                    "[Daen] = " & TDataRc1.Fields("Daen").Value & ", " & _
                                    "[Rased] = " & TDataRc1.Fields("Rased").Value & ", " & _
                                    "[SRased] = '" & Replace(TDataRc1.Fields("SRased").Value & "", "'", "''") & "', " & _
                                    "[SRasedE] = '" & Replace(TDataRc1.Fields("SRasedE").Value & "", "'", "''") & "', " & _
                                    "[Money] = '" & Replace(TDataRc1.Fields("Money").Value & "", "'", "''") & "', " & _
                                    "[RMoney] = '" & Replace(TDataRc1.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                    "[KindR] = '" & Replace(TDataRc1.Fields("KindR").Value & "", "'", "''") & "', " & _
                                    "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                    "[Nationality] = '" & Replace(TDataRc1.Fields("Nationality").Value & "", "'", "''") & "', " & _
                                    "[Phone1] = '" & Replace(TDataRc1.Fields("Phone1").Value & "", "'", "''") & "', " & _
                                    "[Phone2] = '" & Replace(TDataRc1.Fields("Phone2").Value & "", "'", "''") & "', " & _
                                    "[Phone3] = '" & Replace(TDataRc1.Fields("Phone3").Value & "", "'", "''") & "', " & _
                                    "[Fax] = '" & Replace(TDataRc1.Fields("Fax").Value & "", "'", "''") & "', " & _
                                    "[Identity] = '" & Replace(TDataRc1.Fields("Identity").Value & "", "'", "''") & "', " & _
                                    "[Addr1] = '" & Replace(TDataRc1.Fields("Addr1").Value & "", "'", "''") & "', " & _
                                    "[Addr2] = '" & Replace(TDataRc1.Fields("Addr2").Value & "", "'", "''") & "', " & _
                                    "[Addr3] = '" & Replace(TDataRc1.Fields("Addr3").Value & "", "'", "''") & "', " & _
                                    "[Addr4] = '" & Replace(TDataRc1.Fields("Addr4").Value & "", "'", "''") & "', " & _
                                    "[Addr5] = '" & Replace(TDataRc1.Fields("Addr5").Value & "", "'", "''") & "', " & _
                                    "[Addr6] = '" & Replace(TDataRc1.Fields("Addr6").Value & "", "'", "''") & "', " & _
                                    "[Allow] = " & TDataRc1.Fields("Allow").Value & ", " & _
                                    "[SP] = " & Change_To_String(TDataRc1.Fields("SP").Value) & ", " & _
                                    "[Select] = '" & Replace(TDataRc1.Fields("Select").Value & "", "'", "''") & "', " & _
                                    "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                    "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                    " Where [Number] = " & X)

            Case "ACC_D"
                Data_UpDate("ACC_D", "[Date] = '" & Format(TDataRc1.Fields("Date").Value, S_Date) & "', " & _
                                     "[NumB] = " & TDataRc1.Fields("NumB").Value & ", " & _
                                     "[NumRec] = '" & Replace(TDataRc1.Fields("NumRec").Value & "", "'", "''") & "', " & _
                                     "[NumInv] = " & tNumInv & ", [Code] = " & InvCode & ", " & _
                                     "[NoInv] = '" & Replace(TDataRc1.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                     "[NoInvE] = '" & To_English(TDataRc1.Fields("NoInv").Value) & "', " & _
                                     "[Maden] = " & TDataRc1.Fields("Maden").Value & ", " & _
                                     "[Daen] = " & TDataRc1.Fields("Daen").Value & ", " & _
                                     "[Betwen] = " & TDataRc1.Fields("Betwen").Value & ", " & _
                                     "[Money] = '" & Replace(TDataRc1.Fields("Money").Value & "", "'", "''") & "', " & _
                                     "[RMoney] = '" & Replace(TDataRc1.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                     "[SolM] = " & TDataRc1.Fields("SolM").Value & ", " & _
                                     "[NumCodeD] = " & TDataRc1.Fields("NumCodeD").Value & ", " & _
                                     "[CodeD] = '" & Replace(TDataRc1.Fields("CodeD").Value & "", "'", "''") & "', " & _
                                     "[NameD] = '" & Replace(TDataRc1.Fields("NameD").Value & "", "'", "''") & "', " & _
                                     "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[Abeer] = " & Change_To_String(TDataRc1.Fields("Abeer").Value) & ", " & _
                                     "[SP] = " & Change_To_String(TDataRc1.Fields("SP").Value) & ", " & _
                                     "[Audit] = " & Change_To_String(TDataRc1.Fields("Audit").Value) & ", " & _
                                     "[Send] = " & Change_To_String(TDataRc1.Fields("Send").Value) & ", " & _
                                     "[SSend] = '" & Replace(TDataRc1.Fields("SSend").Value & "", "'", "''") & "', " & _
                                     "[SSendE] = '" & Replace(TDataRc1.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "ACC_E"
                Data_Insert("ACC_E", "[Number], [Num], [Money], [RMoney], [SolM], [NumCode], [Code], [Name], [Maden], [Daen], " & _
                            "[Note], [Abeer], [SNumInv], [NumInv], [SNumDoc], [NumDoc], [Type], [NCustomer], [CCode], [Customer], " & _
                            "[Date]", X & ", " & TDataRc2.Fields("Num").Value & ", '" & Replace(TDataRc2.Fields("Money").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc2.Fields("RMoney").Value & "", "'", "''") & "', " & TDataRc2.Fields("SolM").Value & ", " & TDataRc2.Fields("NumCode").Value & ", '" & Replace(TDataRc2.Fields("Code").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc2.Fields("Name").Value & "", "'", "''") & "', " & TDataRc2.Fields("Maden").Value & ", " & TDataRc2.Fields("Daen").Value & ", '" & Replace(TDataRc2.Fields("Note").Value & "", "'", "''") & "', " & _
                            Change_To_String(TDataRc2.Fields("Abeer").Value) & ", '" & Replace(TDataRc2.Fields("SNumInv").Value & "", "'", "''") & "', " & TDataRc2.Fields("NumInv").Value & ", '" & Replace(TDataRc2.Fields("SNumDoc").Value & "", "'", "''") & "', " & _
                            TDataRc2.Fields("NumDoc").Value & ", " & TDataRc2.Fields("Type").Value & ", " & _
                            TDataRc2.Fields("NCustomer").Value & ", '" & Replace(TDataRc2.Fields("CCode").Value & "", "'", "''") & "', '" & Replace(TDataRc2.Fields("Customer").Value & "", "'", "''") & "', '" & _
                            Format(TDataRc2.Fields("Date").Value, S_Date) & "'")

            Case "ACC_K"
                Data_UpDate("ACC_K", "[NumRec1] = " & NumQ & ", [NumB] = " & TDataRc.Fields("NumB").Value & ", " & _
                                        "[NumDoc] = '" & Replace(TDataRc.Fields("NumDoc").Value & "", "'", "''") & "', " & _
                                        "[Type] = '" & Replace(TDataRc.Fields("Type").Value & "", "'", "''") & "', " & _
                                        "[NoInv] = '" & Replace(TDataRc.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                        "[NoInvE] = '" & To_English(TDataRc.Fields("NoInv").Value) & "', " & _
                                        "[FDate] = '" & Format(TDataRc.Fields("FDate").Value, S_Date) & "', " & _
                                        "[TDate] = '" & Format(TDataRc.Fields("TDate").Value, S_Date) & "', " & _
                                        "[PDate] = '" & Replace(TDataRc.Fields("PDate").Value & "", "'", "''") & "', " & _
                                        "[RDate] = '" & Replace(TDataRc.Fields("RDate").Value & "", "'", "''") & "', " & _
                                        "[EnDate] = '" & Replace(TDataRc.Fields("EnDate").Value & "", "'", "''") & "', " & _
                                        "[EmDate] = '" & Replace(TDataRc.Fields("EmDate").Value & "", "'", "''") & "', " & _
                                        "[NumRec2] = " & TDataRc.Fields("NumRec2").Value & ", " & _
                                        "[NumRec3] = " & TDataRc.Fields("NumRec3").Value & ", " & _
                                        "[NumRec4] = " & TDataRc.Fields("NumRec4").Value & ", " & _
                                        "[NumRec5] = " & TDataRc.Fields("NumRec5").Value & ", " & _
                                        "[Part1] = " & Change_To_String(TDataRc.Fields("Part1").Value) & ", " & _
                                        "[Amount] = " & TDataRc.Fields("Amount").Value & ", " & _
                                        "[SolPay] = " & TDataRc.Fields("SolPay").Value & ", " & _
                                        "[Money] = '" & Replace(TDataRc.Fields("Money").Value & "", "'", "''") & "', " & _
                                        "[RMoney] = '" & Replace(TDataRc.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                        "[SolM] = " & TDataRc.Fields("SolM").Value & ", " & _
                                        "[NumCode1] = " & TDataRc.Fields("NumCode1").Value & ", " & _
                                        "[Code1] = '" & Replace(TDataRc.Fields("Code1").Value & "", "'", "''") & "', " & _
                                        "[Name1] = '" & Replace(TDataRc.Fields("Name1").Value & "", "'", "''") & "', " & _
                                        "[NumCode2] = " & TDataRc.Fields("NumCode2").Value & ", " & _
                                        "[Code2] = '" & Replace(TDataRc.Fields("Code2").Value & "", "'", "''") & "', " & _
                                        "[Name2] = '" & Replace(TDataRc.Fields("Name2").Value & "", "'", "''") & "', " & _
                                        "[NumCode3] = " & TDataRc.Fields("NumCode3").Value & ", " & _
                                        "[Code3] = '" & Replace(TDataRc.Fields("Code3").Value & "", "'", "''") & "', " & _
                                        "[Name3] = '" & Replace(TDataRc.Fields("Name3").Value & "", "'", "''") & "', " & _
                                        "[NCustomer] = " & TDataRc.Fields("NCustomer").Value & ", " & _
                                        "[CCode] = '" & Replace(TDataRc.Fields("CCode").Value & "", "'", "''") & "', " & _
                                        "[Customer] = '" & Replace(TDataRc.Fields("Customer").Value & "", "'", "''") & "', " & _
                                        "[Note] = '" & Replace(TDataRc.Fields("Note").Value & "", "'", "''") & "', " & _
                                        "[TypeInv] = " & TDataRc.Fields("TypeInv").Value & ", " & _
                                        "[NumInv] = " & TDataRc.Fields("NumInv").Value & ", " & _
                                        "[SNumInv] = '" & Replace(TDataRc.Fields("SNumInv").Value & "", "'", "''") & "', " & _
                                        "[Audit] = " & Change_To_String(TDataRc.Fields("Audit").Value) & ", " & _
                                        "[SP] = " & Change_To_String(TDataRc.Fields("SP").Value) & ", " & _
                                        "[Send] = " & Change_To_String(TDataRc.Fields("Send").Value) & ", " & _
                                        "[SSend] = '" & Replace(TDataRc.Fields("SSend").Value & "", "'", "''") & "', " & _
                                        "[SSendE] = '" & Replace(TDataRc.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                        "[SPay] = '" & Replace(TDataRc.Fields("SPay").Value & "", "'", "''") & "', " & _
                                        "[SPayE] = '" & Replace(TDataRc.Fields("SPayE").Value & "", "'", "''") & "', " & _
                                        "[UserName] = '" & Replace(TDataRc.Fields("UserName").Value & "", "'", "''") & "', " & _
                                        "[LastDate] = '" & Format(TDataRc.Fields("LastDate").Value, S_Date) & "'", _
                                        " Where [Number] = " & X)

            Case "ACC_S"
                Data_UpDate("ACC_S", "[NumRec] = " & NumQ & ", [Date] = '" & Format(TDataRc.Fields("Date").Value, S_Date) & "', " & _
                                     "[NumB] = " & TDataRc.Fields("NumB").Value & ", " & _
                                     "[NumInv] = '" & Replace(TDataRc.Fields("NumInv").Value & "", "'", "''") & "', " & _
                                     "[CodeInv] = " & TDataRc.Fields("CodeInv").Value & ", " & _
                                     "[NoInv] = '" & Replace(TDataRc.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                     "[NoInvE] = '" & To_English(TDataRc.Fields("NoInv").Value) & "', " & _
                                     "[Total] = " & TDataRc.Fields("Total").Value & ", " & _
                                     "[NDoc] = " & TDataRc.Fields("NDoc").Value & ", " & _
                                     "[Money] = '" & Replace(TDataRc.Fields("Money").Value & "", "'", "''") & "', " & _
                                     "[RMoney] = '" & Replace(TDataRc.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                     "[SolM] = " & TDataRc.Fields("SolM").Value & ", " & _
                                     "[NumCode1] = " & TDataRc.Fields("NumCode1").Value & ", " & _
                                     "[Code1] = '" & Replace(TDataRc.Fields("Code1").Value & "", "'", "''") & "', " & _
                                     "[Name1] = '" & Replace(TDataRc.Fields("Name1").Value & "", "'", "''") & "', " & _
                                     "[NumCode2] = " & TDataRc.Fields("NumCode2").Value & ", " & _
                                     "[Code2] = '" & Replace(TDataRc.Fields("Code2").Value & "", "'", "''") & "', " & _
                                     "[Name2] = '" & Replace(TDataRc.Fields("Name2").Value & "", "'", "''") & "', " & _
                                     "[Note] = '" & Replace(TDataRc.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[Audit] = " & Change_To_String(TDataRc.Fields("Audit").Value) & ", " & _
                                     "[SP] = " & Change_To_String(TDataRc.Fields("SP").Value) & ", " & _
                                     "[Send] = " & Change_To_String(TDataRc.Fields("Send").Value) & ", " & _
                                     "[SSend] = '" & Replace(TDataRc.Fields("SSend").Value & "", "'", "''") & "', " & _
                                     "[SSendE] = '" & Replace(TDataRc.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "ACC_T"
                Data_Insert("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", X & ", " & TDataRc2.Fields("Num").Value & ", " & TDataRc2.Fields("NumK").Value & ", '" & _
                            Replace(TDataRc2.Fields("NumDoc").Value & "", "'", "''") & "', " & TDataRc2.Fields("Amount").Value & ", '" & Replace(TDataRc2.Fields("Note").Value & "", "'", "''") & "'")

            Case "ACC_X"
                Data_UpDate("ACC_X", "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "ACC_Y"
                Data_UpDate("ACC_Y", "[Money] = '" & Replace(TDataRc1.Fields("Money").Value & "", "'", "''") & "', " & _
                                     "[RMoney] = '" & Replace(TDataRc1.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                     "[PMoney] = '" & Replace(TDataRc1.Fields("PMoney").Value & "", "'", "''") & "', " & _
                                     "[SolM] = " & TDataRc1.Fields("SolM").Value & ", " & _
                                     "[SolN] = " & TDataRc1.Fields("SolN").Value & ", " & _
                                     "[SolO] = " & TDataRc1.Fields("SolO").Value & ", " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "ACC_Z"
                Data_UpDate("ACC_Z", "[Ras] = '" & Replace(TDataRc1.Fields("Ras").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "Constants"
                gStr = ""
                For J = 0 To 39
                    gStr = gStr & "[Check" & J & "] = " & Change_To_String(TDataRc1.Fields("Check" & J).Value) & ", "
                Next J
                For J = 1 To 14
                    gStr = gStr & "[Code" & J & "] = '" & Replace(TDataRc1.Fields("Code" & J).Value & "", "'", "''") & "', "
                    gStr = gStr & "[Name" & J & "] = '" & Replace(TDataRc1.Fields("Name" & J).Value & "", "'", "''") & "', "
                    gStr = gStr & "[NumCode" & J & "] = " & TDataRc1.Fields("NumCode" & J).Value & ", "
                Next J
                Data_UpDate("Constants", gStr & _
                                     "[Group] = '" & Replace(TDataRc1.Fields("Group").Value & "", "'", "''") & "', " & _
                                     "[Stock] = '" & Replace(TDataRc1.Fields("Stock").Value & "", "'", "''") & "', " & _
                                     "[Kind] = '" & Replace(TDataRc1.Fields("Kind").Value & "", "'", "''") & "', " & _
                                     "[Money] = '" & Replace(TDataRc1.Fields("Money").Value & "", "'", "''") & "', " & _
                                     "[SalePrice] = '" & Replace(TDataRc1.Fields("SalePrice").Value & "", "'", "''") & "', " & _
                                     "[SalePriceE] = '" & Replace(TDataRc1.Fields("SalePriceE").Value & "", "'", "''") & "', " & _
                                     "[PurPrice] = '" & Replace(TDataRc1.Fields("PurPrice").Value & "", "'", "''") & "', " & _
                                     "[PurPriceE] = '" & Replace(TDataRc1.Fields("PurPriceE").Value & "", "'", "''") & "', " & _
                                     "[Title1] = '" & Replace(TDataRc1.Fields("Title1").Value & "", "'", "''") & "', " & _
                                     "[Title2] = '" & Replace(TDataRc1.Fields("Title2").Value & "", "'", "''") & "', " & _
                                     "[Title3] = '" & Replace(TDataRc1.Fields("Title3").Value & "", "'", "''") & "'", _
                                     " Where [Number] = " & X)

            Case "Phones"
                Data_UpDate("Phones", "[Code] = '" & Replace(TDataRc1.Fields("Code").Value & "", "'", "''") & "', " & _
                                     "[FirstName] = '" & Replace(TDataRc1.Fields("FirstName").Value & "", "'", "''") & "', " & _
                                     "[LastName] = '" & Replace(TDataRc1.Fields("LastName").Value & "", "'", "''") & "', " & _
                                     "[Father] = '" & Replace(TDataRc1.Fields("Father").Value & "", "'", "''") & "', " & _
                                     "[Mother] = '" & Replace(TDataRc1.Fields("Mother").Value & "", "'", "''") & "', " & _
                                     "[Palce] = '" & Replace(TDataRc1.Fields("Palce").Value & "", "'", "''") & "', " & _
                                     "[Birthday] = '" & Replace(TDataRc1.Fields("Birthday").Value & "", "'", "''") & "', " & _
                                     "[DateBegin] = '" & Replace(TDataRc1.Fields("DateBegin").Value & "", "'", "''") & "', " & _
                                     "[DateEnd] = '" & Replace(TDataRc1.Fields("DateEnd").Value & "", "'", "''") & "', " & _
                                     "[Nationality] = '" & Replace(TDataRc1.Fields("Nationality").Value & "", "'", "''") & "', " & _
                                     "[Phone1] = '" & Replace(TDataRc1.Fields("Phone1").Value & "", "'", "''") & "', " & _
                                     "[Phone2] = '" & Replace(TDataRc1.Fields("Phone2").Value & "", "'", "''") & "', " & _
                                     "[Phone3] = '" & Replace(TDataRc1.Fields("Phone3").Value & "", "'", "''") & "', " & _
                                     "[Fax] = '" & Replace(TDataRc1.Fields("Fax").Value & "", "'", "''") & "', " & _
                                     "[EMail] = '" & Replace(TDataRc1.Fields("EMail").Value & "", "'", "''") & "', " & _
                                     "[Web] = '" & Replace(TDataRc1.Fields("Web").Value & "", "'", "''") & "', " & _
                                     "[Addr1] = '" & Replace(TDataRc1.Fields("Addr1").Value & "", "'", "''") & "', " & _
                                     "[Addr2] = '" & Replace(TDataRc1.Fields("Addr2").Value & "", "'", "''") & "', " & _
                                     "[Addr3] = '" & Replace(TDataRc1.Fields("Addr3").Value & "", "'", "''") & "', " & _
                                     "[Addr4] = '" & Replace(TDataRc1.Fields("Addr4").Value & "", "'", "''") & "', " & _
                                     "[Addr5] = '" & Replace(TDataRc1.Fields("Addr5").Value & "", "'", "''") & "', " & _
                                     "[Addr6] = '" & Replace(TDataRc1.Fields("Addr6").Value & "", "'", "''") & "', " & _
                                     "[Job] = '" & Replace(TDataRc1.Fields("Job").Value & "", "'", "''") & "', " & _
                                     "[Mark] = '" & Replace(TDataRc1.Fields("Mark").Value & "", "'", "''") & "', " & _
                                     "[ByName] = '" & Replace(TDataRc1.Fields("ByName").Value & "", "'", "''") & "', " & _
                                     "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "Stock_A"
                Data_UpDate("Stock_A", "[Code] = '" & Replace(TDataRc1.Fields("Code").Value & "", "'", "''") & "', " & _
                                        "[NameA] = '" & Replace(TDataRc1.Fields("NameA").Value & "", "'", "''") & "', " & _
                                        "[NameE] = '" & Replace(TDataRc1.Fields("NameE").Value & "", "'", "''") & "', " & _
                                        "[NoPec] = '" & Replace(TDataRc1.Fields("NoPec").Value & "", "'", "''") & "', " & _
                                        "[NoPecE] = '" & Replace(TDataRc1.Fields("NoPecE").Value & "", "'", "''") & "', " & _
                                        "[Gather] = " & Change_To_String(TDataRc1.Fields("Gather").Value) & ", " & _
                                        "[FileName] = '" & Replace(TDataRc1.Fields("FileName").Value & "", "'", "''") & "', " & _
                                        "[GNum] = " & TDataRc1.Fields("GNum").Value & ", " & _
                                        "[GCode] = '" & Replace(TDataRc1.Fields("GCode").Value & "", "'", "''") & "', " & _
                                        "[Group] = '" & Replace(TDataRc1.Fields("Group").Value & "", "'", "''") & "', " & _
                                        "[Quality] = '" & Replace(TDataRc1.Fields("Quality").Value & "", "'", "''") & "', " & _
                                        "[Mensure] = '" & Replace(TDataRc1.Fields("Mensure").Value & "", "'", "''") & "', " & _
                                        "[Source] = '" & Replace(TDataRc1.Fields("Source").Value & "", "'", "''") & "', " & _
                                        "[Place] = '" & Replace(TDataRc1.Fields("Place").Value & "", "'", "''") & "', " & _
                                        "[Maker] = '" & Replace(TDataRc1.Fields("Maker").Value & "", "'", "''") & "', " & _
                                        "[Color] = '" & Replace(TDataRc1.Fields("Color").Value & "", "'", "''") & "', " & _
                                        "[Origin] = '" & Replace(TDataRc1.Fields("Origin").Value & "", "'", "''") & "', " & _
                                        "[Style] = '" & Replace(TDataRc1.Fields("Style").Value & "", "'", "''") & "', " & _
                                        "[Type1] = '" & Replace(TDataRc1.Fields("Type1").Value & "", "'", "''") & "', " & _
                                        "[Type2] = '" & Replace(TDataRc1.Fields("Type2").Value & "", "'", "''") & "', " & _
                                        "[Serial1] = '" & Replace(TDataRc1.Fields("Serial1").Value & "", "'", "''") & "', " & _
                                        "[Serial2] = '" & Replace(TDataRc1.Fields("Serial2").Value & "", "'", "''") & "', " & _
                                        "[NumType] = " & TDataRc1.Fields("NumType").Value & ", " & _
                                        "[DefType] = " & Change_To_String(TDataRc1.Fields("DefType").Value) & ", " & _
                                        "[NumLow] = " & TDataRc1.Fields("NumLow").Value & ", " & _
                                        "[NumHigh] = " & TDataRc1.Fields("NumHigh").Value & ", " & _
                                        "[FNum1] = " & TDataRc1.Fields("FNum1").Value & ", " & _
                                        "[FNum2] = " & TDataRc1.Fields("FNum2").Value & ", " & _
                                        "[NumIn1] = " & TDataRc1.Fields("NumIn1").Value & ", " & _
                                        "[NumIn2] = " & TDataRc1.Fields("NumIn2").Value & ", " & _
                                        "[NumOut1] = " & TDataRc1.Fields("NumOut1").Value & ", " & _
                                        "[NumOut2] = " & TDataRc1.Fields("NumOut2").Value & ", " & _
                                        "[NumNow1] = " & TDataRc1.Fields("NumNow1").Value & ", " & _
                                        "[NumNow2] = " & TDataRc1.Fields("NumNow2").Value & ", " & _
                                        "[UFNum1] = " & TDataRc1.Fields("UFNum1").Value & ", " & _
                                        "[UFNum2] = " & TDataRc1.Fields("UFNum2").Value & ", " & _
                                        "[UNumIn1] = " & TDataRc1.Fields("UNumIn1").Value & ", " & _
                                        "[UNumIn2] = " & TDataRc1.Fields("UNumIn2").Value & ", " & _
                                        "[UNumOut1] = " & TDataRc1.Fields("UNumOut1").Value & ", " & _
                                        "[UNumOut2] = " & TDataRc1.Fields("UNumOut2").Value & ", " & _
                                        "[UNumNow1] = " & TDataRc1.Fields("UNumNow1").Value & ", " & _
                                        "[UNumNow2] = " & TDataRc1.Fields("UNumNow2").Value & ", " & _
                                        "[NH] = " & TDataRc1.Fields("NH").Value & ", " & _
                                        "[VAT] = " & TDataRc1.Fields("VAT").Value & ", " & _
                                        "[Gift] = " & TDataRc1.Fields("Gift").Value & ", " & _
                                        "[NumG] = " & TDataRc1.Fields("NumG").Value & ", " & _
                                        "[CodeG] = '" & Replace(TDataRc1.Fields("CodeG").Value & "", "'", "''") & "', " & _
                                        "[TypeG1] = '" & Replace(TDataRc1.Fields("TypeG1").Value & "", "'", "''") & "', " & _
                                        "[NumT] = " & TDataRc1.Fields("NumT").Value & ", " & _
                                        "[TypeG2] = '" & Replace(TDataRc1.Fields("TypeG2").Value & "", "'", "''") & "', " & _
                                        "[Money] = '" & Replace(TDataRc1.Fields("Money").Value & "", "'", "''") & "', " & _
                                        "[RMoney] = '" & Replace(TDataRc1.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                        "[NoTK] = '" & Replace(TDataRc1.Fields("NoTK").Value & "", "'", "''") & "', " & _
                                        "[NoTKE] = '" & To_English(TDataRc1.Fields("NoTKE").Value) & "', " & _
                                        "[Pur01] = " & TDataRc1.Fields("Pur01").Value & ", " & _
                                        "[Pur02] = " & TDataRc1.Fields("Pur02").Value & ", " & _
                                        "[Pur03] = " & TDataRc1.Fields("Pur03").Value & ", " & _
                                        "[Pur04] = " & TDataRc1.Fields("Pur04").Value & ", " & _
                                        "[Pur05] = " & TDataRc1.Fields("Pur05").Value & ", " & _
                                        "[Pur06] = " & TDataRc1.Fields("Pur06").Value & ", " & _
                                        "[Pur11] = " & TDataRc1.Fields("Pur11").Value & ", " & _
                                        "[Pur12] = " & TDataRc1.Fields("Pur12").Value & ", " & _
                                        "[Pur13] = " & TDataRc1.Fields("Pur13").Value & ", " & _
                                        "[Pur14] = " & TDataRc1.Fields("Pur14").Value & ", " & _
                                        "[Pur15] = " & TDataRc1.Fields("Pur15").Value & ", " & _
                                        "[Pur16] = " & TDataRc1.Fields("Pur16").Value & ", " & _
                                        "[PurF11] = " & TDataRc1.Fields("PurF11").Value & ", " & _
                                        "[PurF12] = " & TDataRc1.Fields("PurF12").Value & ", " & _
                                        "[PurF21] = " & TDataRc1.Fields("PurF21").Value & ", " & _
                                        "[PurF22] = " & TDataRc1.Fields("PurF22").Value & ", " & _
                                        "[Sale01] = " & TDataRc1.Fields("Sale01").Value & ", " & _
                                        "[Sale02] = " & TDataRc1.Fields("Sale02").Value & ", " & _
                                        "[Sale03] = " & TDataRc1.Fields("Sale03").Value & ", " & _
                                        "[Sale04] = " & TDataRc1.Fields("Sale04").Value & ", " & _
                                        "[Sale05] = " & TDataRc1.Fields("Sale05").Value & ", " & _
                                        "[Sale06] = " & TDataRc1.Fields("Sale06").Value & ", " & _
                                        "[Sale11] = " & TDataRc1.Fields("Sale11").Value & ", " & _
                                        "[Sale12] = " & TDataRc1.Fields("Sale12").Value & ", " & _
                                        "[Sale13] = " & TDataRc1.Fields("Sale13").Value & ", " & _
                                        "[Sale14] = " & TDataRc1.Fields("Sale14").Value & ", " & _
                                        "[Sale15] = " & TDataRc1.Fields("Sale15").Value & ", " & _
                                        "[Sale16] = " & TDataRc1.Fields("Sale16").Value & ", " & _
                                        "[LSale1] = " & TDataRc1.Fields("LSale1").Value & ", " & _
                                        "[OSale1] = " & TDataRc1.Fields("OSale1").Value & ", " & _
                                        "[WSale1] = " & TDataRc1.Fields("WSale1").Value & ", " & _
                                        "[ASale1] = " & TDataRc1.Fields("ASale1").Value & ", " & _
                                        "[LSale2] = " & TDataRc1.Fields("LSale2").Value & ", " & _
                                        "[OSale2] = " & TDataRc1.Fields("OSale2").Value & ", " & _
                                        "[WSale2] = " & TDataRc1.Fields("WSale2").Value & ", " & _
                                        "[ASale2] = " & TDataRc1.Fields("ASale2").Value & ", " & _
                                        "[Rased1] = " & TDataRc1.Fields("Rased1").Value & ", " & _
                                        "[Rased2] = " & TDataRc1.Fields("Rased2").Value & ", " & _
                                        "[SolRet] = " & TDataRc1.Fields("SolRet").Value & ", " & _
                                        "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                        "[SP] = " & Change_To_String(TDataRc1.Fields("SP").Value) & ", " & _
                                        "[Select] = '" & Replace(TDataRc1.Fields("Select").Value & "", "'", "''") & "', " & _
                                        "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                        "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                        " Where [Number] = " & X)

            Case "Stock_C"
                Data_Insert("Stock_C", "[Number], [NumCode], [Code], [Name], [Mensure], [Color], [Type], [Qty], [TPrice], " & _
                            "[UPrice], [Total]", X & ", " & TDataRc2.Fields("NumCode").Value & ", '" & Replace(TDataRc2.Fields("Code").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc2.Fields("Name").Value & "", "'", "''") & "', '" & Replace(TDataRc2.Fields("Mensure").Value & "", "'", "''") & "', '" & Replace(TDataRc2.Fields("Color").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc2.Fields("Type").Value & "", "'", "''") & "', " & TDataRc2.Fields("Qty").Value & ", " & _
                            "'" & Replace(TDataRc2.Fields("TPrice").Value & "", "'", "''") & "', " & TDataRc2.Fields("UPrice").Value & ", " & TDataRc2.Fields("Total").Value)

            Case "Stock_D"
                Data_Insert("Stock_D", "[NumInv], [CodeA], [CodeB], [Date], [UPrice], [Money], [SolM], [Type]", X & ", '" & _
                            Replace(TDataRc.Fields("Code").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Code").Value & "", "'", "''") & "', '" & Format(TDataRc.Fields("Date").Value, S_Date) & "', " & _
                            TDataRc3.Fields("UPrice").Value & ", '" & Replace(TDataRc.Fields("Money").Value & "", "'", "''") & "', " & TDataRc.Fields("SolM").Value & ", '" & Replace(TDataRc3.Fields("Type").Value & "", "'", "''") & "'")

            Case "Stock_F"
                If TDataRc.Fields("NoInv").Value = "مبيعات" Or _
                   TDataRc.Fields("NoInv").Value = "مر.مبيعات" Or _
                   TDataRc.Fields("NoInv").Value = "مبيعات نقدية" Or _
                   TDataRc.Fields("NoInv").Value = "مر.مبيعات نقدية" Then
                    CodeInv = 0
                    InvCode = 5
                ElseIf TDataRc.Fields("NoInv").Value = "مشتريات" Or _
                   TDataRc.Fields("NoInv").Value = "مر.مشتريات" Then
                    CodeInv = 1
                    InvCode = 6
                ElseIf TDataRc.Fields("NoInv").Value = "إخراج" Or _
                   TDataRc.Fields("NoInv").Value = "إدخال" Or _
                   TDataRc.Fields("NoInv").Value = "إخراج أمانات" Or _
                   TDataRc.Fields("NoInv").Value = "إدخال أمانات" Then
                    CodeInv = 2
                    InvCode = 7
                ElseIf TDataRc.Fields("NoInv").Value = "عرض سعر" Or _
                   TDataRc.Fields("NoInv").Value = "طلب شراء" Then
                    CodeInv = 4
                    InvCode = 0
                ElseIf TDataRc.Fields("NoInv").Value = "أول المدة" Then
                    CodeInv = 5
                    InvCode = 10
                ElseIf TDataRc.Fields("NoInv").Value = "تجميع" Or _
                   TDataRc.Fields("NoInv").Value = "تفكيك" Or _
                   TDataRc.Fields("NoInv").Value = "تصحيح" Or _
                   TDataRc.Fields("NoInv").Value = "نموذج صنع" Then
                    CodeInv = 6
                    InvCode = 0
                ElseIf TDataRc.Fields("NoInv").Value = "مناقلة" Then
                    CodeInv = 7
                    InvCode = 0
                ElseIf TDataRc.Fields("NoInv").Value = "نقاط البيع" And TDataRc.Fields("CodeInv").Value = 8 Then
                    CodeInv = 8
                    InvCode = 8
                ElseIf TDataRc.Fields("NoInv").Value = "نقاط البيع" And TDataRc.Fields("CodeInv").Value = 9 Then
                    CodeInv = 9
                    InvCode = 8
                End If
                Data_UpDate("Stock_F", "[Date] = '" & Format(TDataRc.Fields("Date").Value, S_Date) & "', " & _
                                        "[NumB] = " & TDataRc.Fields("NumB").Value & ", " & _
                                        "[NumInv] = '" & Replace(TDataRc.Fields("NumInv").Value & "", "'", "''") & "', " & _
                                        "[NumOrder] = '" & Replace(TDataRc.Fields("NumOrder").Value & "", "'", "''") & "', " & _
                                        "[NumRec] = " & NumQ & ", " & _
                                        "[CodeInv] = " & CodeInv & ", " & _
                                        "[NoInv] = '" & Replace(TDataRc.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                        "[NoInvE] = '" & To_English(TDataRc.Fields("NoInv").Value) & "', " & _
                                        "[Total] = " & TDataRc.Fields("Total").Value & ", " & _
                                        "[SolNet] = " & TDataRc.Fields("SolNet").Value & ", " & _
                                        "[SolH] = " & TDataRc.Fields("SolH").Value & ", " & _
                                        "[SolOther] = " & TDataRc.Fields("SolOther").Value & ", " & _
                                        "[SolD] = " & TDataRc.Fields("SolD").Value & ", " & _
                                        "[SolPay] = " & TDataRc.Fields("SolPay").Value & ", " & _
                                        "[SolRet] = " & TDataRc.Fields("SolRet").Value & ", " & _
                                        "[MVAT] = " & TDataRc.Fields("MVAT").Value & ", " & _
                                        "[Discount] = " & TDataRc.Fields("Discount").Value & ", " & _
                                        "[Money] = '" & Replace(TDataRc.Fields("Money").Value & "", "'", "''") & "', " & _
                                        "[RMoney] = '" & Replace(TDataRc.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                        "[SolM] = " & TDataRc.Fields("SolM").Value & ", " & _
                                        "[NumCode] = " & TDataRc.Fields("NumCode").Value & ", " & _
                                        "[Code] = '" & Replace(TDataRc.Fields("Code").Value & "", "'", "''") & "', " & _
                                        "[Name] = '" & Replace(TDataRc.Fields("Name").Value & "", "'", "''") & "', " & _
                                        "[NCustomer] = " & TDataRc.Fields("NCustomer").Value & ", " & _
                                        "[CCode] = '" & Replace(TDataRc.Fields("CCode").Value & "", "'", "''") & "', " & _
                                        "[Customer] = '" & Replace(TDataRc.Fields("Customer").Value & "", "'", "''") & "', " & _
                                        "[TSale] = '" & Replace(TDataRc.Fields("TSale").Value & "", "'", "''") & "', " & _
                                        "[TSaleE] = '" & To_English(TDataRc.Fields("TSale").Value) & "', " & _
                                        "[TPay] = '" & Replace(TDataRc.Fields("TPay").Value & "", "'", "''") & "', " & _
                                        "[TPayE] = '" & To_English(TDataRc.Fields("TPay").Value) & "', " & _
                                        "[PayTime] = " & TDataRc.Fields("PayTime").Value & ", " & _
                                        "[Note] = '" & Replace(TDataRc.Fields("Note").Value & "", "'", "''") & "', " & _
                                        "[SalesMan] = '" & Replace(TDataRc.Fields("SalesMan").Value & "", "'", "''") & "', " & _
                                        "[Audit] = " & Change_To_String(TDataRc.Fields("Audit").Value) & ", " & _
                                        "[SP] = " & Change_To_String(TDataRc.Fields("SP").Value) & ", " & _
                                        "[Send] = " & Change_To_String(TDataRc.Fields("Send").Value) & ", " & _
                                        "[SSend] = '" & Replace(TDataRc.Fields("SSend").Value & "", "'", "''") & "', " & _
                                        "[SSendE] = '" & Replace(TDataRc.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                        "[Pay] = '" & Replace(TDataRc.Fields("Pay").Value & "", "'", "''") & "', " & _
                                        "[PayE] = '" & To_English(TDataRc.Fields("Pay").Value) & "', " & _
                                        "[Payment] = " & TDataRc.Fields("Payment").Value & ", " & _
                                        "[CPay] = " & TDataRc.Fields("CPay").Value & ", " & _
                                        "[FPay] = '" & Format(TDataRc.Fields("FPay").Value, S_Date) & "', " & _
                                        "[UserName] = '" & Replace(TDataRc.Fields("UserName").Value & "", "'", "''") & "', " & _
                                        "[LastDate] = '" & Format(TDataRc.Fields("LastDate").Value, S_Date) & "'", _
                                        " Where [Number] = " & X)

            Case "Stock_G"
                Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], " & _
                            "[Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], " & _
                            "[Total], [TVAT], [SolRet], [Gather]", X & ", " & TDataRc3.Fields("Num").Value & ", '" & Replace(TDataRc3.Fields("Stock").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc3.Fields("Group").Value & "", "'", "''") & "', " & TDataRc3.Fields("NumCode").Value & ", '" & Replace(TDataRc3.Fields("Code").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Name").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Serial").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("BarCode").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Mensure").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Color").Value & "", "'", "''") & "', '" & _
                            Format(TDataRc3.Fields("Date1").Value, S_Date) & "', '" & Format(TDataRc3.Fields("Date2").Value, S_Date) & "', " & _
                            "'" & Replace(TDataRc3.Fields("Type").Value & "", "'", "''") & "', '" & Replace(SS, "'", "''") & "', " & TDataRc3.Fields("Discount").Value & ", " & _
                            TDataRc3.Fields("VAT").Value & ", " & TDataRc3.Fields("Qty").Value & ", " & TDataRc3.Fields("UPrice").Value & ", " & _
                            TDataRc3.Fields("Total").Value & ", " & TDataRc3.Fields("TVAT").Value & ", " & TDataRc3.Fields("SolRet").Value & ", " & _
                            Change_To_String(TDataRc3.Fields("Gather").Value))

            Case "Stock_I"
                Data_Insert("Stock_I", "[Number], [Num], [Desc], [Amount], [Note]", X & ", " & TDataRc3.Fields("Num").Value & ", '" & _
                            Replace(TDataRc3.Fields("Desc").Value & "", "'", "''") & "', " & TDataRc3.Fields("Amount").Value & ", '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "'")

            Case "Stock_J"
                Data_Insert("Stock_J", "[NumInv], [NumDoc], [NumCode], [Code], [CCode], [Date], [Payment], [Note]", X & _
                            ", " & TDataRc3.Fields("NumDoc").Value & ", " & TDataRc3.Fields("NumCode").Value & _
                            ", '" & Replace(TDataRc3.Fields("Code").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("CCode").Value & "", "'", "''") & "', '" & _
                            Format(TDataRc3.Fields("Date").Value, S_Date) & "', " & TDataRc3.Fields("Payment").Value & ", '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "'")

            Case "Stock_L"
                Data_UpDate("Stock_L", "[NumRec] = " & NumQ & ", [Date] = '" & Format(TDataRc.Fields("Date").Value, S_Date) & "', " & _
                                    "[NumB] = " & TDataRc.Fields("NumB").Value & ", " & _
                                    "[NumInv] = '" & Replace(TDataRc.Fields("NumInv").Value & "", "'", "''") & "', " & _
                                    "[NoInv] = '" & Replace(TDataRc.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                    "[NoInvE] = '" & To_English(TDataRc.Fields("NoInv").Value) & "', " & _
                                    "[Total] = " & TDataRc.Fields("Total").Value & ", " & _
                                    "[SolNet] = " & TDataRc.Fields("SolNet").Value & ", " & _
                                    "[SolH] = " & TDataRc.Fields("SolH").Value & ", " & _
                                    "[SolD] = " & TDataRc.Fields("SolD").Value & ", " & _
                                    "[Discount] = " & TDataRc.Fields("Discount").Value & ", " & _
                                    "[Money] = '" & Replace(TDataRc.Fields("Money").Value & "", "'", "''") & "', " & _
                                    "[RMoney] = '" & Replace(TDataRc.Fields("RMoney").Value & "", "'", "''") & "', " & _
                                    "[SolM] = " & TDataRc.Fields("SolM").Value & ", " & _
                                    "[NumCode] = " & TDataRc.Fields("NumCode").Value & ", " & _
                                    "[Code] = '" & Replace(TDataRc.Fields("Code").Value & "", "'", "''") & "', " & _
                                    "[Name] = '" & Replace(TDataRc.Fields("Name").Value & "", "'", "''") & "', " & _
                                    "[NCustomer] = " & TDataRc.Fields("NCustomer").Value & ", " & _
                                    "[CCode] = '" & Replace(TDataRc.Fields("CCode").Value & "", "'", "''") & "', " & _
                                    "[Customer] = '" & Replace(TDataRc.Fields("Customer").Value & "", "'", "''") & "', " & _
                                    "[Note] = '" & Replace(TDataRc.Fields("Note").Value & "", "'", "''") & "', " & _
                                    "[SalesMan] = '" & Replace(TDataRc.Fields("SalesMan").Value & "", "'", "''") & "', " & _
                                    "[Audit] = " & Change_To_String(TDataRc.Fields("Audit").Value) & ", " & _
                                    "[SP] = " & Change_To_String(TDataRc.Fields("SP").Value) & ", " & _
                                    "[Send] = " & Change_To_String(TDataRc.Fields("Send").Value) & ", " & _
                                    "[SSend] = '" & Replace(TDataRc.Fields("SSend").Value & "", "'", "''") & "', " & _
                                    "[SSendE] = '" & Replace(TDataRc.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                    "[UserName] = '" & Replace(TDataRc.Fields("UserName").Value & "", "'", "''") & "', " & _
                                    "[LastDate] = '" & Format(TDataRc.Fields("LastDate").Value, S_Date) & "'", _
                                    " Where [Number] = " & X)

            Case "Stock_M"
                Data_Insert("Stock_M", "[Number], [Num], [Name], [Qty], [UPrice], [Total], [Note]", X & ", " & TDataRc3.Fields("Num").Value & ", '" & _
                            Replace(TDataRc3.Fields("Name").Value & "", "'", "''") & "', " & TDataRc3.Fields("Qty").Value & ", " & TDataRc3.Fields("UPrice").Value & ", " & _
                            TDataRc3.Fields("Total").Value & ", '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "'")

            Case "Stock_N"
                Data_UpDate("Stock_F", "[CodeInv] = 6, [Date] = '" & Format(TDataRc.Fields("Date").Value, S_Date) & "', " & _
                                    "[NumB] = " & TDataRc.Fields("NumB").Value & ", " & _
                                    "[NumInv] = '" & Replace(TDataRc.Fields("NumInv").Value & "", "'", "''") & "', " & _
                                    "[NoInv] = '" & Replace(TDataRc.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                    "[NoInvE] = '" & To_English(TDataRc.Fields("NoInv").Value) & "', " & _
                                    "[Total] = " & TDataRc.Fields("Total1").Value & ", " & _
                                    "[SolNet] = " & TDataRc.Fields("Total2").Value & ", " & _
                                    "[SolOther] = " & TDataRc.Fields("SolOther").Value & ", " & _
                                    "[TSale] = '" & Replace(TDataRc.Fields("TSale").Value & "", "'", "''") & "', " & _
                                    "[TSaleE] = '" & To_English(TDataRc.Fields("TSale").Value) & "', " & _
                                    "[Note] = '" & Replace(TDataRc.Fields("Note").Value & "", "'", "''") & "', " & _
                                    "[Audit] = " & Change_To_String(TDataRc.Fields("Audit").Value) & ", " & _
                                    "[SP] = " & Change_To_String(TDataRc.Fields("SP").Value) & ", " & _
                                    "[Send] = " & Change_To_String(TDataRc.Fields("Send").Value) & ", " & _
                                    "[SSend] = '" & Replace(TDataRc.Fields("SSend").Value & "", "'", "''") & "', " & _
                                    "[SSendE] = '" & Replace(TDataRc.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                    "[UserName] = '" & Replace(TDataRc.Fields("UserName").Value & "", "'", "''") & "', " & _
                                    "[LastDate] = '" & Format(TDataRc.Fields("LastDate").Value, S_Date) & "'", _
                                    " Where [Number] = " & X)

            Case "Stock_O"
                Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], " & _
                            "[Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], " & _
                            "[Total], [TVAT], [SolRet], [Gather]", X & ", " & TDataRc3.Fields("Num").Value & ", '" & Replace(TDataRc3.Fields("Stock").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc3.Fields("Group").Value & "", "'", "''") & "', " & TDataRc3.Fields("NumCode").Value & ", '" & Replace(TDataRc3.Fields("Code").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Name").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Serial").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("BarCode").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Mensure").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Color").Value & "", "'", "''") & "', '" & _
                            Format(TDataRc3.Fields("Date1").Value, S_Date) & "', '" & Format(TDataRc3.Fields("Date2").Value, S_Date) & "', " & _
                            "'" & Replace(TDataRc3.Fields("Type").Value & "", "'", "''") & "', '" & Replace(SS, "'", "''") & "', 0, " & VAT & ", " & _
                            TDataRc3.Fields("Qty").Value & ", " & TDataRc3.Fields("UPrice").Value & ", " & _
                            TDataRc3.Fields("Total").Value & ", 0, 0, " & Change_To_String(TDataRc3.Fields("Gather").Value))

            Case "Stock_Q"
                Data_UpDate("Stock_F", "[CodeInv] = 7, [Date] = '" & Format(TDataRc.Fields("Date").Value, S_Date) & "', " & _
                                    "[NumB] = " & TDataRc.Fields("NumB").Value & ", " & _
                                    "[NumInv] = '" & Replace(TDataRc.Fields("NumInv").Value & "", "'", "''") & "', " & _
                                    "[NoInv] = '" & Replace(TDataRc.Fields("NoInv").Value & "", "'", "''") & "', " & _
                                    "[NoInvE] = '" & To_English(TDataRc.Fields("NoInv").Value) & "', " & _
                                    "[Total] = " & TDataRc.Fields("Total").Value & ", " & _
                                    "[Note] = '" & Replace(TDataRc.Fields("Note").Value & "", "'", "''") & "', " & _
                                    "[Audit] = " & Change_To_String(TDataRc.Fields("Audit").Value) & ", " & _
                                    "[SP] = " & Change_To_String(TDataRc.Fields("SP").Value) & ", " & _
                                    "[Send] = " & Change_To_String(TDataRc.Fields("Send").Value) & ", " & _
                                    "[SSend] = '" & Replace(TDataRc.Fields("SSend").Value & "", "'", "''") & "', " & _
                                    "[SSendE] = '" & Replace(TDataRc.Fields("SSendE").Value & "", "'", "''") & "', " & _
                                    "[UserName] = '" & Replace(TDataRc.Fields("UserName").Value & "", "'", "''") & "', " & _
                                    "[LastDate] = '" & Format(TDataRc.Fields("LastDate").Value, S_Date) & "'", _
                                    " Where [Number] = " & X)

            Case "Stock_R"
                Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], " & _
                            "[Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], " & _
                            "[Total], [TVAT], [SolRet], [Gather]", X & ", " & TDataRc3.Fields("Num").Value & ", '" & Replace(TDataRc3.Fields("Stock1").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc3.Fields("Group").Value & "", "'", "''") & "', " & TDataRc3.Fields("NumCode").Value & ", '" & Replace(TDataRc3.Fields("Code").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Name").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Serial").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("BarCode").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Mensure").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Color").Value & "", "'", "''") & "', '" & _
                            Format(TDataRc3.Fields("Date1").Value, S_Date) & "', '" & Format(TDataRc3.Fields("Date2").Value, S_Date) & "', " & _
                            "'" & Replace(TDataRc3.Fields("Type").Value & "", "'", "''") & "', '', 0, 0, " & TDataRc3.Fields("Qty").Value & ", 0, 0, 0, 0, " & Change_To_String(False))
                Data_Insert("Stock_G", "[Number], [Num], [Stock], [Group], [NumCode], [Code], [Name], [Serial], [BarCode], " & _
                            "[Note], [Mensure], [Color], [Date1], [Date2], [Type], [TypeE], [Discount], [VAT], [Qty], [UPrice], " & _
                            "[Total], [TVAT], [SolRet], [Gather]", X & ", " & TDataRc3.Fields("Num").Value & ", '" & Replace(TDataRc3.Fields("Stock2").Value & "", "'", "''") & "', " & _
                            "'" & Replace(TDataRc3.Fields("Group").Value & "", "'", "''") & "', " & TDataRc3.Fields("NumCode").Value & ", '" & Replace(TDataRc3.Fields("Code").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Name").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Serial").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("BarCode").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Note").Value & "", "'", "''") & "', '" & _
                            Replace(TDataRc3.Fields("Mensure").Value & "", "'", "''") & "', '" & Replace(TDataRc3.Fields("Color").Value & "", "'", "''") & "', '" & _
                            Format(TDataRc3.Fields("Date1").Value, S_Date) & "', '" & Format(TDataRc3.Fields("Date2").Value, S_Date) & "', " & _
                            "'" & Replace(TDataRc3.Fields("Type").Value & "", "'", "''") & "', '', 0, 0, " & TDataRc3.Fields("Qty").Value & ", 0, 0, 0, 0, " & Change_To_String(False))

            Case "Stock_V"
                Data_UpDate("Stock_V", "[Code] = '" & Replace(TDataRc1.Fields("Code").Value & "", "'", "''") & "', " & _
                                     "[Name] = '" & Replace(TDataRc1.Fields("Name").Value & "", "'", "''") & "', " & _
                                     "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "Stock_W"
                Data_UpDate("Stock_W", "[Code] = '" & Replace(TDataRc1.Fields("Code").Value & "", "'", "''") & "', " & _
                                     "[Name] = '" & Replace(TDataRc1.Fields("Name").Value & "", "'", "''") & "', " & _
                                     "[Note] = '" & Replace(TDataRc1.Fields("Note").Value & "", "'", "''") & "', " & _
                                     "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                     "[LastDate] = '" & Format(TDataRc1.Fields("LastDate").Value, S_Date) & "'", _
                                     " Where [Number] = " & X)

            Case "Users"
                gStr = ""
                For J = 1 To 84
                    gStr = gStr & "[" & Trim(Str(J)) & "] = " & Change_To_String(TDataRc1.Fields(Trim(Str(J))).Value) & ", "
                Next J
                Data_UpDate("Users", "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                        "[PassWord] = '" & Replace(TDataRc1.Fields("PassWord").Value & "", "'", "''") & "', " & _
                                        "[Code] = " & Change_To_String(TDataRc1.Fields("Code").Value) & ", " & gStr & _
                                        "[169] = " & Change_To_String(TDataRc1.Fields("169").Value), _
                                        " Where [Number] = " & X)
                gStr = ""
                For J = 85 To 168
                    gStr = gStr & "[" & Trim(Str(J)) & "] = " & Change_To_String(TDataRc1.Fields(Trim(Str(J))).Value) & ", "
                Next J
                Data_UpDate("Users", "[UserName] = '" & Replace(TDataRc1.Fields("UserName").Value & "", "'", "''") & "', " & _
                                        "[PassWord] = '" & Replace(TDataRc1.Fields("PassWord").Value & "", "'", "''") & "', " & _
                                        "[Code] = " & Change_To_String(TDataRc1.Fields("Code").Value) & ", " & gStr & _
                                        "[169] = " & Change_To_String(TDataRc1.Fields("169").Value), _
                                        " Where [Number] = " & X)

        End Select
        Exit Sub
ErrHandler:
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
    End Sub
End Class
