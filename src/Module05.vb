' Copies one row of a named DataTable into a new record of an ADO recordset and saves it, using a
' separate hard-coded column list for each supported table name. The caller passes the table name,
' a zero-based row index into that table of the DataSet, an open updatable recordset whose fields
' carry the same names, and optionally a replacement for the Number column. Control runs AddNew,
' then the field copies chosen by the table name, then a single Update, so the new record is
' committed once, after every listed field has been set. Each value is turned into text on the way
' across, and the recordset converts it back to each field's own type. Errors anywhere are passed
' over, so Update is still attempted when individual fields could not be copied.
Imports System.Threading
Imports System.Globalization.CultureInfo
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.SqlServer.Management.Smo

Partial Module Module05

    ''' <summary>
    ''' S serves both as the name of the DataTable inside tDS and as the Select Case key, so a
    ''' table's columns are copied only when the DataTable is named exactly like one of the case
    ''' labels. X indexes tDS.Tables(S).Rows from zero, so the first row is X = 0. Number is used
    ''' only by tables whose list starts with the Number lines. Nothing is returned and no failure
    ''' is passed back, so a caller must read the target table to learn what was stored.
    ''' </summary>
    Public Sub Add_To_Other_File(ByVal S As String, ByVal X As Integer, ByVal tDS As DataSet, ByVal DataRc As ADODB.Recordset, Optional ByVal Number As Integer = 0)
        ' Under On Error Resume Next, any statement that raises an error is skipped and the next
        ' one runs. A column missing from the DataTable or the recordset, an X beyond the last
        ' row, or a value the target field refuses therefore leaves only that field unset. The
        ' copy does not stop. The same rule covers AddNew and Update, so failures there are not
        ' raised to the caller either.
        On Error Resume Next
        ' AddNew starts a fresh record in the recordset's edit buffer. The Fields assignments
        ' below fill that buffer, and nothing reaches the data source until the Update at the end,
        ' so the order AddNew, assignments, Update has to be kept.
        DataRc.AddNew()
        ' S selects the column list. A name that matches no label falls through with no field set,
        ' and the Update below still runs on the blank record that AddNew created, so an unmatched
        ' name adds an empty record rather than failing. Every lookup inside a case resolves
        ' tDS.Tables(S) again by name. If the DataSet has no such table, each assignment fails and
        ' is skipped.
        Select Case S
            ' ACC_A has the widest of the ACC lists, with contact and address columns,
            ' TSale/TSaleE, TPay/TPayE, Discount, Gift, Day and PayPer next to the code, name and
            ' Maden/Daen columns. Every name listed must exist in both the DataTable and the
            ' recordset for its value to arrive.
            Case "ACC_A"
                ' This is the Number override, repeated at the top of every table that has a
                ' Number column. For Number = 15 the field receives 15, and the source row's own
                ' Number is never read. The two If lines cover only positive and zero values, so a
                ' negative Number sets neither, and the field keeps whatever AddNew gave it.
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                ' With Number left at its default of 0, the source row's Number is copied as text.
                ' For a source value of 7 the field is assigned the string "7", which the
                ' recordset converts to the field's type. Every later line follows the same
                ' pattern: read the column of the same name from row X and pass on its ToString
                ' text.
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                ' ToString turns a DBNull source value into an empty string and any other value
                ' into its default text form. If a target field cannot accept the text it is
                ' given, that single assignment raises an error, the error setting skips it, and
                ' the field keeps the value AddNew gave it. The remaining fields are still copied.
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("CodeR").Value = tDS.Tables(S).Rows(X).Item("CodeR").ToString
                DataRc.Fields("NameR").Value = tDS.Tables(S).Rows(X).Item("NameR").ToString
                DataRc.Fields("Mos").Value = tDS.Tables(S).Rows(X).Item("Mos").ToString
                DataRc.Fields("NoName").Value = tDS.Tables(S).Rows(X).Item("NoName").ToString
                DataRc.Fields("SNoName").Value = tDS.Tables(S).Rows(X).Item("SNoName").ToString
                DataRc.Fields("SNoNameE").Value = tDS.Tables(S).Rows(X).Item("SNoNameE").ToString
                DataRc.Fields("NameKh").Value = tDS.Tables(S).Rows(X).Item("NameKh").ToString
                DataRc.Fields("NameKhE").Value = tDS.Tables(S).Rows(X).Item("NameKhE").ToString
                DataRc.Fields("Maden").Value = tDS.Tables(S).Rows(X).Item("Maden").ToString
                DataRc.Fields("Daen").Value = tDS.Tables(S).Rows(X).Item("Daen").ToString
                DataRc.Fields("Sol").Value = tDS.Tables(S).Rows(X).Item("Sol").ToString
                DataRc.Fields("Bak").Value = tDS.Tables(S).Rows(X).Item("Bak").ToString
                ' Numeric columns cross as text as well. A Decimal 12.5 becomes "12.5" under a
                ' culture that uses a point as decimal separator and "12,5" under one that uses a
                ' comma, so the thread's current culture must agree with how the recordset parses
                ' numbers back. Otherwise the value is misread or the assignment is skipped.
                DataRc.Fields("Rased").Value = tDS.Tables(S).Rows(X).Item("Rased").ToString
                DataRc.Fields("SRased").Value = tDS.Tables(S).Rows(X).Item("SRased").ToString
                DataRc.Fields("SRasedE").Value = tDS.Tables(S).Rows(X).Item("SRasedE").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("Kind").Value = tDS.Tables(S).Rows(X).Item("Kind").ToString
                DataRc.Fields("KindE").Value = tDS.Tables(S).Rows(X).Item("KindE").ToString
                DataRc.Fields("KindR").Value = tDS.Tables(S).Rows(X).Item("KindR").ToString
                ' A DateTime value is formatted by ToString with the culture that is current when
                ' this line runs, and the recordset has to parse that text back into a date. A
                ' culture whose day and month order differs from the one the recordset expects can
                ' swap day and month, or make the assignment fail and be skipped.
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("Nationality").Value = tDS.Tables(S).Rows(X).Item("Nationality").ToString
                DataRc.Fields("Phone1").Value = tDS.Tables(S).Rows(X).Item("Phone1").ToString
                DataRc.Fields("Phone2").Value = tDS.Tables(S).Rows(X).Item("Phone2").ToString
                DataRc.Fields("Phone3").Value = tDS.Tables(S).Rows(X).Item("Phone3").ToString
                DataRc.Fields("Fax").Value = tDS.Tables(S).Rows(X).Item("Fax").ToString
                DataRc.Fields("Identity").Value = tDS.Tables(S).Rows(X).Item("Identity").ToString
                DataRc.Fields("EMail").Value = tDS.Tables(S).Rows(X).Item("EMail").ToString
                DataRc.Fields("Web").Value = tDS.Tables(S).Rows(X).Item("Web").ToString
                DataRc.Fields("Addr1").Value = tDS.Tables(S).Rows(X).Item("Addr1").ToString
                DataRc.Fields("Addr2").Value = tDS.Tables(S).Rows(X).Item("Addr2").ToString
                DataRc.Fields("Addr3").Value = tDS.Tables(S).Rows(X).Item("Addr3").ToString
                DataRc.Fields("Addr4").Value = tDS.Tables(S).Rows(X).Item("Addr4").ToString
                DataRc.Fields("Addr5").Value = tDS.Tables(S).Rows(X).Item("Addr5").ToString
                DataRc.Fields("Addr6").Value = tDS.Tables(S).Rows(X).Item("Addr6").ToString

                DataRc.Fields("TSale").Value = tDS.Tables(S).Rows(X).Item("TSale").ToString
                DataRc.Fields("TSaleE").Value = tDS.Tables(S).Rows(X).Item("TSaleE").ToString

                DataRc.Fields("Discount").Value = tDS.Tables(S).Rows(X).Item("Discount").ToString
                DataRc.Fields("Gift").Value = tDS.Tables(S).Rows(X).Item("Gift").ToString

                DataRc.Fields("TPay").Value = tDS.Tables(S).Rows(X).Item("TPay").ToString
                DataRc.Fields("TPayE").Value = tDS.Tables(S).Rows(X).Item("TPayE").ToString

                DataRc.Fields("Day").Value = tDS.Tables(S).Rows(X).Item("Day").ToString

                DataRc.Fields("PayPer").Value = tDS.Tables(S).Rows(X).Item("PayPer").ToString

                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("Tools").Value = tDS.Tables(S).Rows(X).Item("Tools").ToString
                DataRc.Fields("SSelect").Value = tDS.Tables(S).Rows(X).Item("SSelect").ToString

                ' UserName, LastDate and UUID end most of the record-style lists. They are copied
                ' from the source rather than filled with the current user, time or a new
                ' identifier, so the new record keeps the source row's values for all three.
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                ' Copying the same source row twice produces two records carrying the same UUID
                ' text. If the data source enforces uniqueness on that field, the second Update
                ' fails, and the error setting above skips that failure without any report.
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_B shares the code, name, Maden/Daen, Rased, phone and address columns with
            ' ACC_A. It adds FRased and Allow and leaves out NameKh, Sol, Bak, Kind, Date, EMail,
            ' Web, the TSale/TPay pairs, Discount, Gift, Day, PayPer and Tools, so those fields in
            ' an ACC_B record are not set here.
            Case "ACC_B"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("CodeR").Value = tDS.Tables(S).Rows(X).Item("CodeR").ToString
                DataRc.Fields("NameR").Value = tDS.Tables(S).Rows(X).Item("NameR").ToString
                DataRc.Fields("Mos").Value = tDS.Tables(S).Rows(X).Item("Mos").ToString
                DataRc.Fields("NoName").Value = tDS.Tables(S).Rows(X).Item("NoName").ToString
                DataRc.Fields("SNoName").Value = tDS.Tables(S).Rows(X).Item("SNoName").ToString
                DataRc.Fields("SNoNameE").Value = tDS.Tables(S).Rows(X).Item("SNoNameE").ToString
                DataRc.Fields("Maden").Value = tDS.Tables(S).Rows(X).Item("Maden").ToString
                DataRc.Fields("Daen").Value = tDS.Tables(S).Rows(X).Item("Daen").ToString
                DataRc.Fields("Rased").Value = tDS.Tables(S).Rows(X).Item("Rased").ToString
                DataRc.Fields("SRased").Value = tDS.Tables(S).Rows(X).Item("SRased").ToString
                DataRc.Fields("SRasedE").Value = tDS.Tables(S).Rows(X).Item("SRasedE").ToString
                ' FRased appears only in this list among the ACC tables. A target ACC_B table
                ' without it simply skips this line under the error setting.
                DataRc.Fields("FRased").Value = tDS.Tables(S).Rows(X).Item("FRased").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("KindR").Value = tDS.Tables(S).Rows(X).Item("KindR").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("Nationality").Value = tDS.Tables(S).Rows(X).Item("Nationality").ToString
                DataRc.Fields("Phone1").Value = tDS.Tables(S).Rows(X).Item("Phone1").ToString
                DataRc.Fields("Phone2").Value = tDS.Tables(S).Rows(X).Item("Phone2").ToString
                DataRc.Fields("Phone3").Value = tDS.Tables(S).Rows(X).Item("Phone3").ToString
                DataRc.Fields("Fax").Value = tDS.Tables(S).Rows(X).Item("Fax").ToString
                DataRc.Fields("Identity").Value = tDS.Tables(S).Rows(X).Item("Identity").ToString

                DataRc.Fields("Addr1").Value = tDS.Tables(S).Rows(X).Item("Addr1").ToString
                DataRc.Fields("Addr2").Value = tDS.Tables(S).Rows(X).Item("Addr2").ToString
                DataRc.Fields("Addr3").Value = tDS.Tables(S).Rows(X).Item("Addr3").ToString
                DataRc.Fields("Addr4").Value = tDS.Tables(S).Rows(X).Item("Addr4").ToString
                DataRc.Fields("Addr5").Value = tDS.Tables(S).Rows(X).Item("Addr5").ToString
                DataRc.Fields("Addr6").Value = tDS.Tables(S).Rows(X).Item("Addr6").ToString

                ' Allow is copied only for ACC_B. SP and SSelect follow it, matching the SP and
                ' SSelect columns that ACC_A copies next to Tools.
                DataRc.Fields("Allow").Value = tDS.Tables(S).Rows(X).Item("Allow").ToString
                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString

                DataRc.Fields("SSelect").Value = tDS.Tables(S).Rows(X).Item("SSelect").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_C copies TimeIn, TimeOut, Times, Lat and Lon together with NumRec, CodeInv and
            ' the NoInv pair. It has no UserName or LastDate lines, so those are not carried over
            ' for this table even when both sides have such columns.
            Case "ACC_C"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString

                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("TimeIn").Value = tDS.Tables(S).Rows(X).Item("TimeIn").ToString
                DataRc.Fields("TimeOut").Value = tDS.Tables(S).Rows(X).Item("TimeOut").ToString
                DataRc.Fields("Times").Value = tDS.Tables(S).Rows(X).Item("Times").ToString
                DataRc.Fields("Lat").Value = tDS.Tables(S).Rows(X).Item("Lat").ToString
                DataRc.Fields("Lon").Value = tDS.Tables(S).Rows(X).Item("Lon").ToString
                DataRc.Fields("NumRec").Value = tDS.Tables(S).Rows(X).Item("NumRec").ToString
                DataRc.Fields("CodeInv").Value = tDS.Tables(S).Rows(X).Item("CodeInv").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString
                DataRc.Fields("NoInvE").Value = tDS.Tables(S).Rows(X).Item("NoInvE").ToString
                DataRc.Fields("SolNet").Value = tDS.Tables(S).Rows(X).Item("SolNet").ToString

                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("SalesMan").Value = tDS.Tables(S).Rows(X).Item("SalesMan").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

                ' SSendE is the only send-related column copied for ACC_C. Send and SSend, which
                ' ACC_D and other lists copy, are not set here.
                DataRc.Fields("SSendE").Value = tDS.Tables(S).Rows(X).Item("SSendE").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_D copies a single Code beside NumCodeD/CodeD/NameD, both Maden and Daen, Betwen,
            ' and the currency trio Money, RMoney and SolM, then the full Audit, Send, SSend and
            ' SSendE group and the audit trio.
            Case "ACC_D"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("NumB").Value = tDS.Tables(S).Rows(X).Item("NumB").ToString
                DataRc.Fields("NumRec").Value = tDS.Tables(S).Rows(X).Item("NumRec").ToString
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString
                DataRc.Fields("NoInvE").Value = tDS.Tables(S).Rows(X).Item("NoInvE").ToString
                DataRc.Fields("Maden").Value = tDS.Tables(S).Rows(X).Item("Maden").ToString
                DataRc.Fields("Daen").Value = tDS.Tables(S).Rows(X).Item("Daen").ToString
                DataRc.Fields("Betwen").Value = tDS.Tables(S).Rows(X).Item("Betwen").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString
                DataRc.Fields("NumCodeD").Value = tDS.Tables(S).Rows(X).Item("NumCodeD").ToString
                DataRc.Fields("CodeD").Value = tDS.Tables(S).Rows(X).Item("CodeD").ToString
                DataRc.Fields("NameD").Value = tDS.Tables(S).Rows(X).Item("NameD").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("Abeer").Value = tDS.Tables(S).Rows(X).Item("Abeer").ToString

                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("Audit").Value = tDS.Tables(S).Rows(X).Item("Audit").ToString
                ' Send, SSend and SSendE are copied exactly as stored, so the new record starts
                ' with the same send state as the source row. Nothing here resets them.
                DataRc.Fields("Send").Value = tDS.Tables(S).Rows(X).Item("Send").ToString
                DataRc.Fields("SSend").Value = tDS.Tables(S).Rows(X).Item("SSend").ToString
                DataRc.Fields("SSendE").Value = tDS.Tables(S).Rows(X).Item("SSendE").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_E has no Number lines, so the Number argument has no effect for this table. Its
            ' rows carry E_UUID and Num in place of Number and UUID, and both are copied unchanged
            ' from the source.
            Case "ACC_E"
                DataRc.Fields("E_UUID").Value = tDS.Tables(S).Rows(X).Item("E_UUID").ToString
                DataRc.Fields("Num").Value = tDS.Tables(S).Rows(X).Item("Num").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString
                DataRc.Fields("NumCode").Value = tDS.Tables(S).Rows(X).Item("NumCode").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("Maden").Value = tDS.Tables(S).Rows(X).Item("Maden").ToString
                DataRc.Fields("Daen").Value = tDS.Tables(S).Rows(X).Item("Daen").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("Abeer").Value = tDS.Tables(S).Rows(X).Item("Abeer").ToString

                DataRc.Fields("SNumInv").Value = tDS.Tables(S).Rows(X).Item("SNumInv").ToString

                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("SNumDoc").Value = tDS.Tables(S).Rows(X).Item("SNumDoc").ToString
                DataRc.Fields("NumDoc").Value = tDS.Tables(S).Rows(X).Item("NumDoc").ToString
                DataRc.Fields("Type").Value = tDS.Tables(S).Rows(X).Item("Type").ToString
                DataRc.Fields("NCustomer").Value = tDS.Tables(S).Rows(X).Item("NCustomer").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Customer").Value = tDS.Tables(S).Rows(X).Item("Customer").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString

            ' ACC_K copies NumB, NumDoc, Type, the NoInv pair, six date columns, NumRec1 through
            ' NumRec5, Part1, Amount and SolPay, and three NumCode/Code/Name groups. SPay, SPayE
            ' and SAmount follow; SAmount is placed after LastDate, but the order of assignments
            ' does not matter, since all are committed together by the one Update.
            Case "ACC_K"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("NumB").Value = tDS.Tables(S).Rows(X).Item("NumB").ToString
                DataRc.Fields("NumDoc").Value = tDS.Tables(S).Rows(X).Item("NumDoc").ToString
                DataRc.Fields("Type").Value = tDS.Tables(S).Rows(X).Item("Type").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString
                DataRc.Fields("NoInvE").Value = tDS.Tables(S).Rows(X).Item("NoInvE").ToString

                ' FDate, TDate, PDate, RDate, EnDate and EmDate each go through the
                ' culture-dependent date text described under ACC_A. An empty source value in any
                ' of them becomes an empty string for that field alone.
                DataRc.Fields("FDate").Value = tDS.Tables(S).Rows(X).Item("FDate").ToString
                DataRc.Fields("TDate").Value = tDS.Tables(S).Rows(X).Item("TDate").ToString
                DataRc.Fields("PDate").Value = tDS.Tables(S).Rows(X).Item("PDate").ToString
                DataRc.Fields("RDate").Value = tDS.Tables(S).Rows(X).Item("RDate").ToString
                DataRc.Fields("EnDate").Value = tDS.Tables(S).Rows(X).Item("EnDate").ToString
                DataRc.Fields("EmDate").Value = tDS.Tables(S).Rows(X).Item("EmDate").ToString

                DataRc.Fields("NumRec1").Value = tDS.Tables(S).Rows(X).Item("NumRec1").ToString
                DataRc.Fields("NumRec2").Value = tDS.Tables(S).Rows(X).Item("NumRec2").ToString
                DataRc.Fields("NumRec3").Value = tDS.Tables(S).Rows(X).Item("NumRec3").ToString
                DataRc.Fields("NumRec4").Value = tDS.Tables(S).Rows(X).Item("NumRec4").ToString
                DataRc.Fields("NumRec5").Value = tDS.Tables(S).Rows(X).Item("NumRec5").ToString

                DataRc.Fields("Part1").Value = tDS.Tables(S).Rows(X).Item("Part1").ToString
                DataRc.Fields("Amount").Value = tDS.Tables(S).Rows(X).Item("Amount").ToString
                DataRc.Fields("SolPay").Value = tDS.Tables(S).Rows(X).Item("SolPay").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString

                ' Each group copies NumCode, Code and Name on separate lines. If one column of a
                ' group is missing on either side, the other two of the group are still set, so a
                ' group can arrive partly filled.
                DataRc.Fields("NumCode1").Value = tDS.Tables(S).Rows(X).Item("NumCode1").ToString
                DataRc.Fields("Code1").Value = tDS.Tables(S).Rows(X).Item("Code1").ToString
                DataRc.Fields("Name1").Value = tDS.Tables(S).Rows(X).Item("Name1").ToString
                DataRc.Fields("NumCode2").Value = tDS.Tables(S).Rows(X).Item("NumCode2").ToString
                DataRc.Fields("Code2").Value = tDS.Tables(S).Rows(X).Item("Code2").ToString
                DataRc.Fields("Name2").Value = tDS.Tables(S).Rows(X).Item("Name2").ToString
                DataRc.Fields("NumCode3").Value = tDS.Tables(S).Rows(X).Item("NumCode3").ToString
                DataRc.Fields("Code3").Value = tDS.Tables(S).Rows(X).Item("Code3").ToString
                DataRc.Fields("Name3").Value = tDS.Tables(S).Rows(X).Item("Name3").ToString

                DataRc.Fields("NCustomer").Value = tDS.Tables(S).Rows(X).Item("NCustomer").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Customer").Value = tDS.Tables(S).Rows(X).Item("Customer").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

                DataRc.Fields("TypeInv").Value = tDS.Tables(S).Rows(X).Item("TypeInv").ToString
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("SNumInv").Value = tDS.Tables(S).Rows(X).Item("SNumInv").ToString

                DataRc.Fields("Audit").Value = tDS.Tables(S).Rows(X).Item("Audit").ToString

                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("Send").Value = tDS.Tables(S).Rows(X).Item("Send").ToString
                DataRc.Fields("SSend").Value = tDS.Tables(S).Rows(X).Item("SSend").ToString
                DataRc.Fields("SSendE").Value = tDS.Tables(S).Rows(X).Item("SSendE").ToString

                DataRc.Fields("SPay").Value = tDS.Tables(S).Rows(X).Item("SPay").ToString
                DataRc.Fields("SPayE").Value = tDS.Tables(S).Rows(X).Item("SPayE").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("SAmount").Value = tDS.Tables(S).Rows(X).Item("SAmount").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_S copies Total and NDoc with the invoice numbering columns and two
            ' NumCode/Code/Name groups rather than the three of ACC_K. It has no date range,
            ' NumRec series or payment-split columns.
            Case "ACC_S"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("NumB").Value = tDS.Tables(S).Rows(X).Item("NumB").ToString
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("NumRec").Value = tDS.Tables(S).Rows(X).Item("NumRec").ToString
                DataRc.Fields("CodeInv").Value = tDS.Tables(S).Rows(X).Item("CodeInv").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString
                DataRc.Fields("NoInvE").Value = tDS.Tables(S).Rows(X).Item("NoInvE").ToString
                DataRc.Fields("Total").Value = tDS.Tables(S).Rows(X).Item("Total").ToString
                DataRc.Fields("NDoc").Value = tDS.Tables(S).Rows(X).Item("NDoc").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString

                DataRc.Fields("NumCode1").Value = tDS.Tables(S).Rows(X).Item("NumCode1").ToString
                DataRc.Fields("Code1").Value = tDS.Tables(S).Rows(X).Item("Code1").ToString
                DataRc.Fields("Name1").Value = tDS.Tables(S).Rows(X).Item("Name1").ToString
                DataRc.Fields("NumCode2").Value = tDS.Tables(S).Rows(X).Item("NumCode2").ToString
                DataRc.Fields("Code2").Value = tDS.Tables(S).Rows(X).Item("Code2").ToString
                DataRc.Fields("Name2").Value = tDS.Tables(S).Rows(X).Item("Name2").ToString

                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("Audit").Value = tDS.Tables(S).Rows(X).Item("Audit").ToString

                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("Send").Value = tDS.Tables(S).Rows(X).Item("Send").ToString
                DataRc.Fields("SSend").Value = tDS.Tables(S).Rows(X).Item("SSend").ToString
                DataRc.Fields("SSendE").Value = tDS.Tables(S).Rows(X).Item("SSendE").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_T is a short list keyed by T_UUID and Num, with NumK, NumDoc, Amount and Note.
            ' It has no Number lines, so the Number argument is ignored, and no UUID or audit
            ' columns are copied.
            Case "ACC_T"
                DataRc.Fields("T_UUID").Value = tDS.Tables(S).Rows(X).Item("T_UUID").ToString
                DataRc.Fields("Num").Value = tDS.Tables(S).Rows(X).Item("Num").ToString
                DataRc.Fields("NumK").Value = tDS.Tables(S).Rows(X).Item("NumK").ToString
                DataRc.Fields("NumDoc").Value = tDS.Tables(S).Rows(X).Item("NumDoc").ToString
                DataRc.Fields("Amount").Value = tDS.Tables(S).Rows(X).Item("Amount").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

            ' ACC_X copies only Number, Note and the audit trio. Any other column the target table
            ' has stays as AddNew left it.
            Case "ACC_X"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_Y copies the currency columns Money, RMoney and PMoney with SolM, SolN and SolO,
            ' then the audit trio. The Number override applies as in the other record-style
            ' tables.
            Case "ACC_Y"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("PMoney").Value = tDS.Tables(S).Rows(X).Item("PMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString
                DataRc.Fields("SolN").Value = tDS.Tables(S).Rows(X).Item("SolN").ToString
                DataRc.Fields("SolO").Value = tDS.Tables(S).Rows(X).Item("SolO").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' ACC_Z copies Number, Ras and the audit trio. For a call with Number = 3, the record
            ' stores 3 whatever the source row's Number held.
            Case "ACC_Z"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Ras").Value = tDS.Tables(S).Rows(X).Item("Ras").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Constants copies one settings row: forty Check columns, Stock, SGroup, Kind, Money,
            ' four sale and purchase price columns, fourteen Code/Name pairs, fourteen NumCode
            ' columns, Title1 to Title3, Digits and SDataBase. It copies UserName but not
            ' LastDate.
            Case "Constants"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                ' Field names are built by appending the integer directly, so i = 0 gives "Check0"
                ' and i = 39 gives "Check39". VB's For range is inclusive, so 40 columns are
                ' copied and Check40 is not. A missing CheckN on either side only skips that one
                ' iteration's assignment.
                For i As Integer = 0 To 39
                    DataRc.Fields("Check" & i).Value = tDS.Tables(S).Rows(X).Item("Check" & i).ToString
                Next
                DataRc.Fields("Stock").Value = tDS.Tables(S).Rows(X).Item("Stock").ToString
                DataRc.Fields("SGroup").Value = tDS.Tables(S).Rows(X).Item("SGroup").ToString
                DataRc.Fields("Kind").Value = tDS.Tables(S).Rows(X).Item("Kind").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("SalePrice").Value = tDS.Tables(S).Rows(X).Item("SalePrice").ToString
                DataRc.Fields("SalePriceE").Value = tDS.Tables(S).Rows(X).Item("SalePriceE").ToString
                DataRc.Fields("PurPrice").Value = tDS.Tables(S).Rows(X).Item("PurPrice").ToString
                DataRc.Fields("PurPriceE").Value = tDS.Tables(S).Rows(X).Item("PurPriceE").ToString
                ' The fourteen Code/Name pairs are written out in full rather than looped, and the
                ' matching NumCode1 to NumCode14 follow as a separate run. Adding a fifteenth pair
                ' means adding its Code, Name and NumCode lines in both runs.
                DataRc.Fields("Code1").Value = tDS.Tables(S).Rows(X).Item("Code1").ToString
                DataRc.Fields("Name1").Value = tDS.Tables(S).Rows(X).Item("Name1").ToString
                DataRc.Fields("Code2").Value = tDS.Tables(S).Rows(X).Item("Code2").ToString
                DataRc.Fields("Name2").Value = tDS.Tables(S).Rows(X).Item("Name2").ToString
                DataRc.Fields("Code3").Value = tDS.Tables(S).Rows(X).Item("Code3").ToString
                DataRc.Fields("Name3").Value = tDS.Tables(S).Rows(X).Item("Name3").ToString
                DataRc.Fields("Code4").Value = tDS.Tables(S).Rows(X).Item("Code4").ToString
                DataRc.Fields("Name4").Value = tDS.Tables(S).Rows(X).Item("Name4").ToString
                DataRc.Fields("Code5").Value = tDS.Tables(S).Rows(X).Item("Code5").ToString
                DataRc.Fields("Name5").Value = tDS.Tables(S).Rows(X).Item("Name5").ToString
                DataRc.Fields("Code6").Value = tDS.Tables(S).Rows(X).Item("Code6").ToString
                DataRc.Fields("Name6").Value = tDS.Tables(S).Rows(X).Item("Name6").ToString
                DataRc.Fields("Code7").Value = tDS.Tables(S).Rows(X).Item("Code7").ToString
                DataRc.Fields("Name7").Value = tDS.Tables(S).Rows(X).Item("Name7").ToString
                DataRc.Fields("Code8").Value = tDS.Tables(S).Rows(X).Item("Code8").ToString
                DataRc.Fields("Name8").Value = tDS.Tables(S).Rows(X).Item("Name8").ToString
                DataRc.Fields("Code9").Value = tDS.Tables(S).Rows(X).Item("Code9").ToString
                DataRc.Fields("Name9").Value = tDS.Tables(S).Rows(X).Item("Name9").ToString
                DataRc.Fields("Code10").Value = tDS.Tables(S).Rows(X).Item("Code10").ToString
                DataRc.Fields("Name10").Value = tDS.Tables(S).Rows(X).Item("Name10").ToString
                DataRc.Fields("Code11").Value = tDS.Tables(S).Rows(X).Item("Code11").ToString
                DataRc.Fields("Name11").Value = tDS.Tables(S).Rows(X).Item("Name11").ToString
                DataRc.Fields("Code12").Value = tDS.Tables(S).Rows(X).Item("Code12").ToString
                DataRc.Fields("Name12").Value = tDS.Tables(S).Rows(X).Item("Name12").ToString
                DataRc.Fields("Code13").Value = tDS.Tables(S).Rows(X).Item("Code13").ToString
                DataRc.Fields("Name13").Value = tDS.Tables(S).Rows(X).Item("Name13").ToString
                DataRc.Fields("Code14").Value = tDS.Tables(S).Rows(X).Item("Code14").ToString
                DataRc.Fields("Name14").Value = tDS.Tables(S).Rows(X).Item("Name14").ToString
                DataRc.Fields("NumCode1").Value = tDS.Tables(S).Rows(X).Item("NumCode1").ToString
                DataRc.Fields("NumCode2").Value = tDS.Tables(S).Rows(X).Item("NumCode2").ToString
                DataRc.Fields("NumCode3").Value = tDS.Tables(S).Rows(X).Item("NumCode3").ToString
                DataRc.Fields("NumCode4").Value = tDS.Tables(S).Rows(X).Item("NumCode4").ToString
                DataRc.Fields("NumCode5").Value = tDS.Tables(S).Rows(X).Item("NumCode5").ToString
                DataRc.Fields("NumCode6").Value = tDS.Tables(S).Rows(X).Item("NumCode6").ToString
                DataRc.Fields("NumCode7").Value = tDS.Tables(S).Rows(X).Item("NumCode7").ToString
                DataRc.Fields("NumCode8").Value = tDS.Tables(S).Rows(X).Item("NumCode8").ToString
                DataRc.Fields("NumCode9").Value = tDS.Tables(S).Rows(X).Item("NumCode9").ToString
                DataRc.Fields("NumCode10").Value = tDS.Tables(S).Rows(X).Item("NumCode10").ToString
                DataRc.Fields("NumCode11").Value = tDS.Tables(S).Rows(X).Item("NumCode11").ToString
                DataRc.Fields("NumCode12").Value = tDS.Tables(S).Rows(X).Item("NumCode12").ToString
                DataRc.Fields("NumCode13").Value = tDS.Tables(S).Rows(X).Item("NumCode13").ToString
                DataRc.Fields("NumCode14").Value = tDS.Tables(S).Rows(X).Item("NumCode14").ToString

                ' UserName is the only audit column copied for Constants. Without a LastDate line,
                ' that field in the new settings record is not set from the source.
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString

                DataRc.Fields("Title1").Value = tDS.Tables(S).Rows(X).Item("Title1").ToString
                DataRc.Fields("Title2").Value = tDS.Tables(S).Rows(X).Item("Title2").ToString
                DataRc.Fields("Title3").Value = tDS.Tables(S).Rows(X).Item("Title3").ToString
                ' Digits and SDataBase are copied as text like every other column, so whatever the
                ' source holds in them arrives unchanged apart from the text conversion.
                DataRc.Fields("Digits").Value = tDS.Tables(S).Rows(X).Item("Digits").ToString
                DataRc.Fields("SDataBase").Value = tDS.Tables(S).Rows(X).Item("SDataBase").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Emp_A copies Date, Hour1, Hour2, Times and Hours, the numbered Times1/Hours1 and
            ' Times2/Hours2, and Shift. The NCustomer/CCode/Customer group, Note, Audit and the
            ' audit trio follow, and the Number override applies.
            Case "Emp_A"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString

                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("Hour1").Value = tDS.Tables(S).Rows(X).Item("Hour1").ToString
                DataRc.Fields("Hour2").Value = tDS.Tables(S).Rows(X).Item("Hour2").ToString
                DataRc.Fields("Times").Value = tDS.Tables(S).Rows(X).Item("Times").ToString
                DataRc.Fields("Hours").Value = tDS.Tables(S).Rows(X).Item("Hours").ToString

                DataRc.Fields("Times1").Value = tDS.Tables(S).Rows(X).Item("Times1").ToString
                DataRc.Fields("Hours1").Value = tDS.Tables(S).Rows(X).Item("Hours1").ToString
                DataRc.Fields("Times2").Value = tDS.Tables(S).Rows(X).Item("Times2").ToString
                DataRc.Fields("Hours2").Value = tDS.Tables(S).Rows(X).Item("Hours2").ToString

                DataRc.Fields("Shift").Value = tDS.Tables(S).Rows(X).Item("Shift").ToString

                DataRc.Fields("NCustomer").Value = tDS.Tables(S).Rows(X).Item("NCustomer").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Customer").Value = tDS.Tables(S).Rows(X).Item("Customer").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

                DataRc.Fields("Audit").Value = tDS.Tables(S).Rows(X).Item("Audit").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Emp_B copies Date, NumRec1, NumRec2 and NoInv, the period columns SQty, SMonth,
            ' SWeek and SYear, SSum and SPaid, three NumCode/Code/Name groups, Note and the audit
            ' trio.
            Case "Emp_B"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString

                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("NumRec1").Value = tDS.Tables(S).Rows(X).Item("NumRec1").ToString
                DataRc.Fields("NumRec2").Value = tDS.Tables(S).Rows(X).Item("NumRec2").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString

                DataRc.Fields("SQty").Value = tDS.Tables(S).Rows(X).Item("SQty").ToString
                DataRc.Fields("SMonth").Value = tDS.Tables(S).Rows(X).Item("SMonth").ToString
                DataRc.Fields("SWeek").Value = tDS.Tables(S).Rows(X).Item("SWeek").ToString
                DataRc.Fields("SYear").Value = tDS.Tables(S).Rows(X).Item("SYear").ToString

                DataRc.Fields("SSum").Value = tDS.Tables(S).Rows(X).Item("SSum").ToString
                DataRc.Fields("SPaid").Value = tDS.Tables(S).Rows(X).Item("SPaid").ToString

                DataRc.Fields("NumCode1").Value = tDS.Tables(S).Rows(X).Item("NumCode1").ToString
                DataRc.Fields("Code1").Value = tDS.Tables(S).Rows(X).Item("Code1").ToString
                DataRc.Fields("Name1").Value = tDS.Tables(S).Rows(X).Item("Name1").ToString
                DataRc.Fields("NumCode2").Value = tDS.Tables(S).Rows(X).Item("NumCode2").ToString
                DataRc.Fields("Code2").Value = tDS.Tables(S).Rows(X).Item("Code2").ToString
                DataRc.Fields("Name2").Value = tDS.Tables(S).Rows(X).Item("Name2").ToString
                DataRc.Fields("NumCode3").Value = tDS.Tables(S).Rows(X).Item("NumCode3").ToString
                DataRc.Fields("Code3").Value = tDS.Tables(S).Rows(X).Item("Code3").ToString
                DataRc.Fields("Name3").Value = tDS.Tables(S).Rows(X).Item("Name3").ToString

                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Emp_C has no Number lines and is keyed by C_UUID and NumP. It copies the currency
            ' trio, the customer group, SRate, SHour, SPaid, Wages, Extra, Rased1, Rased2 and
            ' Note. No UUID or audit columns are copied. Stock_C also uses a C_UUID column, but
            ' the two lists are otherwise separate.
            Case "Emp_C"
                DataRc.Fields("C_UUID").Value = tDS.Tables(S).Rows(X).Item("C_UUID").ToString
                DataRc.Fields("NumP").Value = tDS.Tables(S).Rows(X).Item("NumP").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString
                DataRc.Fields("NCustomer").Value = tDS.Tables(S).Rows(X).Item("NCustomer").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Customer").Value = tDS.Tables(S).Rows(X).Item("Customer").ToString
                DataRc.Fields("SRate").Value = tDS.Tables(S).Rows(X).Item("SRate").ToString
                DataRc.Fields("SHour").Value = tDS.Tables(S).Rows(X).Item("SHour").ToString
                DataRc.Fields("SPaid").Value = tDS.Tables(S).Rows(X).Item("SPaid").ToString
                DataRc.Fields("Wages").Value = tDS.Tables(S).Rows(X).Item("Wages").ToString
                DataRc.Fields("Extra").Value = tDS.Tables(S).Rows(X).Item("Extra").ToString
                DataRc.Fields("Rased1").Value = tDS.Tables(S).Rows(X).Item("Rased1").ToString
                DataRc.Fields("Rased2").Value = tDS.Tables(S).Rows(X).Item("Rased2").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

            ' Emp_S copies Shift, Hour1, Hour2, Times, Hours, Rate1 and Rate2 with Note and the
            ' audit trio. These Shift, Hour and Times names repeat in Emp_A, and each list copies
            ' them independently.
            Case "Emp_S"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Shift").Value = tDS.Tables(S).Rows(X).Item("Shift").ToString
                DataRc.Fields("Hour1").Value = tDS.Tables(S).Rows(X).Item("Hour1").ToString
                DataRc.Fields("Hour2").Value = tDS.Tables(S).Rows(X).Item("Hour2").ToString
                DataRc.Fields("Times").Value = tDS.Tables(S).Rows(X).Item("Times").ToString
                DataRc.Fields("Hours").Value = tDS.Tables(S).Rows(X).Item("Hours").ToString
                DataRc.Fields("Rate1").Value = tDS.Tables(S).Rows(X).Item("Rate1").ToString
                DataRc.Fields("Rate2").Value = tDS.Tables(S).Rows(X).Item("Rate2").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Emp_Users copies Number, one hundred U columns from a loop, and UUID. It has no
            ' UserName or LastDate lines.
            Case "Emp_Users"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                ' Str puts a leading space in front of a non-negative number, so Str(7) is " 7";
                ' Trim removes it, giving "U7". Without Trim the name would be "U 7", no field
                ' would match, and every iteration would be skipped. The loop runs from 1 to 100
                ' inclusive, so U1 through U100 are copied and no U0 is read.
                For i As Integer = 1 To 100
                    DataRc.Fields("U" & Trim(Str(i))).Value = tDS.Tables(S).Rows(X).Item("U" & Trim(Str(i))).ToString
                Next i
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Employee copies Mos, Code, NameA, NameE, Salary, JobType, Nationality and the
            ' passport, identity and residence numbers with their issue and expiry dates. Notes,
            ' Text01 to Text10 and the audit trio follow.
            Case "Employee"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Mos").Value = tDS.Tables(S).Rows(X).Item("Mos").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("NameA").Value = tDS.Tables(S).Rows(X).Item("NameA").ToString
                DataRc.Fields("NameE").Value = tDS.Tables(S).Rows(X).Item("NameE").ToString

                DataRc.Fields("Salary").Value = tDS.Tables(S).Rows(X).Item("Salary").ToString

                DataRc.Fields("JobType").Value = tDS.Tables(S).Rows(X).Item("JobType").ToString
                DataRc.Fields("Nationality").Value = tDS.Tables(S).Rows(X).Item("Nationality").ToString
                DataRc.Fields("PassportNo").Value = tDS.Tables(S).Rows(X).Item("PassportNo").ToString
                DataRc.Fields("IDNumber").Value = tDS.Tables(S).Rows(X).Item("IDNumber").ToString
                DataRc.Fields("ResidentFileNo").Value = tDS.Tables(S).Rows(X).Item("ResidentFileNo").ToString
                ' JoiningDate, LeavingDate and the six issue and expiry dates each pass through
                ' the culture-dependent date text described under ACC_A. An employee with no
                ' LeavingDate in the source gets an empty string offered for that field.
                DataRc.Fields("JoiningDate").Value = tDS.Tables(S).Rows(X).Item("JoiningDate").ToString
                DataRc.Fields("LeavingDate").Value = tDS.Tables(S).Rows(X).Item("LeavingDate").ToString
                DataRc.Fields("PassportIssueDate").Value = tDS.Tables(S).Rows(X).Item("PassportIssueDate").ToString
                DataRc.Fields("PassportExpiryDate").Value = tDS.Tables(S).Rows(X).Item("PassportExpiryDate").ToString
                DataRc.Fields("ResidentIssueDate").Value = tDS.Tables(S).Rows(X).Item("ResidentIssueDate").ToString
                DataRc.Fields("ResidentExpiryDate").Value = tDS.Tables(S).Rows(X).Item("ResidentExpiryDate").ToString
                DataRc.Fields("IDIssueDate").Value = tDS.Tables(S).Rows(X).Item("IDIssueDate").ToString
                DataRc.Fields("IDExpiryDate").Value = tDS.Tables(S).Rows(X).Item("IDExpiryDate").ToString

                ' This table's column is Notes, with an s, while every other list in this method
                ' uses Note. A DataTable or recordset that names it Note instead makes this single
                ' assignment fail and be skipped.
                DataRc.Fields("Notes").Value = tDS.Tables(S).Rows(X).Item("Notes").ToString

                ' Text01 to Text10 use two-digit, zero-padded suffixes written out line by line,
                ' unlike the looped U and Check names. They must match these exact spellings on
                ' both sides.
                DataRc.Fields("Text01").Value = tDS.Tables(S).Rows(X).Item("Text01").ToString
                DataRc.Fields("Text02").Value = tDS.Tables(S).Rows(X).Item("Text02").ToString
                DataRc.Fields("Text03").Value = tDS.Tables(S).Rows(X).Item("Text03").ToString
                DataRc.Fields("Text04").Value = tDS.Tables(S).Rows(X).Item("Text04").ToString
                DataRc.Fields("Text05").Value = tDS.Tables(S).Rows(X).Item("Text05").ToString
                DataRc.Fields("Text06").Value = tDS.Tables(S).Rows(X).Item("Text06").ToString
                DataRc.Fields("Text07").Value = tDS.Tables(S).Rows(X).Item("Text07").ToString
                DataRc.Fields("Text08").Value = tDS.Tables(S).Rows(X).Item("Text08").ToString
                DataRc.Fields("Text09").Value = tDS.Tables(S).Rows(X).Item("Text09").ToString
                DataRc.Fields("Text10").Value = tDS.Tables(S).Rows(X).Item("Text10").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' List copies field-layout rows: Table_Number, Serial_Number, Field_Name, two
            ' captions, Field_Width, the Def_ caption and width, and Field_Type. It has no Number,
            ' UUID or audit lines, so the Number argument is ignored.
            Case "List"
                DataRc.Fields("Table_Number").Value = tDS.Tables(S).Rows(X).Item("Table_Number").ToString
                DataRc.Fields("Serial_Number").Value = tDS.Tables(S).Rows(X).Item("Serial_Number").ToString
                DataRc.Fields("Field_Name").Value = tDS.Tables(S).Rows(X).Item("Field_Name").ToString
                DataRc.Fields("Field_Caption1").Value = tDS.Tables(S).Rows(X).Item("Field_Caption1").ToString
                DataRc.Fields("Field_Caption2").Value = tDS.Tables(S).Rows(X).Item("Field_Caption2").ToString
                DataRc.Fields("Field_Width").Value = tDS.Tables(S).Rows(X).Item("Field_Width").ToString
                DataRc.Fields("Def_Field_Caption2").Value = tDS.Tables(S).Rows(X).Item("Def_Field_Caption2").ToString
                DataRc.Fields("Def_Field_Width").Value = tDS.Tables(S).Rows(X).Item("Def_Field_Width").ToString
                DataRc.Fields("Field_Type").Value = tDS.Tables(S).Rows(X).Item("Field_Type").ToString

            ' Others copies Number, Text01 to Text20 and UUID, without UserName or LastDate. The
            ' Text column names here extend the same zero-padded pattern used by Employee, from
            ' Text11 up to Text20.
            Case "Others"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Text01").Value = tDS.Tables(S).Rows(X).Item("Text01").ToString
                DataRc.Fields("Text02").Value = tDS.Tables(S).Rows(X).Item("Text02").ToString
                DataRc.Fields("Text03").Value = tDS.Tables(S).Rows(X).Item("Text03").ToString
                DataRc.Fields("Text04").Value = tDS.Tables(S).Rows(X).Item("Text04").ToString
                DataRc.Fields("Text05").Value = tDS.Tables(S).Rows(X).Item("Text05").ToString
                DataRc.Fields("Text06").Value = tDS.Tables(S).Rows(X).Item("Text06").ToString
                DataRc.Fields("Text07").Value = tDS.Tables(S).Rows(X).Item("Text07").ToString
                DataRc.Fields("Text08").Value = tDS.Tables(S).Rows(X).Item("Text08").ToString
                DataRc.Fields("Text09").Value = tDS.Tables(S).Rows(X).Item("Text09").ToString
                DataRc.Fields("Text10").Value = tDS.Tables(S).Rows(X).Item("Text10").ToString
                DataRc.Fields("Text11").Value = tDS.Tables(S).Rows(X).Item("Text11").ToString
                DataRc.Fields("Text12").Value = tDS.Tables(S).Rows(X).Item("Text12").ToString
                DataRc.Fields("Text13").Value = tDS.Tables(S).Rows(X).Item("Text13").ToString
                DataRc.Fields("Text14").Value = tDS.Tables(S).Rows(X).Item("Text14").ToString
                DataRc.Fields("Text15").Value = tDS.Tables(S).Rows(X).Item("Text15").ToString
                DataRc.Fields("Text16").Value = tDS.Tables(S).Rows(X).Item("Text16").ToString
                DataRc.Fields("Text17").Value = tDS.Tables(S).Rows(X).Item("Text17").ToString
                DataRc.Fields("Text18").Value = tDS.Tables(S).Rows(X).Item("Text18").ToString
                DataRc.Fields("Text19").Value = tDS.Tables(S).Rows(X).Item("Text19").ToString
                DataRc.Fields("Text20").Value = tDS.Tables(S).Rows(X).Item("Text20").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Panel copies Number, SDesc, Type, Alert, SAlert and Date. It has no UUID or audit
            ' lines, so a copied Panel record carries no identifier from the source.
            Case "Panel"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("SDesc").Value = tDS.Tables(S).Rows(X).Item("SDesc").ToString
                DataRc.Fields("Type").Value = tDS.Tables(S).Rows(X).Item("Type").ToString
                DataRc.Fields("Alert").Value = tDS.Tables(S).Rows(X).Item("Alert").ToString
                DataRc.Fields("SAlert").Value = tDS.Tables(S).Rows(X).Item("SAlert").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString

            ' Phones copies a contact record: Code, the name and parent columns, the place and
            ' date columns, Nationality, the phone, fax, e-mail and web columns, Addr1 to Addr6,
            ' Job, Mark, ByName, Note and the audit trio.
            Case "Phones"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("FirstName").Value = tDS.Tables(S).Rows(X).Item("FirstName").ToString
                DataRc.Fields("LastName").Value = tDS.Tables(S).Rows(X).Item("LastName").ToString
                DataRc.Fields("Father").Value = tDS.Tables(S).Rows(X).Item("Father").ToString
                DataRc.Fields("Mother").Value = tDS.Tables(S).Rows(X).Item("Mother").ToString
                ' The column is read and written as Palce on both sides. Renaming it in either the
                ' DataTable or the target table without changing this line makes the assignment
                ' fail and be skipped.
                DataRc.Fields("Palce").Value = tDS.Tables(S).Rows(X).Item("Palce").ToString
                DataRc.Fields("Birthday").Value = tDS.Tables(S).Rows(X).Item("Birthday").ToString
                DataRc.Fields("DateBegin").Value = tDS.Tables(S).Rows(X).Item("DateBegin").ToString
                DataRc.Fields("DateEnd").Value = tDS.Tables(S).Rows(X).Item("DateEnd").ToString
                DataRc.Fields("Nationality").Value = tDS.Tables(S).Rows(X).Item("Nationality").ToString
                DataRc.Fields("Phone1").Value = tDS.Tables(S).Rows(X).Item("Phone1").ToString
                DataRc.Fields("Phone2").Value = tDS.Tables(S).Rows(X).Item("Phone2").ToString
                DataRc.Fields("Phone3").Value = tDS.Tables(S).Rows(X).Item("Phone3").ToString
                DataRc.Fields("Fax").Value = tDS.Tables(S).Rows(X).Item("Fax").ToString
                DataRc.Fields("EMail").Value = tDS.Tables(S).Rows(X).Item("EMail").ToString
                DataRc.Fields("Web").Value = tDS.Tables(S).Rows(X).Item("Web").ToString
                DataRc.Fields("Addr1").Value = tDS.Tables(S).Rows(X).Item("Addr1").ToString
                DataRc.Fields("Addr2").Value = tDS.Tables(S).Rows(X).Item("Addr2").ToString
                DataRc.Fields("Addr3").Value = tDS.Tables(S).Rows(X).Item("Addr3").ToString
                DataRc.Fields("Addr4").Value = tDS.Tables(S).Rows(X).Item("Addr4").ToString
                DataRc.Fields("Addr5").Value = tDS.Tables(S).Rows(X).Item("Addr5").ToString
                DataRc.Fields("Addr6").Value = tDS.Tables(S).Rows(X).Item("Addr6").ToString
                DataRc.Fields("Job").Value = tDS.Tables(S).Rows(X).Item("Job").ToString
                DataRc.Fields("Mark").Value = tDS.Tables(S).Rows(X).Item("Mark").ToString
                DataRc.Fields("ByName").Value = tDS.Tables(S).Rows(X).Item("ByName").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Stock_A has the longest of the record-style lists: names, grouping and descriptive
            ' columns, counts, U-prefixed counts, VAT and gift columns, currency, Pur and Sale
            ' price series, Rased1/Rased2, SolRet and the closing audit trio.
            Case "Stock_A"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString

                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("NameA").Value = tDS.Tables(S).Rows(X).Item("NameA").ToString
                DataRc.Fields("NameE").Value = tDS.Tables(S).Rows(X).Item("NameE").ToString

                DataRc.Fields("NoPec").Value = tDS.Tables(S).Rows(X).Item("NoPec").ToString
                DataRc.Fields("NoPecE").Value = tDS.Tables(S).Rows(X).Item("NoPecE").ToString

                DataRc.Fields("Gather").Value = tDS.Tables(S).Rows(X).Item("Gather").ToString
                DataRc.Fields("FileName").Value = tDS.Tables(S).Rows(X).Item("FileName").ToString
                DataRc.Fields("GNum").Value = tDS.Tables(S).Rows(X).Item("GNum").ToString
                DataRc.Fields("GCode").Value = tDS.Tables(S).Rows(X).Item("GCode").ToString

                DataRc.Fields("SGroup").Value = tDS.Tables(S).Rows(X).Item("SGroup").ToString
                DataRc.Fields("Quality").Value = tDS.Tables(S).Rows(X).Item("Quality").ToString
                DataRc.Fields("Mensure").Value = tDS.Tables(S).Rows(X).Item("Mensure").ToString
                DataRc.Fields("Source").Value = tDS.Tables(S).Rows(X).Item("Source").ToString
                DataRc.Fields("Place").Value = tDS.Tables(S).Rows(X).Item("Place").ToString
                DataRc.Fields("Maker").Value = tDS.Tables(S).Rows(X).Item("Maker").ToString
                DataRc.Fields("Color").Value = tDS.Tables(S).Rows(X).Item("Color").ToString
                DataRc.Fields("Origin").Value = tDS.Tables(S).Rows(X).Item("Origin").ToString
                DataRc.Fields("Style").Value = tDS.Tables(S).Rows(X).Item("Style").ToString

                DataRc.Fields("Type1").Value = tDS.Tables(S).Rows(X).Item("Type1").ToString
                DataRc.Fields("Type2").Value = tDS.Tables(S).Rows(X).Item("Type2").ToString

                ' Serial1 through NumNow2 are plain copies. Nothing in this method adds up or
                ' checks NumIn, NumOut and NumNow against each other, so the record keeps the
                ' source row's values even if they disagree.
                DataRc.Fields("Serial1").Value = tDS.Tables(S).Rows(X).Item("Serial1").ToString
                DataRc.Fields("Serial2").Value = tDS.Tables(S).Rows(X).Item("Serial2").ToString
                DataRc.Fields("NumType").Value = tDS.Tables(S).Rows(X).Item("NumType").ToString
                DataRc.Fields("DefType").Value = tDS.Tables(S).Rows(X).Item("DefType").ToString
                DataRc.Fields("NumLow").Value = tDS.Tables(S).Rows(X).Item("NumLow").ToString
                DataRc.Fields("NumHigh").Value = tDS.Tables(S).Rows(X).Item("NumHigh").ToString
                DataRc.Fields("FNum1").Value = tDS.Tables(S).Rows(X).Item("FNum1").ToString
                DataRc.Fields("FNum2").Value = tDS.Tables(S).Rows(X).Item("FNum2").ToString
                DataRc.Fields("NumIn1").Value = tDS.Tables(S).Rows(X).Item("NumIn1").ToString
                DataRc.Fields("NumIn2").Value = tDS.Tables(S).Rows(X).Item("NumIn2").ToString
                DataRc.Fields("NumOut1").Value = tDS.Tables(S).Rows(X).Item("NumOut1").ToString
                DataRc.Fields("NumOut2").Value = tDS.Tables(S).Rows(X).Item("NumOut2").ToString
                DataRc.Fields("NumNow1").Value = tDS.Tables(S).Rows(X).Item("NumNow1").ToString
                DataRc.Fields("NumNow2").Value = tDS.Tables(S).Rows(X).Item("NumNow2").ToString

                ' The U-prefixed columns mirror FNum1 to NumNow2 name for name and are copied as a
                ' separate run. A column added to one run has to be added to the other by hand if
                ' both are to carry it.
                DataRc.Fields("UFNum1").Value = tDS.Tables(S).Rows(X).Item("UFNum1").ToString
                DataRc.Fields("UFNum2").Value = tDS.Tables(S).Rows(X).Item("UFNum2").ToString
                DataRc.Fields("UNumIn1").Value = tDS.Tables(S).Rows(X).Item("UNumIn1").ToString
                DataRc.Fields("UNumIn2").Value = tDS.Tables(S).Rows(X).Item("UNumIn2").ToString
                DataRc.Fields("UNumOut1").Value = tDS.Tables(S).Rows(X).Item("UNumOut1").ToString
                DataRc.Fields("UNumOut2").Value = tDS.Tables(S).Rows(X).Item("UNumOut2").ToString
                DataRc.Fields("UNumNow1").Value = tDS.Tables(S).Rows(X).Item("UNumNow1").ToString
                DataRc.Fields("UNumNow2").Value = tDS.Tables(S).Rows(X).Item("UNumNow2").ToString

                DataRc.Fields("NH").Value = tDS.Tables(S).Rows(X).Item("NH").ToString
                DataRc.Fields("VAT").Value = tDS.Tables(S).Rows(X).Item("VAT").ToString
                DataRc.Fields("Gift").Value = tDS.Tables(S).Rows(X).Item("Gift").ToString
                DataRc.Fields("NumG").Value = tDS.Tables(S).Rows(X).Item("NumG").ToString
                DataRc.Fields("CodeG").Value = tDS.Tables(S).Rows(X).Item("CodeG").ToString
                DataRc.Fields("TypeG1").Value = tDS.Tables(S).Rows(X).Item("TypeG1").ToString
                DataRc.Fields("NumT").Value = tDS.Tables(S).Rows(X).Item("NumT").ToString
                DataRc.Fields("TypeG2").Value = tDS.Tables(S).Rows(X).Item("TypeG2").ToString

                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("NoTK").Value = tDS.Tables(S).Rows(X).Item("NoTK").ToString
                DataRc.Fields("NoTKE").Value = tDS.Tables(S).Rows(X).Item("NoTKE").ToString

                ' The Pur series uses suffixes 01 to 06 and 11 to 16, with no 07 to 10, so any
                ' column outside those twelve names is not copied. PurF11, PurF12, PurF21 and
                ' PurF22 follow as their own group.
                DataRc.Fields("Pur01").Value = tDS.Tables(S).Rows(X).Item("Pur01").ToString
                DataRc.Fields("Pur02").Value = tDS.Tables(S).Rows(X).Item("Pur02").ToString
                DataRc.Fields("Pur03").Value = tDS.Tables(S).Rows(X).Item("Pur03").ToString
                DataRc.Fields("Pur04").Value = tDS.Tables(S).Rows(X).Item("Pur04").ToString
                DataRc.Fields("Pur05").Value = tDS.Tables(S).Rows(X).Item("Pur05").ToString
                DataRc.Fields("Pur06").Value = tDS.Tables(S).Rows(X).Item("Pur06").ToString
                DataRc.Fields("Pur11").Value = tDS.Tables(S).Rows(X).Item("Pur11").ToString
                DataRc.Fields("Pur12").Value = tDS.Tables(S).Rows(X).Item("Pur12").ToString
                DataRc.Fields("Pur13").Value = tDS.Tables(S).Rows(X).Item("Pur13").ToString
                DataRc.Fields("Pur14").Value = tDS.Tables(S).Rows(X).Item("Pur14").ToString
                DataRc.Fields("Pur15").Value = tDS.Tables(S).Rows(X).Item("Pur15").ToString
                DataRc.Fields("Pur16").Value = tDS.Tables(S).Rows(X).Item("Pur16").ToString

                DataRc.Fields("PurF11").Value = tDS.Tables(S).Rows(X).Item("PurF11").ToString
                DataRc.Fields("PurF12").Value = tDS.Tables(S).Rows(X).Item("PurF12").ToString
                DataRc.Fields("PurF21").Value = tDS.Tables(S).Rows(X).Item("PurF21").ToString
                DataRc.Fields("PurF22").Value = tDS.Tables(S).Rows(X).Item("PurF22").ToString

                DataRc.Fields("Sale01").Value = tDS.Tables(S).Rows(X).Item("Sale01").ToString
                DataRc.Fields("Sale02").Value = tDS.Tables(S).Rows(X).Item("Sale02").ToString
                DataRc.Fields("Sale03").Value = tDS.Tables(S).Rows(X).Item("Sale03").ToString
                DataRc.Fields("Sale04").Value = tDS.Tables(S).Rows(X).Item("Sale04").ToString
                DataRc.Fields("Sale05").Value = tDS.Tables(S).Rows(X).Item("Sale05").ToString
                DataRc.Fields("Sale06").Value = tDS.Tables(S).Rows(X).Item("Sale06").ToString
                DataRc.Fields("Sale11").Value = tDS.Tables(S).Rows(X).Item("Sale11").ToString
                DataRc.Fields("Sale12").Value = tDS.Tables(S).Rows(X).Item("Sale12").ToString
                DataRc.Fields("Sale13").Value = tDS.Tables(S).Rows(X).Item("Sale13").ToString
                DataRc.Fields("Sale14").Value = tDS.Tables(S).Rows(X).Item("Sale14").ToString
                DataRc.Fields("Sale15").Value = tDS.Tables(S).Rows(X).Item("Sale15").ToString
                DataRc.Fields("Sale16").Value = tDS.Tables(S).Rows(X).Item("Sale16").ToString

                ' LSale, OSale, WSale and ASale are copied for suffixes 1 and 2, eight columns in
                ' all. Stock_B repeats exactly this run.
                DataRc.Fields("LSale1").Value = tDS.Tables(S).Rows(X).Item("LSale1").ToString
                DataRc.Fields("OSale1").Value = tDS.Tables(S).Rows(X).Item("OSale1").ToString
                DataRc.Fields("WSale1").Value = tDS.Tables(S).Rows(X).Item("WSale1").ToString
                DataRc.Fields("ASale1").Value = tDS.Tables(S).Rows(X).Item("ASale1").ToString
                DataRc.Fields("LSale2").Value = tDS.Tables(S).Rows(X).Item("LSale2").ToString
                DataRc.Fields("OSale2").Value = tDS.Tables(S).Rows(X).Item("OSale2").ToString
                DataRc.Fields("WSale2").Value = tDS.Tables(S).Rows(X).Item("WSale2").ToString
                DataRc.Fields("ASale2").Value = tDS.Tables(S).Rows(X).Item("ASale2").ToString

                DataRc.Fields("Rased1").Value = tDS.Tables(S).Rows(X).Item("Rased1").ToString
                DataRc.Fields("Rased2").Value = tDS.Tables(S).Rows(X).Item("Rased2").ToString

                DataRc.Fields("SolRet").Value = tDS.Tables(S).Rows(X).Item("SolRet").ToString

                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("SSelect").Value = tDS.Tables(S).Rows(X).Item("SSelect").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Stock_B has no Number lines and is keyed by B_UUID, with Code, Stock, Mensure and
            ' Color. It copies the same count, U-count, Pur, PurF, Sale, LSale/OSale/WSale/ASale,
            ' Rased and SolRet columns as Stock_A, and none of Stock_A's descriptive, VAT or audit
            ' columns.
            Case "Stock_B"
                DataRc.Fields("B_UUID").Value = tDS.Tables(S).Rows(X).Item("B_UUID").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Stock").Value = tDS.Tables(S).Rows(X).Item("Stock").ToString
                DataRc.Fields("Mensure").Value = tDS.Tables(S).Rows(X).Item("Mensure").ToString
                DataRc.Fields("Color").Value = tDS.Tables(S).Rows(X).Item("Color").ToString

                DataRc.Fields("FNum1").Value = tDS.Tables(S).Rows(X).Item("FNum1").ToString
                DataRc.Fields("FNum2").Value = tDS.Tables(S).Rows(X).Item("FNum2").ToString
                DataRc.Fields("NumIn1").Value = tDS.Tables(S).Rows(X).Item("NumIn1").ToString
                DataRc.Fields("NumIn2").Value = tDS.Tables(S).Rows(X).Item("NumIn2").ToString
                DataRc.Fields("NumOut1").Value = tDS.Tables(S).Rows(X).Item("NumOut1").ToString
                DataRc.Fields("NumOut2").Value = tDS.Tables(S).Rows(X).Item("NumOut2").ToString
                DataRc.Fields("NumNow1").Value = tDS.Tables(S).Rows(X).Item("NumNow1").ToString
                DataRc.Fields("NumNow2").Value = tDS.Tables(S).Rows(X).Item("NumNow2").ToString

                DataRc.Fields("UFNum1").Value = tDS.Tables(S).Rows(X).Item("UFNum1").ToString
                DataRc.Fields("UFNum2").Value = tDS.Tables(S).Rows(X).Item("UFNum2").ToString
                DataRc.Fields("UNumIn1").Value = tDS.Tables(S).Rows(X).Item("UNumIn1").ToString
                DataRc.Fields("UNumIn2").Value = tDS.Tables(S).Rows(X).Item("UNumIn2").ToString
                DataRc.Fields("UNumOut1").Value = tDS.Tables(S).Rows(X).Item("UNumOut1").ToString
                DataRc.Fields("UNumOut2").Value = tDS.Tables(S).Rows(X).Item("UNumOut2").ToString
                DataRc.Fields("UNumNow1").Value = tDS.Tables(S).Rows(X).Item("UNumNow1").ToString
                DataRc.Fields("UNumNow2").Value = tDS.Tables(S).Rows(X).Item("UNumNow2").ToString

                DataRc.Fields("Pur01").Value = tDS.Tables(S).Rows(X).Item("Pur01").ToString
                DataRc.Fields("Pur02").Value = tDS.Tables(S).Rows(X).Item("Pur02").ToString
                DataRc.Fields("Pur03").Value = tDS.Tables(S).Rows(X).Item("Pur03").ToString
                DataRc.Fields("Pur04").Value = tDS.Tables(S).Rows(X).Item("Pur04").ToString
                DataRc.Fields("Pur05").Value = tDS.Tables(S).Rows(X).Item("Pur05").ToString
                DataRc.Fields("Pur06").Value = tDS.Tables(S).Rows(X).Item("Pur06").ToString
                DataRc.Fields("Pur11").Value = tDS.Tables(S).Rows(X).Item("Pur11").ToString
                DataRc.Fields("Pur12").Value = tDS.Tables(S).Rows(X).Item("Pur12").ToString
                DataRc.Fields("Pur13").Value = tDS.Tables(S).Rows(X).Item("Pur13").ToString
                DataRc.Fields("Pur14").Value = tDS.Tables(S).Rows(X).Item("Pur14").ToString
                DataRc.Fields("Pur15").Value = tDS.Tables(S).Rows(X).Item("Pur15").ToString
                DataRc.Fields("Pur16").Value = tDS.Tables(S).Rows(X).Item("Pur16").ToString

                DataRc.Fields("PurF11").Value = tDS.Tables(S).Rows(X).Item("PurF11").ToString
                DataRc.Fields("PurF12").Value = tDS.Tables(S).Rows(X).Item("PurF12").ToString
                DataRc.Fields("PurF21").Value = tDS.Tables(S).Rows(X).Item("PurF21").ToString
                DataRc.Fields("PurF22").Value = tDS.Tables(S).Rows(X).Item("PurF22").ToString

                DataRc.Fields("Sale01").Value = tDS.Tables(S).Rows(X).Item("Sale01").ToString
                DataRc.Fields("Sale02").Value = tDS.Tables(S).Rows(X).Item("Sale02").ToString
                DataRc.Fields("Sale03").Value = tDS.Tables(S).Rows(X).Item("Sale03").ToString
                DataRc.Fields("Sale04").Value = tDS.Tables(S).Rows(X).Item("Sale04").ToString
                DataRc.Fields("Sale05").Value = tDS.Tables(S).Rows(X).Item("Sale05").ToString
                DataRc.Fields("Sale06").Value = tDS.Tables(S).Rows(X).Item("Sale06").ToString
                DataRc.Fields("Sale11").Value = tDS.Tables(S).Rows(X).Item("Sale11").ToString
                DataRc.Fields("Sale12").Value = tDS.Tables(S).Rows(X).Item("Sale12").ToString
                DataRc.Fields("Sale13").Value = tDS.Tables(S).Rows(X).Item("Sale13").ToString
                DataRc.Fields("Sale14").Value = tDS.Tables(S).Rows(X).Item("Sale14").ToString
                DataRc.Fields("Sale15").Value = tDS.Tables(S).Rows(X).Item("Sale15").ToString
                DataRc.Fields("Sale16").Value = tDS.Tables(S).Rows(X).Item("Sale16").ToString

                DataRc.Fields("LSale1").Value = tDS.Tables(S).Rows(X).Item("LSale1").ToString
                DataRc.Fields("OSale1").Value = tDS.Tables(S).Rows(X).Item("OSale1").ToString
                DataRc.Fields("WSale1").Value = tDS.Tables(S).Rows(X).Item("WSale1").ToString
                DataRc.Fields("ASale1").Value = tDS.Tables(S).Rows(X).Item("ASale1").ToString
                DataRc.Fields("LSale2").Value = tDS.Tables(S).Rows(X).Item("LSale2").ToString
                DataRc.Fields("OSale2").Value = tDS.Tables(S).Rows(X).Item("OSale2").ToString
                DataRc.Fields("WSale2").Value = tDS.Tables(S).Rows(X).Item("WSale2").ToString
                DataRc.Fields("ASale2").Value = tDS.Tables(S).Rows(X).Item("ASale2").ToString

                DataRc.Fields("Rased1").Value = tDS.Tables(S).Rows(X).Item("Rased1").ToString
                DataRc.Fields("Rased2").Value = tDS.Tables(S).Rows(X).Item("Rased2").ToString

                DataRc.Fields("SolRet").Value = tDS.Tables(S).Rows(X).Item("SolRet").ToString

            ' Stock_C copies C_UUID, NumCode, Code, Name, Mensure, Color, Type, Qty, TPrice,
            ' UPrice and Total as given. Total is not recomputed from Qty and a price, so the
            ' stored Total is exactly the source text.
            Case "Stock_C"
                DataRc.Fields("C_UUID").Value = tDS.Tables(S).Rows(X).Item("C_UUID").ToString
                DataRc.Fields("NumCode").Value = tDS.Tables(S).Rows(X).Item("NumCode").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("Mensure").Value = tDS.Tables(S).Rows(X).Item("Mensure").ToString
                DataRc.Fields("Color").Value = tDS.Tables(S).Rows(X).Item("Color").ToString

                DataRc.Fields("Type").Value = tDS.Tables(S).Rows(X).Item("Type").ToString
                DataRc.Fields("Qty").Value = tDS.Tables(S).Rows(X).Item("Qty").ToString
                DataRc.Fields("TPrice").Value = tDS.Tables(S).Rows(X).Item("TPrice").ToString
                DataRc.Fields("UPrice").Value = tDS.Tables(S).Rows(X).Item("UPrice").ToString
                DataRc.Fields("Total").Value = tDS.Tables(S).Rows(X).Item("Total").ToString

            ' Stock_D has neither a Number nor a UUID column in its list. It copies NumInv, CodeA,
            ' CodeB, Date, UPrice, Money, SolM and Type, and the Number argument is ignored.
            Case "Stock_D"
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("CodeA").Value = tDS.Tables(S).Rows(X).Item("CodeA").ToString
                DataRc.Fields("CodeB").Value = tDS.Tables(S).Rows(X).Item("CodeB").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("UPrice").Value = tDS.Tables(S).Rows(X).Item("UPrice").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString
                DataRc.Fields("Type").Value = tDS.Tables(S).Rows(X).Item("Type").ToString

            ' Stock_F copies a full invoice-style record: numbering, Total, SolNet, SolH,
            ' SolOther, SolD, SolPay, SolRet, MVAT, Discount, the currency trio, item and customer
            ' columns, TSale/TPay pairs, PayTime, SalesMan, Audit, send state, payment columns and
            ' the audit trio.
            Case "Stock_F"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("NumB").Value = tDS.Tables(S).Rows(X).Item("NumB").ToString
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("NumOrder").Value = tDS.Tables(S).Rows(X).Item("NumOrder").ToString
                DataRc.Fields("NumRec").Value = tDS.Tables(S).Rows(X).Item("NumRec").ToString
                DataRc.Fields("CodeInv").Value = tDS.Tables(S).Rows(X).Item("CodeInv").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString
                DataRc.Fields("NoInvE").Value = tDS.Tables(S).Rows(X).Item("NoInvE").ToString
                DataRc.Fields("Total").Value = tDS.Tables(S).Rows(X).Item("Total").ToString
                DataRc.Fields("SolNet").Value = tDS.Tables(S).Rows(X).Item("SolNet").ToString
                DataRc.Fields("SolH").Value = tDS.Tables(S).Rows(X).Item("SolH").ToString
                DataRc.Fields("SolOther").Value = tDS.Tables(S).Rows(X).Item("SolOther").ToString
                DataRc.Fields("SolD").Value = tDS.Tables(S).Rows(X).Item("SolD").ToString
                DataRc.Fields("SolPay").Value = tDS.Tables(S).Rows(X).Item("SolPay").ToString
                DataRc.Fields("SolRet").Value = tDS.Tables(S).Rows(X).Item("SolRet").ToString
                DataRc.Fields("MVAT").Value = tDS.Tables(S).Rows(X).Item("MVAT").ToString
                DataRc.Fields("Discount").Value = tDS.Tables(S).Rows(X).Item("Discount").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString

                DataRc.Fields("NumCode").Value = tDS.Tables(S).Rows(X).Item("NumCode").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("NCustomer").Value = tDS.Tables(S).Rows(X).Item("NCustomer").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Customer").Value = tDS.Tables(S).Rows(X).Item("Customer").ToString
                DataRc.Fields("TSale").Value = tDS.Tables(S).Rows(X).Item("TSale").ToString
                DataRc.Fields("TSaleE").Value = tDS.Tables(S).Rows(X).Item("TSaleE").ToString
                DataRc.Fields("TPay").Value = tDS.Tables(S).Rows(X).Item("TPay").ToString
                DataRc.Fields("TPayE").Value = tDS.Tables(S).Rows(X).Item("TPayE").ToString
                DataRc.Fields("PayTime").Value = tDS.Tables(S).Rows(X).Item("PayTime").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("SalesMan").Value = tDS.Tables(S).Rows(X).Item("SalesMan").ToString
                DataRc.Fields("Audit").Value = tDS.Tables(S).Rows(X).Item("Audit").ToString

                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("Send").Value = tDS.Tables(S).Rows(X).Item("Send").ToString
                DataRc.Fields("SSend").Value = tDS.Tables(S).Rows(X).Item("SSend").ToString
                DataRc.Fields("SSendE").Value = tDS.Tables(S).Rows(X).Item("SSendE").ToString

                ' Pay and PayE are followed by Payment, CPay and FPay. Each is copied separately
                ' from the source row, and no amount is derived from another here.
                DataRc.Fields("Pay").Value = tDS.Tables(S).Rows(X).Item("Pay").ToString
                DataRc.Fields("PayE").Value = tDS.Tables(S).Rows(X).Item("PayE").ToString

                DataRc.Fields("Payment").Value = tDS.Tables(S).Rows(X).Item("Payment").ToString
                DataRc.Fields("CPay").Value = tDS.Tables(S).Rows(X).Item("CPay").ToString
                DataRc.Fields("FPay").Value = tDS.Tables(S).Rows(X).Item("FPay").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Stock_G has no Number lines and is keyed by G_UUID and Num. It copies item columns
            ' including Serial, BarCode, Date1, Date2, Type, TypeE, Discount, VAT, Qty, UPrice,
            ' Total, TVAT, SolRet and Gather. TVAT and Total are taken from the source, not
            ' calculated.
            Case "Stock_G"
                DataRc.Fields("G_UUID").Value = tDS.Tables(S).Rows(X).Item("G_UUID").ToString
                DataRc.Fields("Num").Value = tDS.Tables(S).Rows(X).Item("Num").ToString
                DataRc.Fields("Stock").Value = tDS.Tables(S).Rows(X).Item("Stock").ToString
                DataRc.Fields("SGroup").Value = tDS.Tables(S).Rows(X).Item("SGroup").ToString
                DataRc.Fields("NumCode").Value = tDS.Tables(S).Rows(X).Item("NumCode").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("Serial").Value = tDS.Tables(S).Rows(X).Item("Serial").ToString
                DataRc.Fields("BarCode").Value = tDS.Tables(S).Rows(X).Item("BarCode").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

                DataRc.Fields("Mensure").Value = tDS.Tables(S).Rows(X).Item("Mensure").ToString
                DataRc.Fields("Color").Value = tDS.Tables(S).Rows(X).Item("Color").ToString
                DataRc.Fields("Date1").Value = tDS.Tables(S).Rows(X).Item("Date1").ToString
                DataRc.Fields("Date2").Value = tDS.Tables(S).Rows(X).Item("Date2").ToString
                DataRc.Fields("Type").Value = tDS.Tables(S).Rows(X).Item("Type").ToString
                DataRc.Fields("TypeE").Value = tDS.Tables(S).Rows(X).Item("TypeE").ToString
                DataRc.Fields("Discount").Value = tDS.Tables(S).Rows(X).Item("Discount").ToString
                DataRc.Fields("VAT").Value = tDS.Tables(S).Rows(X).Item("VAT").ToString
                DataRc.Fields("Qty").Value = tDS.Tables(S).Rows(X).Item("Qty").ToString
                DataRc.Fields("UPrice").Value = tDS.Tables(S).Rows(X).Item("UPrice").ToString
                DataRc.Fields("Total").Value = tDS.Tables(S).Rows(X).Item("Total").ToString
                DataRc.Fields("TVAT").Value = tDS.Tables(S).Rows(X).Item("TVAT").ToString

                DataRc.Fields("SolRet").Value = tDS.Tables(S).Rows(X).Item("SolRet").ToString
                DataRc.Fields("Gather").Value = tDS.Tables(S).Rows(X).Item("Gather").ToString

            ' Stock_H is keyed by H_UUID and copies InvTypeName, InvTypeCode, SUUDI, InvoiceHash,
            ' PIH, QRCode, SingedXML, EncodedInvoice, SingedXMLFileName, the upload flag with its
            ' date and time, and Others1 to Others5. The names are used exactly as written,
            ' including SUUDI and SingedXML.
            Case "Stock_H"
                DataRc.Fields("H_UUID").Value = tDS.Tables(S).Rows(X).Item("H_UUID").ToString
                DataRc.Fields("InvTypeName").Value = tDS.Tables(S).Rows(X).Item("InvTypeName").ToString
                DataRc.Fields("InvTypeCode").Value = tDS.Tables(S).Rows(X).Item("InvTypeCode").ToString
                DataRc.Fields("SUUDI").Value = tDS.Tables(S).Rows(X).Item("SUUDI").ToString
                ' These columns can hold long text, and each passes whole through ToString. If a
                ' target field rejects a value's length or type, only that assignment is skipped,
                ' and the record is saved without it.
                DataRc.Fields("InvoiceHash").Value = tDS.Tables(S).Rows(X).Item("InvoiceHash").ToString
                DataRc.Fields("PIH").Value = tDS.Tables(S).Rows(X).Item("PIH").ToString
                DataRc.Fields("QRCode").Value = tDS.Tables(S).Rows(X).Item("QRCode").ToString
                DataRc.Fields("SingedXML").Value = tDS.Tables(S).Rows(X).Item("SingedXML").ToString
                DataRc.Fields("EncodedInvoice").Value = tDS.Tables(S).Rows(X).Item("EncodedInvoice").ToString
                DataRc.Fields("SingedXMLFileName").Value = tDS.Tables(S).Rows(X).Item("SingedXMLFileName").ToString
                DataRc.Fields("Uploaded").Value = tDS.Tables(S).Rows(X).Item("Uploaded").ToString
                DataRc.Fields("DateUpload").Value = tDS.Tables(S).Rows(X).Item("DateUpload").ToString
                DataRc.Fields("TimeUpload").Value = tDS.Tables(S).Rows(X).Item("TimeUpload").ToString

                DataRc.Fields("Others1").Value = tDS.Tables(S).Rows(X).Item("Others1").ToString
                DataRc.Fields("Others2").Value = tDS.Tables(S).Rows(X).Item("Others2").ToString
                DataRc.Fields("Others3").Value = tDS.Tables(S).Rows(X).Item("Others3").ToString
                DataRc.Fields("Others4").Value = tDS.Tables(S).Rows(X).Item("Others4").ToString
                DataRc.Fields("Others5").Value = tDS.Tables(S).Rows(X).Item("Others5").ToString

            ' Stock_I copies I_UUID, Num, SDesc, Amount and Note. It has no Number lines, so the
            ' Number argument is ignored.
            Case "Stock_I"
                DataRc.Fields("I_UUID").Value = tDS.Tables(S).Rows(X).Item("I_UUID").ToString
                DataRc.Fields("Num").Value = tDS.Tables(S).Rows(X).Item("Num").ToString
                DataRc.Fields("SDesc").Value = tDS.Tables(S).Rows(X).Item("SDesc").ToString
                DataRc.Fields("Amount").Value = tDS.Tables(S).Rows(X).Item("Amount").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

            ' Stock_J copies NumInv, NumDoc, NumCode, Code, CCode, Date, Payment and Note. It has
            ' no Number, UUID or audit columns in its list.
            Case "Stock_J"
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("NumDoc").Value = tDS.Tables(S).Rows(X).Item("NumDoc").ToString
                DataRc.Fields("NumCode").Value = tDS.Tables(S).Rows(X).Item("NumCode").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("Payment").Value = tDS.Tables(S).Rows(X).Item("Payment").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

            ' Stock_L is a shorter form of Stock_F. It keeps the numbering, Total, SolNet, SolH,
            ' SolD, Discount, currency, item, customer, Audit, send-state and audit columns, and
            ' drops NumOrder, CodeInv, SolOther, SolPay, SolRet, MVAT, the TSale/TPay pairs,
            ' PayTime and all payment columns.
            Case "Stock_L"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Date").Value = tDS.Tables(S).Rows(X).Item("Date").ToString
                DataRc.Fields("NumB").Value = tDS.Tables(S).Rows(X).Item("NumB").ToString
                DataRc.Fields("NumInv").Value = tDS.Tables(S).Rows(X).Item("NumInv").ToString
                DataRc.Fields("NumRec").Value = tDS.Tables(S).Rows(X).Item("NumRec").ToString
                DataRc.Fields("NoInv").Value = tDS.Tables(S).Rows(X).Item("NoInv").ToString
                DataRc.Fields("NoInvE").Value = tDS.Tables(S).Rows(X).Item("NoInvE").ToString
                DataRc.Fields("Total").Value = tDS.Tables(S).Rows(X).Item("Total").ToString
                DataRc.Fields("SolNet").Value = tDS.Tables(S).Rows(X).Item("SolNet").ToString
                DataRc.Fields("SolH").Value = tDS.Tables(S).Rows(X).Item("SolH").ToString
                DataRc.Fields("SolD").Value = tDS.Tables(S).Rows(X).Item("SolD").ToString
                DataRc.Fields("Discount").Value = tDS.Tables(S).Rows(X).Item("Discount").ToString
                DataRc.Fields("Money").Value = tDS.Tables(S).Rows(X).Item("Money").ToString
                DataRc.Fields("RMoney").Value = tDS.Tables(S).Rows(X).Item("RMoney").ToString
                DataRc.Fields("SolM").Value = tDS.Tables(S).Rows(X).Item("SolM").ToString

                DataRc.Fields("NumCode").Value = tDS.Tables(S).Rows(X).Item("NumCode").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("NCustomer").Value = tDS.Tables(S).Rows(X).Item("NCustomer").ToString
                DataRc.Fields("CCode").Value = tDS.Tables(S).Rows(X).Item("CCode").ToString
                DataRc.Fields("Customer").Value = tDS.Tables(S).Rows(X).Item("Customer").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("SalesMan").Value = tDS.Tables(S).Rows(X).Item("SalesMan").ToString
                DataRc.Fields("Audit").Value = tDS.Tables(S).Rows(X).Item("Audit").ToString

                DataRc.Fields("SP").Value = tDS.Tables(S).Rows(X).Item("SP").ToString
                DataRc.Fields("Send").Value = tDS.Tables(S).Rows(X).Item("Send").ToString
                DataRc.Fields("SSend").Value = tDS.Tables(S).Rows(X).Item("SSend").ToString
                DataRc.Fields("SSendE").Value = tDS.Tables(S).Rows(X).Item("SSendE").ToString

                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Stock_M copies M_UUID, Num, Name, Qty, UPrice, Total and Note. Like the other
            ' UUID-keyed lists, it ignores the Number argument and copies Total without
            ' recomputing it.
            Case "Stock_M"
                DataRc.Fields("M_UUID").Value = tDS.Tables(S).Rows(X).Item("M_UUID").ToString
                DataRc.Fields("Num").Value = tDS.Tables(S).Rows(X).Item("Num").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("Qty").Value = tDS.Tables(S).Rows(X).Item("Qty").ToString
                DataRc.Fields("UPrice").Value = tDS.Tables(S).Rows(X).Item("UPrice").ToString
                DataRc.Fields("Total").Value = tDS.Tables(S).Rows(X).Item("Total").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString

            ' Stock_V and Stock_W use identical lists: Number, Code, Name, Note and the audit
            ' trio. A column added to one of these tables must be added to its own case
            ' separately.
            Case "Stock_V"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Stock_W repeats Stock_V's list line for line, with the same Number override.
            Case "Stock_W"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString
                DataRc.Fields("Name").Value = tDS.Tables(S).Rows(X).Item("Name").ToString
                DataRc.Fields("Note").Value = tDS.Tables(S).Rows(X).Item("Note").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                DataRc.Fields("LastDate").Value = tDS.Tables(S).Rows(X).Item("LastDate").ToString
                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

            ' Users copies Number, UserName, PassWord, Net, Code, one hundred and sixty-nine U
            ' columns and UUID. There is no LastDate line for this table.
            Case "Users"
                If Number > 0 Then DataRc.Fields("Number").Value = Number
                If Number = 0 Then DataRc.Fields("Number").Value = tDS.Tables(S).Rows(X).Item("Number").ToString
                DataRc.Fields("UserName").Value = tDS.Tables(S).Rows(X).Item("UserName").ToString
                ' PassWord is passed through ToString like every other column, so the new record
                ' receives exactly the text stored in the source row.
                DataRc.Fields("PassWord").Value = tDS.Tables(S).Rows(X).Item("PassWord").ToString
                DataRc.Fields("Net").Value = tDS.Tables(S).Rows(X).Item("Net").ToString
                DataRc.Fields("Code").Value = tDS.Tables(S).Rows(X).Item("Code").ToString

                ' Str and Trim build the names U1 to U169, as in the Emp_Users loop. The range is
                ' inclusive, so 169 columns are copied. The Users table therefore uses more U
                ' columns than Emp_Users, and each loop bound has to match its own table.
                For i As Integer = 1 To 169
                    DataRc.Fields("U" & Trim(Str(i))).Value = tDS.Tables(S).Rows(X).Item("U" & Trim(Str(i))).ToString
                Next

                DataRc.Fields("UUID").Value = tDS.Tables(S).Rows(X).Item("UUID").ToString

        End Select

        ' Update commits all the buffered field values in one step. With a batch-optimistic
        ' recordset, ADO only stores the record in the local cache here, and the caller has to
        ' call UpdateBatch to send it. A failure at this point is skipped like any other, so the
        ' method returns normally either way.
        DataRc.Update()

    End Sub
End Module
