' Moves a row out of the shared dataset tDS into module arrays named after its tables, so later
' code can reach a record's fields by slot index instead of by column name. One Select Case on the
' table name picks the layout. Each case reads row Y once per slot, converting to Boolean or date
' where a slot needs it and keeping the rest as text. Entries of Checks switch single slots into
' other modes: NewDate for record dates, 0 for NumB, a reshaped ACC_B(8) or a recalculated
' Employee(22). Results live only in the shared arrays, so a caller must read them before the next
' call for the same table overwrites them.
Partial Module Module07
    ''' <summary>
    ''' Copies row Y of the dataset table named S into the module-level array of the same name, slot
    ''' by slot in a fixed column order. Y is zero-based. A row index outside the table throws
    ''' IndexOutOfRangeException. A table name absent from tDS returns Nothing, and the following
    ''' member access throws NullReferenceException. Slots not listed under a case are never written
    ''' here, so they keep whatever an earlier call left in them. If a conversion throws partway
    ''' through a case, the slots before it already hold the new row while the rest still hold the
    ''' old one.
    ''' </summary>
    Private Sub Read_To_Memory(Oky As Byte, S As String, Y As Integer)
        ' The table name is compared as a string. Under the default Option Compare Binary the
        ' comparison is case-sensitive. A name that matches no case falls through, and the call
        ' changes nothing.
        Select Case S
            ' ACC_A fills slots 0 to 42, so its array needs an upper bound of at least 42.
            ' Otherwise the first assignment past the bound throws IndexOutOfRangeException after
            ' the earlier slots are already written. Every line repeats the table name and the
            ' Rows(Y) lookup, so renaming the table means changing the case label and all 43
            ' lookups together.
            Case "ACC_A"
                ' ToString on a DBNull cell returns an empty string, so a text slot such as this
                ' one never fails on null data and simply becomes empty. In every case, only the
                ' CBool and CDate lines can turn a null cell into an error.
                ACC_A(0) = tDS.Tables("ACC_A").Rows(Y)("UUID").ToString()
                ACC_A(1) = tDS.Tables("ACC_A").Rows(Y)("Code").ToString()
                ACC_A(2) = tDS.Tables("ACC_A").Rows(Y)("Name").ToString()
                ACC_A(3) = tDS.Tables("ACC_A").Rows(Y)("CodeR").ToString()
                ACC_A(4) = tDS.Tables("ACC_A").Rows(Y)("NameR").ToString()
                ACC_A(5) = tDS.Tables("ACC_A").Rows(Y)("Mos").ToString()
                ' Boolean columns go through ToString and then CBool. CBool accepts "True" and
                ' "False" as well as numeric text such as "1" or "0". A null cell becomes an empty
                ' string, which CBool rejects with InvalidCastException. Every Boolean column read
                ' here must therefore be non-null.
                ACC_A(6) = CBool(tDS.Tables("ACC_A").Rows(Y)("NoName").ToString())
                ' ACC_A and ACC_B hold the same column at every slot from 0 to 7, UUID through
                ' SNoName with NoName as a Boolean at 6. Code that touches only those slots works
                ' on either array. From slot 8 on the layouts part ways: ACC_A has SNoNameE there,
                ' while ACC_B puts Rased or FRased in it.
                ACC_A(7) = tDS.Tables("ACC_A").Rows(Y)("SNoName").ToString()
                ACC_A(8) = tDS.Tables("ACC_A").Rows(Y)("SNoNameE").ToString()
                ACC_A(9) = tDS.Tables("ACC_A").Rows(Y)("NameKh").ToString()
                ACC_A(10) = tDS.Tables("ACC_A").Rows(Y)("NameKhE").ToString()
                ACC_A(11) = tDS.Tables("ACC_A").Rows(Y)("Sol").ToString()
                ' Money and RMoney are kept as the text ToString produced, which follows the
                ' current culture. If the cell is a decimal number and the culture writes a comma
                ' separator, the slot holds something like "12,5", and reading it back with Val
                ' gives 12.
                ACC_A(12) = tDS.Tables("ACC_A").Rows(Y)("Money").ToString()
                ACC_A(13) = tDS.Tables("ACC_A").Rows(Y)("RMoney").ToString()
                ACC_A(14) = tDS.Tables("ACC_A").Rows(Y)("Kind").ToString()
                ACC_A(15) = tDS.Tables("ACC_A").Rows(Y)("KindE").ToString()
                ACC_A(16) = tDS.Tables("ACC_A").Rows(Y)("KindR").ToString()
                ACC_A(17) = tDS.Tables("ACC_A").Rows(Y)("Note").ToString()
                ACC_A(18) = tDS.Tables("ACC_A").Rows(Y)("Nationality").ToString()
                ' Phone1 to Phone3 sit at 19 to 21 here, at 14 to 16 in ACC_B and at 11 to 13 in
                ' Phones. A column name does not map to one slot number across arrays.
                ACC_A(19) = tDS.Tables("ACC_A").Rows(Y)("Phone1").ToString()
                ACC_A(20) = tDS.Tables("ACC_A").Rows(Y)("Phone2").ToString()
                ACC_A(21) = tDS.Tables("ACC_A").Rows(Y)("Phone3").ToString()
                ACC_A(22) = tDS.Tables("ACC_A").Rows(Y)("Fax").ToString()
                ACC_A(23) = tDS.Tables("ACC_A").Rows(Y)("Identity").ToString()
                ACC_A(24) = tDS.Tables("ACC_A").Rows(Y)("EMail").ToString()
                ACC_A(25) = tDS.Tables("ACC_A").Rows(Y)("Web").ToString()
                ' Addr1 to Addr6 take six consecutive slots, 26 to 31 in ACC_A. ACC_B holds them
                ' at 19 to 24 and Phones at 17 to 22.
                ACC_A(26) = tDS.Tables("ACC_A").Rows(Y)("Addr1").ToString()
                ACC_A(27) = tDS.Tables("ACC_A").Rows(Y)("Addr2").ToString()
                ACC_A(28) = tDS.Tables("ACC_A").Rows(Y)("Addr3").ToString()
                ACC_A(29) = tDS.Tables("ACC_A").Rows(Y)("Addr4").ToString()
                ACC_A(30) = tDS.Tables("ACC_A").Rows(Y)("Addr5").ToString()
                ACC_A(31) = tDS.Tables("ACC_A").Rows(Y)("Addr6").ToString()
                ACC_A(32) = tDS.Tables("ACC_A").Rows(Y)("TSale").ToString()
                ACC_A(33) = tDS.Tables("ACC_A").Rows(Y)("TSaleE").ToString()
                ACC_A(34) = tDS.Tables("ACC_A").Rows(Y)("Discount").ToString()
                ' Gift in ACC_A goes through CBool and must be non-null. Stock_A(28) copies its
                ' own Gift column as text.
                ACC_A(35) = CBool(tDS.Tables("ACC_A").Rows(Y)("Gift").ToString())
                ACC_A(36) = tDS.Tables("ACC_A").Rows(Y)("TPay").ToString()
                ACC_A(37) = tDS.Tables("ACC_A").Rows(Y)("TPayE").ToString()
                ' Day and PayPer are copied as text and nothing here checks that they are numeric.
                ' An empty cell leaves an empty slot rather than 0.
                ACC_A(38) = tDS.Tables("ACC_A").Rows(Y)("Day").ToString()
                ACC_A(39) = tDS.Tables("ACC_A").Rows(Y)("PayPer").ToString()
                ' Every table in this routine that has an SP column converts it with CBool: ACC_A,
                ' ACC_B, ACC_D, ACC_K, ACC_S, Stock_A, Stock_F and Stock_L. A null SP stops the
                ' copy in each of them.
                ACC_A(40) = CBool(tDS.Tables("ACC_A").Rows(Y)("SP").ToString())
                ' Every layout here that reads UserName ends with UserName followed by LastDate,
                ' except ACC_K, which has SAmount after them. A null LastDate therefore usually
                ' leaves only the final slot holding the previous row.
                ACC_A(41) = tDS.Tables("ACC_A").Rows(Y)("UserName").ToString()
                ' When the cell holds a DateTime, ToString and CDate both use the current culture,
                ' so the round trip returns the same date. A null LastDate becomes an empty
                ' string, and CDate throws InvalidCastException. By then slots 0 to 41 have
                ' already been overwritten with the new row.
                ACC_A(42) = CDate(tDS.Tables("ACC_A").Rows(Y)("LastDate").ToString())
            ' ACC_B fills slots 0 to 28, so its array needs an upper bound of at least 28. Slot 8
            ' is the only one whose content depends on a flag.
            Case "ACC_B"
                ACC_B(0) = tDS.Tables("ACC_B").Rows(Y)("UUID").ToString()
                ACC_B(1) = tDS.Tables("ACC_B").Rows(Y)("Code").ToString()
                ACC_B(2) = tDS.Tables("ACC_B").Rows(Y)("Name").ToString()
                ACC_B(3) = tDS.Tables("ACC_B").Rows(Y)("CodeR").ToString()
                ACC_B(4) = tDS.Tables("ACC_B").Rows(Y)("NameR").ToString()
                ACC_B(5) = tDS.Tables("ACC_B").Rows(Y)("Mos").ToString()
                ACC_B(6) = CBool(tDS.Tables("ACC_B").Rows(Y)("NoName").ToString())
                ACC_B(7) = tDS.Tables("ACC_B").Rows(Y)("SNoName").ToString()
                ' Slot 8 holds a different column depending on Checks(12). When it is set, the
                ' slot holds Rased, possibly extended with the SRased assignments. Otherwise it
                ' holds FRased as plain text. Code reading ACC_B(8) has to know which mode was
                ' active when the row was copied.
                If (Checks(12) = True) Then
                    ' Checks(12) is read on each call, so changing it between calls switches the
                    ' mode row by row, not once per run. Rased reaches Val as ToString wrote it.
                    ' If the column is numeric and the culture uses a comma separator, "-0,5" is
                    ' read as -0 and "0,75" as 0, so neither sign branch runs and the slot keeps
                    ' no SRased fragment.
                    ACC_B(8) = tDS.Tables("ACC_B").Rows(Y)("Rased").ToString()
                    ' Val reads only the leading numeric part and uses a period as the decimal
                    ' point. "1,500" gives 1, and an empty or non-numeric value gives 0. A zero or
                    ' unreadable Rased therefore takes neither branch, and slot 8 keeps the raw
                    ' text with no SRased fragment. The same slot can therefore hold either shape
                    ' in one run, depending on the row.
                    If Val(ACC_B(8)) > 0 Then
                        ' With Checks(12) set and a positive Rased, slot 8 stops being a bare
                        ' number. It becomes the value followed by a fragment that also assigns
                        ' SRased and SRasedE, using label index 2 of BalanceType1 and
                        ' BalanceType2. For Rased "150" the slot reads 150, then , [SRased] = 'a',
                        ' [SRasedE] = 'b', where a and b are BalanceType1(2) and BalanceType2(2).
                        ' Whatever consumes ACC_B(8) must place it directly after the column
                        ' assignment it belongs to. It must not quote or convert it as a number,
                        ' or the appended assignments turn into text or fail to parse.
                        ACC_B(8) = ACC_B(8) & ", [SRased] = '" & BalanceType1(2) & "', [SRasedE] = '" & BalanceType2(2) & "'"
                    ElseIf Val(ACC_B(8)) < 0 Then
                        ' A negative Rased takes label index 3 instead of 2, so the sign alone
                        ' decides which pair of labels is written next to the amount. "-20" yields
                        ' -20 followed by the index 3 fragment. The amount itself keeps its sign.
                        ACC_B(8) = ACC_B(8) & ", [SRased] = '" & BalanceType1(3) & "', [SRasedE] = '" & BalanceType2(3) & "'"
                    End If
                Else
                    ' Without Checks(12) the FRased value is taken unchanged, and no SRased or
                    ' SRasedE assignments are produced.
                    ACC_B(8) = tDS.Tables("ACC_B").Rows(Y)("FRased").ToString()
                End If
                ' From slot 9 on, the numbering is the same whichever branch filled slot 8. The
                ' branches change only the content of slot 8, never the positions of later fields.
                ACC_B(9) = tDS.Tables("ACC_B").Rows(Y)("Money").ToString()
                ACC_B(10) = tDS.Tables("ACC_B").Rows(Y)("RMoney").ToString()
                ' ACC_B keeps KindR but has no Kind or KindE, so its later fields sit lower than
                ' in ACC_A. For example, Note is slot 12 here and slot 17 there.
                ACC_B(11) = tDS.Tables("ACC_B").Rows(Y)("KindR").ToString()
                ACC_B(12) = tDS.Tables("ACC_B").Rows(Y)("Note").ToString()
                ACC_B(13) = tDS.Tables("ACC_B").Rows(Y)("Nationality").ToString()
                ACC_B(14) = tDS.Tables("ACC_B").Rows(Y)("Phone1").ToString()
                ACC_B(15) = tDS.Tables("ACC_B").Rows(Y)("Phone2").ToString()
                ACC_B(16) = tDS.Tables("ACC_B").Rows(Y)("Phone3").ToString()
                ACC_B(17) = tDS.Tables("ACC_B").Rows(Y)("Fax").ToString()
                ACC_B(18) = tDS.Tables("ACC_B").Rows(Y)("Identity").ToString()
                ACC_B(19) = tDS.Tables("ACC_B").Rows(Y)("Addr1").ToString()
                ACC_B(20) = tDS.Tables("ACC_B").Rows(Y)("Addr2").ToString()
                ACC_B(21) = tDS.Tables("ACC_B").Rows(Y)("Addr3").ToString()
                ACC_B(22) = tDS.Tables("ACC_B").Rows(Y)("Addr4").ToString()
                ACC_B(23) = tDS.Tables("ACC_B").Rows(Y)("Addr5").ToString()
                ACC_B(24) = tDS.Tables("ACC_B").Rows(Y)("Addr6").ToString()
                ' Allow sits between the address block and SP, and ACC_A reads no Allow column.
                ' The two arrays also differ in length, 29 slots here against 43.
                ACC_B(25) = tDS.Tables("ACC_B").Rows(Y)("Allow").ToString()
                ACC_B(26) = CBool(tDS.Tables("ACC_B").Rows(Y)("SP").ToString())
                ACC_B(27) = tDS.Tables("ACC_B").Rows(Y)("UserName").ToString()
                ' If LastDate fails to convert, slots 0 to 27 already hold the new row. That
                ' includes slot 8 with any SRased fragment already appended, while slot 28 keeps
                ' the previous date.
                ACC_B(28) = CDate(tDS.Tables("ACC_B").Rows(Y)("LastDate").ToString())
            Case "ACC_C"
                ' ACC_C starts with Number rather than UUID, which sits at slot 17. Its Date is
                ' always copied and never replaced by NewDate.
                ACC_C(0) = tDS.Tables("ACC_C").Rows(Y)("Number").ToString()
                ' Date at slot 1 is the only conversion in ACC_C. Once it passes, the remaining 16
                ' slots are text copies and cannot fail on null cells. If it fails, only slot 0
                ' holds the new row.
                ACC_C(1) = CDate(tDS.Tables("ACC_C").Rows(Y)("Date").ToString())
                ' TimeIn, TimeOut and Times stay as text, so no time parsing happens here. Their
                ' format in the slot is whatever ToString gives for the column's type.
                ACC_C(2) = tDS.Tables("ACC_C").Rows(Y)("TimeIn").ToString()
                ACC_C(3) = tDS.Tables("ACC_C").Rows(Y)("TimeOut").ToString()
                ACC_C(4) = tDS.Tables("ACC_C").Rows(Y)("Times").ToString()
                ' Lat and Lon are stored with ToString formatting. If these are floating-point
                ' columns, the current culture decides the decimal separator written into the
                ' slot.
                ACC_C(5) = tDS.Tables("ACC_C").Rows(Y)("Lat").ToString()
                ACC_C(6) = tDS.Tables("ACC_C").Rows(Y)("Lon").ToString()
                ACC_C(7) = tDS.Tables("ACC_C").Rows(Y)("NumRec").ToString()
                ACC_C(8) = tDS.Tables("ACC_C").Rows(Y)("CodeInv").ToString()
                ACC_C(9) = tDS.Tables("ACC_C").Rows(Y)("NoInv").ToString()
                ACC_C(10) = tDS.Tables("ACC_C").Rows(Y)("NoInvE").ToString()
                ACC_C(11) = tDS.Tables("ACC_C").Rows(Y)("SolNet").ToString()
                ACC_C(12) = tDS.Tables("ACC_C").Rows(Y)("Code").ToString()
                ACC_C(13) = tDS.Tables("ACC_C").Rows(Y)("Name").ToString()
                ACC_C(14) = tDS.Tables("ACC_C").Rows(Y)("SalesMan").ToString()
                ACC_C(15) = tDS.Tables("ACC_C").Rows(Y)("Note").ToString()
                ACC_C(16) = tDS.Tables("ACC_C").Rows(Y)("SSendE").ToString()
                ACC_C(17) = tDS.Tables("ACC_C").Rows(Y)("UUID").ToString()
            ' ACC_D fills slots 0 to 20, so its array needs an upper bound of at least 20.
            Case "ACC_D"
                ' ACC_D shares its first three slots with Stock_L: UUID, then Date, then NumB.
                ' Both react to Checks(17) and Checks(15) in the same way, so code built for one
                ' of these prefixes fits the other.
                ACC_D(0) = tDS.Tables("ACC_D").Rows(Y)("UUID").ToString()
                ' Checks(17) replaces the stored date with NewDate. The row's own Date column is
                ' then not read at all, so an empty Date does not throw in this mode.
                If Checks(17) = True Then
                    ' NewDate goes into the slot as it is, with no ToString and CDate round trip,
                    ' so no culture conversion takes place on this path.
                    ACC_D(1) = NewDate
                Else
                    ACC_D(1) = CDate(tDS.Tables("ACC_D").Rows(Y)("Date").ToString())
                End If
                ' Checks(15) puts 0 in place of the stored batch number. NumB is not read in that
                ' mode.
                If Checks(15) = True Then
                    ' In this mode Val of slot 2 is always 0, whatever NumB holds in the row,
                    ' because the column is not read at all.
                    ACC_D(2) = 0
                Else
                    ACC_D(2) = tDS.Tables("ACC_D").Rows(Y)("NumB").ToString()
                End If
                ACC_D(3) = tDS.Tables("ACC_D").Rows(Y)("NumRec").ToString()
                ACC_D(4) = tDS.Tables("ACC_D").Rows(Y)("Maden").ToString()
                ACC_D(5) = tDS.Tables("ACC_D").Rows(Y)("Daen").ToString()
                ACC_D(6) = tDS.Tables("ACC_D").Rows(Y)("Betwen").ToString()
                ACC_D(7) = tDS.Tables("ACC_D").Rows(Y)("Money").ToString()
                ACC_D(8) = tDS.Tables("ACC_D").Rows(Y)("RMoney").ToString()
                ACC_D(9) = tDS.Tables("ACC_D").Rows(Y)("SolM").ToString()
                ACC_D(10) = tDS.Tables("ACC_D").Rows(Y)("NumCodeD").ToString()
                ACC_D(11) = tDS.Tables("ACC_D").Rows(Y)("CodeD").ToString()
                ACC_D(12) = tDS.Tables("ACC_D").Rows(Y)("NameD").ToString()
                ACC_D(13) = tDS.Tables("ACC_D").Rows(Y)("Note").ToString()
                ' Abeer, SP, Audit and Send are four Boolean columns read back to back. A null in
                ' any one of them stops the copy there: every slot before it already holds the new
                ' row and every slot from it on keeps the previous one.
                ACC_D(14) = CBool(tDS.Tables("ACC_D").Rows(Y)("Abeer").ToString())
                ACC_D(15) = CBool(tDS.Tables("ACC_D").Rows(Y)("SP").ToString())
                ACC_D(16) = CBool(tDS.Tables("ACC_D").Rows(Y)("Audit").ToString())
                ACC_D(17) = CBool(tDS.Tables("ACC_D").Rows(Y)("Send").ToString())
                ACC_D(18) = tDS.Tables("ACC_D").Rows(Y)("SSend").ToString()
                ACC_D(19) = tDS.Tables("ACC_D").Rows(Y)("UserName").ToString()
                ACC_D(20) = CDate(tDS.Tables("ACC_D").Rows(Y)("LastDate").ToString())
            ' ACC_E fills slots 0 to 20. Its only date sits at the end, after all the text.
            Case "ACC_E"
                ' The key column here is E_UUID, not UUID. A column name missing from the table
                ' throws ArgumentException from the row indexer.
                ACC_E(0) = tDS.Tables("ACC_E").Rows(Y)("E_UUID").ToString()
                ACC_E(1) = tDS.Tables("ACC_E").Rows(Y)("Num").ToString()
                ACC_E(2) = tDS.Tables("ACC_E").Rows(Y)("Money").ToString()
                ACC_E(3) = tDS.Tables("ACC_E").Rows(Y)("RMoney").ToString()
                ACC_E(4) = tDS.Tables("ACC_E").Rows(Y)("SolM").ToString()
                ACC_E(5) = tDS.Tables("ACC_E").Rows(Y)("NumCode").ToString()
                ACC_E(6) = tDS.Tables("ACC_E").Rows(Y)("Code").ToString()
                ACC_E(7) = tDS.Tables("ACC_E").Rows(Y)("Name").ToString()
                ACC_E(8) = tDS.Tables("ACC_E").Rows(Y)("Maden").ToString()
                ACC_E(9) = tDS.Tables("ACC_E").Rows(Y)("Daen").ToString()
                ACC_E(10) = tDS.Tables("ACC_E").Rows(Y)("Note").ToString()
                ' Abeer is ACC_E's only Boolean. If it fails, slots 0 to 10 hold the new row and
                ' 11 to 20 still hold the old one.
                ACC_E(11) = CBool(tDS.Tables("ACC_E").Rows(Y)("Abeer").ToString())
                ACC_E(12) = tDS.Tables("ACC_E").Rows(Y)("SNumInv").ToString()
                ACC_E(13) = tDS.Tables("ACC_E").Rows(Y)("NumInv").ToString()
                ACC_E(14) = tDS.Tables("ACC_E").Rows(Y)("SNumDoc").ToString()
                ACC_E(15) = tDS.Tables("ACC_E").Rows(Y)("NumDoc").ToString()
                ACC_E(16) = tDS.Tables("ACC_E").Rows(Y)("Type").ToString()
                ACC_E(17) = tDS.Tables("ACC_E").Rows(Y)("NCustomer").ToString()
                ACC_E(18) = tDS.Tables("ACC_E").Rows(Y)("CCode").ToString()
                ACC_E(19) = tDS.Tables("ACC_E").Rows(Y)("Customer").ToString()
                ' Date is the last ACC_E slot, under the same Checks(17) switch as ACC_D, ACC_K,
                ' Stock_F and Stock_L. All records copied in one pass with it set carry the same
                ' NewDate.
                If Checks(17) = True Then
                    ACC_E(20) = NewDate
                Else
                    ' With Checks(17) clear, a null Date throws only after the other 20 slots are
                    ' written. For ACC_E, a failure here leaves almost the whole record updated
                    ' and only the date stale.
                    ACC_E(20) = CDate(tDS.Tables("ACC_E").Rows(Y)("Date").ToString())
                End If
            ' ACC_K fills slots 0 to 43, the widest layout in the ACC tables, so its array needs
            ' an upper bound of at least 43.
            Case "ACC_K"
                ACC_K(0) = tDS.Tables("ACC_K").Rows(Y)("UUID").ToString()
                ' Checks(15) zeroes NumB here, as it does for ACC_D, Stock_F and Stock_L.
                If Checks(15) = True Then
                    ACC_K(1) = 0
                Else
                    ACC_K(1) = tDS.Tables("ACC_K").Rows(Y)("NumB").ToString()
                End If
                ACC_K(2) = tDS.Tables("ACC_K").Rows(Y)("Type").ToString()
                ' Only FDate is replaced by NewDate. TDate below is always copied from the row,
                ' even when Checks(17) is set, so after the copy FDate and TDate can come from
                ' different sources.
                If Checks(17) = True Then
                    ACC_K(3) = NewDate
                Else
                    ACC_K(3) = CDate(tDS.Tables("ACC_K").Rows(Y)("FDate").ToString())
                End If
                ' TDate is never overridden and always goes through CDate. It must therefore be
                ' non-empty even when FDate is being replaced.
                ACC_K(4) = CDate(tDS.Tables("ACC_K").Rows(Y)("TDate").ToString())
                ' PDate, RDate, EnDate and EmDate are kept as text, so empty values pass through
                ' without a conversion error. Only FDate, TDate and LastDate in this table must
                ' hold a parseable date.
                ACC_K(5) = tDS.Tables("ACC_K").Rows(Y)("PDate").ToString()
                ACC_K(6) = tDS.Tables("ACC_K").Rows(Y)("RDate").ToString()
                ACC_K(7) = tDS.Tables("ACC_K").Rows(Y)("EnDate").ToString()
                ACC_K(8) = tDS.Tables("ACC_K").Rows(Y)("EmDate").ToString()
                ACC_K(9) = tDS.Tables("ACC_K").Rows(Y)("NumRec2").ToString()
                ACC_K(10) = tDS.Tables("ACC_K").Rows(Y)("NumRec3").ToString()
                ACC_K(11) = tDS.Tables("ACC_K").Rows(Y)("NumRec4").ToString()
                ACC_K(12) = tDS.Tables("ACC_K").Rows(Y)("NumRec5").ToString()
                ' Amount sits at slot 13, but SAmount is placed far away at slot 43, after
                ' LastDate. Code pairing the two must use both indexes explicitly.
                ACC_K(13) = tDS.Tables("ACC_K").Rows(Y)("Amount").ToString()
                ACC_K(14) = tDS.Tables("ACC_K").Rows(Y)("SolPay").ToString()
                ACC_K(15) = tDS.Tables("ACC_K").Rows(Y)("Money").ToString()
                ACC_K(16) = tDS.Tables("ACC_K").Rows(Y)("RMoney").ToString()
                ACC_K(17) = tDS.Tables("ACC_K").Rows(Y)("SolM").ToString()
                ' The three NumCode, Code and Name triples fill slots 18 to 26. For k from 1 to 3,
                ' NumCode k is 15+3k, Code k is 16+3k and Name k is 17+3k. For example, Code2 is
                ' 22 and Name3 is 26.
                ACC_K(18) = tDS.Tables("ACC_K").Rows(Y)("NumCode1").ToString()
                ACC_K(19) = tDS.Tables("ACC_K").Rows(Y)("Code1").ToString()
                ACC_K(20) = tDS.Tables("ACC_K").Rows(Y)("Name1").ToString()
                ACC_K(21) = tDS.Tables("ACC_K").Rows(Y)("NumCode2").ToString()
                ACC_K(22) = tDS.Tables("ACC_K").Rows(Y)("Code2").ToString()
                ACC_K(23) = tDS.Tables("ACC_K").Rows(Y)("Name2").ToString()
                ACC_K(24) = tDS.Tables("ACC_K").Rows(Y)("NumCode3").ToString()
                ACC_K(25) = tDS.Tables("ACC_K").Rows(Y)("Code3").ToString()
                ACC_K(26) = tDS.Tables("ACC_K").Rows(Y)("Name3").ToString()
                ACC_K(27) = tDS.Tables("ACC_K").Rows(Y)("NCustomer").ToString()
                ACC_K(28) = tDS.Tables("ACC_K").Rows(Y)("CCode").ToString()
                ACC_K(29) = tDS.Tables("ACC_K").Rows(Y)("Customer").ToString()
                ACC_K(30) = tDS.Tables("ACC_K").Rows(Y)("Note").ToString()
                ACC_K(31) = tDS.Tables("ACC_K").Rows(Y)("TypeInv").ToString()
                ACC_K(32) = tDS.Tables("ACC_K").Rows(Y)("NumInv").ToString()
                ACC_K(33) = tDS.Tables("ACC_K").Rows(Y)("SNumInv").ToString()
                ' Audit, SP and Send fill slots 34 to 36 as Booleans. A null in any of them leaves
                ' the SSend, SPay, UserName, LastDate and SAmount slots holding the previous row.
                ACC_K(34) = CBool(tDS.Tables("ACC_K").Rows(Y)("Audit").ToString())
                ACC_K(35) = CBool(tDS.Tables("ACC_K").Rows(Y)("SP").ToString())
                ACC_K(36) = CBool(tDS.Tables("ACC_K").Rows(Y)("Send").ToString())
                ACC_K(37) = tDS.Tables("ACC_K").Rows(Y)("SSend").ToString()
                ACC_K(38) = tDS.Tables("ACC_K").Rows(Y)("SSendE").ToString()
                ACC_K(39) = tDS.Tables("ACC_K").Rows(Y)("SPay").ToString()
                ACC_K(40) = tDS.Tables("ACC_K").Rows(Y)("SPayE").ToString()
                ACC_K(41) = tDS.Tables("ACC_K").Rows(Y)("UserName").ToString()
                ' If LastDate throws, slot 43 (SAmount) keeps the previous row's value while slots
                ' 0 to 41 are new. This is the only layout here where a slot follows LastDate.
                ACC_K(42) = CDate(tDS.Tables("ACC_K").Rows(Y)("LastDate").ToString())
                ACC_K(43) = tDS.Tables("ACC_K").Rows(Y)("SAmount").ToString()
            ' ACC_S honours neither Checks(15) nor Checks(17). Its Date and NumB are always copied
            ' as stored, and an empty Date throws here in every mode.
            Case "ACC_S"
                ' ACC_S fills slots 0 to 21. Date at 1, the three Booleans at 16 to 18 and
                ' LastDate at 21 are its only conversions.
                ACC_S(0) = tDS.Tables("ACC_S").Rows(Y)("UUID").ToString()
                ACC_S(1) = CDate(tDS.Tables("ACC_S").Rows(Y)("Date").ToString())
                ACC_S(2) = tDS.Tables("ACC_S").Rows(Y)("NumB").ToString()
                ACC_S(3) = tDS.Tables("ACC_S").Rows(Y)("CodeInv").ToString()
                ACC_S(4) = tDS.Tables("ACC_S").Rows(Y)("Total").ToString()
                ACC_S(5) = tDS.Tables("ACC_S").Rows(Y)("NDoc").ToString()
                ACC_S(6) = tDS.Tables("ACC_S").Rows(Y)("Money").ToString()
                ACC_S(7) = tDS.Tables("ACC_S").Rows(Y)("RMoney").ToString()
                ACC_S(8) = tDS.Tables("ACC_S").Rows(Y)("SolM").ToString()
                ' The NumCode, Code and Name triples follow the same order as in ACC_K, but start
                ' at slot 9 instead of 18, and only two triples are read.
                ACC_S(9) = tDS.Tables("ACC_S").Rows(Y)("NumCode1").ToString()
                ACC_S(10) = tDS.Tables("ACC_S").Rows(Y)("Code1").ToString()
                ACC_S(11) = tDS.Tables("ACC_S").Rows(Y)("Name1").ToString()
                ACC_S(12) = tDS.Tables("ACC_S").Rows(Y)("NumCode2").ToString()
                ACC_S(13) = tDS.Tables("ACC_S").Rows(Y)("Code2").ToString()
                ACC_S(14) = tDS.Tables("ACC_S").Rows(Y)("Name2").ToString()
                ACC_S(15) = tDS.Tables("ACC_S").Rows(Y)("Note").ToString()
                ACC_S(16) = CBool(tDS.Tables("ACC_S").Rows(Y)("Audit").ToString())
                ACC_S(17) = CBool(tDS.Tables("ACC_S").Rows(Y)("SP").ToString())
                ACC_S(18) = CBool(tDS.Tables("ACC_S").Rows(Y)("Send").ToString())
                ACC_S(19) = tDS.Tables("ACC_S").Rows(Y)("SSend").ToString()
                ACC_S(20) = tDS.Tables("ACC_S").Rows(Y)("UserName").ToString()
                ACC_S(21) = CDate(tDS.Tables("ACC_S").Rows(Y)("LastDate").ToString())
            ' ACC_T holds six text slots with key column T_UUID. With no conversion, only a
            ' missing table, row or column can throw, and null cells become empty strings.
            Case "ACC_T"
                ACC_T(0) = tDS.Tables("ACC_T").Rows(Y)("T_UUID").ToString()
                ACC_T(1) = tDS.Tables("ACC_T").Rows(Y)("Num").ToString()
                ACC_T(2) = tDS.Tables("ACC_T").Rows(Y)("NumK").ToString()
                ACC_T(3) = tDS.Tables("ACC_T").Rows(Y)("NumDoc").ToString()
                ACC_T(4) = tDS.Tables("ACC_T").Rows(Y)("Amount").ToString()
                ACC_T(5) = tDS.Tables("ACC_T").Rows(Y)("Note").ToString()
            ' ACC_X has four slots. LastDate at 3 is its only conversion, so a null LastDate
            ' leaves slots 0 to 2 new.
            Case "ACC_X"
                ACC_X(0) = tDS.Tables("ACC_X").Rows(Y)("UUID").ToString()
                ACC_X(1) = tDS.Tables("ACC_X").Rows(Y)("Note").ToString()
                ACC_X(2) = tDS.Tables("ACC_X").Rows(Y)("UserName").ToString()
                ACC_X(3) = CDate(tDS.Tables("ACC_X").Rows(Y)("LastDate").ToString())
            ' ACC_Y has nine slots, with the three money columns at 1 to 3 and SolM, SolN and SolO
            ' at 4 to 6. LastDate at 8 is the only conversion.
            Case "ACC_Y"
                ACC_Y(0) = tDS.Tables("ACC_Y").Rows(Y)("UUID").ToString()
                ACC_Y(1) = tDS.Tables("ACC_Y").Rows(Y)("Money").ToString()
                ACC_Y(2) = tDS.Tables("ACC_Y").Rows(Y)("RMoney").ToString()
                ACC_Y(3) = tDS.Tables("ACC_Y").Rows(Y)("PMoney").ToString()
                ACC_Y(4) = tDS.Tables("ACC_Y").Rows(Y)("SolM").ToString()
                ACC_Y(5) = tDS.Tables("ACC_Y").Rows(Y)("SolN").ToString()
                ACC_Y(6) = tDS.Tables("ACC_Y").Rows(Y)("SolO").ToString()
                ACC_Y(7) = tDS.Tables("ACC_Y").Rows(Y)("UserName").ToString()
                ACC_Y(8) = CDate(tDS.Tables("ACC_Y").Rows(Y)("LastDate").ToString())
            ' ACC_Z has the same shape as ACC_X, with Ras in place of Note at slot 1.
            Case "ACC_Z"
                ACC_Z(0) = tDS.Tables("ACC_Z").Rows(Y)("UUID").ToString()
                ACC_Z(1) = tDS.Tables("ACC_Z").Rows(Y)("Ras").ToString()
                ACC_Z(2) = tDS.Tables("ACC_Z").Rows(Y)("UserName").ToString()
                ACC_Z(3) = CDate(tDS.Tables("ACC_Z").Rows(Y)("LastDate").ToString())
            ' Constants fills slots 0 to 94, 95 in all, so its array needs an upper bound of at
            ' least 94.
            Case "Constants"
                ' Slots 0 to 39 come from columns Check0 to Check39 as Booleans, for example id 7
                ' reads Check7. The column name is built from the loop index, so the table needs
                ' all forty. Slots 40 to 94 follow as text, and their indexes depend on the loop
                ' ending at 39.
                For id = 0 To 39
                    ' CStr(id) formats the index without leading zeros, so the names run Check0,
                    ' Check1 up to Check39 and never Check00. The + operator concatenates here
                    ' because both operands are strings. A null CheckN stops the loop and leaves
                    ' slots N to 94 holding the previous row.
                    Constants(id) = CBool(tDS.Tables("Constants").Rows(Y)("Check" + CStr(id)).ToString())
                Next
                Constants(40) = tDS.Tables("Constants").Rows(Y)("Stock").ToString()
                Constants(41) = tDS.Tables("Constants").Rows(Y)("SGroup").ToString()
                Constants(42) = tDS.Tables("Constants").Rows(Y)("Kind").ToString()
                Constants(43) = tDS.Tables("Constants").Rows(Y)("Money").ToString()
                Constants(44) = tDS.Tables("Constants").Rows(Y)("SalePrice").ToString()
                Constants(45) = tDS.Tables("Constants").Rows(Y)("SalePriceE").ToString()
                Constants(46) = tDS.Tables("Constants").Rows(Y)("PurPrice").ToString()
                Constants(47) = tDS.Tables("Constants").Rows(Y)("PurPriceE").ToString()
                ' Code k and Name k alternate from slot 48: Code k lands at 46+2k and Name k at
                ' 47+2k. For example, Code5 is slot 56 and Name14 is slot 75.
                Constants(48) = tDS.Tables("Constants").Rows(Y)("Code1").ToString()
                Constants(49) = tDS.Tables("Constants").Rows(Y)("Name1").ToString()
                Constants(50) = tDS.Tables("Constants").Rows(Y)("Code2").ToString()
                Constants(51) = tDS.Tables("Constants").Rows(Y)("Name2").ToString()
                Constants(52) = tDS.Tables("Constants").Rows(Y)("Code3").ToString()
                Constants(53) = tDS.Tables("Constants").Rows(Y)("Name3").ToString()
                Constants(54) = tDS.Tables("Constants").Rows(Y)("Code4").ToString()
                Constants(55) = tDS.Tables("Constants").Rows(Y)("Name4").ToString()
                Constants(56) = tDS.Tables("Constants").Rows(Y)("Code5").ToString()
                Constants(57) = tDS.Tables("Constants").Rows(Y)("Name5").ToString()
                Constants(58) = tDS.Tables("Constants").Rows(Y)("Code6").ToString()
                Constants(59) = tDS.Tables("Constants").Rows(Y)("Name6").ToString()
                Constants(60) = tDS.Tables("Constants").Rows(Y)("Code7").ToString()
                Constants(61) = tDS.Tables("Constants").Rows(Y)("Name7").ToString()
                Constants(62) = tDS.Tables("Constants").Rows(Y)("Code8").ToString()
                Constants(63) = tDS.Tables("Constants").Rows(Y)("Name8").ToString()
                Constants(64) = tDS.Tables("Constants").Rows(Y)("Code9").ToString()
                Constants(65) = tDS.Tables("Constants").Rows(Y)("Name9").ToString()
                Constants(66) = tDS.Tables("Constants").Rows(Y)("Code10").ToString()
                Constants(67) = tDS.Tables("Constants").Rows(Y)("Name10").ToString()
                Constants(68) = tDS.Tables("Constants").Rows(Y)("Code11").ToString()
                Constants(69) = tDS.Tables("Constants").Rows(Y)("Name11").ToString()
                Constants(70) = tDS.Tables("Constants").Rows(Y)("Code12").ToString()
                Constants(71) = tDS.Tables("Constants").Rows(Y)("Name12").ToString()
                Constants(72) = tDS.Tables("Constants").Rows(Y)("Code13").ToString()
                Constants(73) = tDS.Tables("Constants").Rows(Y)("Name13").ToString()
                Constants(74) = tDS.Tables("Constants").Rows(Y)("Code14").ToString()
                Constants(75) = tDS.Tables("Constants").Rows(Y)("Name14").ToString()
                ' NumCode k lands at 75+k, so NumCode1 is 76 and NumCode14 is 89. Unlike in ACC_K,
                ' the NumCodes are grouped after all the Code and Name pairs instead of sitting
                ' beside them.
                Constants(76) = tDS.Tables("Constants").Rows(Y)("NumCode1").ToString()
                Constants(77) = tDS.Tables("Constants").Rows(Y)("NumCode2").ToString()
                Constants(78) = tDS.Tables("Constants").Rows(Y)("NumCode3").ToString()
                Constants(79) = tDS.Tables("Constants").Rows(Y)("NumCode4").ToString()
                Constants(80) = tDS.Tables("Constants").Rows(Y)("NumCode5").ToString()
                Constants(81) = tDS.Tables("Constants").Rows(Y)("NumCode6").ToString()
                Constants(82) = tDS.Tables("Constants").Rows(Y)("NumCode7").ToString()
                Constants(83) = tDS.Tables("Constants").Rows(Y)("NumCode8").ToString()
                Constants(84) = tDS.Tables("Constants").Rows(Y)("NumCode9").ToString()
                Constants(85) = tDS.Tables("Constants").Rows(Y)("NumCode10").ToString()
                Constants(86) = tDS.Tables("Constants").Rows(Y)("NumCode11").ToString()
                Constants(87) = tDS.Tables("Constants").Rows(Y)("NumCode12").ToString()
                Constants(88) = tDS.Tables("Constants").Rows(Y)("NumCode13").ToString()
                Constants(89) = tDS.Tables("Constants").Rows(Y)("NumCode14").ToString()
                ' Title1 to Title3, Digits and SDataBase close the layout as text at 90 to 94.
                ' Digits is not converted here, so an empty cell stays an empty string.
                Constants(90) = tDS.Tables("Constants").Rows(Y)("Title1").ToString()
                Constants(91) = tDS.Tables("Constants").Rows(Y)("Title2").ToString()
                Constants(92) = tDS.Tables("Constants").Rows(Y)("Title3").ToString()
                Constants(93) = tDS.Tables("Constants").Rows(Y)("Digits").ToString()
                Constants(94) = tDS.Tables("Constants").Rows(Y)("SDataBase").ToString()
            ' Emp_A has 17 slots. Date at 1 and LastDate at 16 are its only conversions, so a null
            ' Date leaves only slot 0 holding the new row.
            Case "Emp_A"
                Emp_A(0) = tDS.Tables("Emp_A").Rows(Y)("UUID").ToString()
                Emp_A(1) = CDate(tDS.Tables("Emp_A").Rows(Y)("Date").ToString())
                ' Hour1 and Hour2 are kept as text with no time parsing. The same is true of
                ' Times, Hours and their numbered variants in slots 4 to 9.
                Emp_A(2) = tDS.Tables("Emp_A").Rows(Y)("Hour1").ToString()
                Emp_A(3) = tDS.Tables("Emp_A").Rows(Y)("Hour2").ToString()
                Emp_A(4) = tDS.Tables("Emp_A").Rows(Y)("Times").ToString()
                Emp_A(5) = tDS.Tables("Emp_A").Rows(Y)("Hours").ToString()
                Emp_A(6) = tDS.Tables("Emp_A").Rows(Y)("Times1").ToString()
                Emp_A(7) = tDS.Tables("Emp_A").Rows(Y)("Hours1").ToString()
                Emp_A(8) = tDS.Tables("Emp_A").Rows(Y)("Times2").ToString()
                Emp_A(9) = tDS.Tables("Emp_A").Rows(Y)("Hours2").ToString()
                Emp_A(10) = tDS.Tables("Emp_A").Rows(Y)("Shift").ToString()
                Emp_A(11) = tDS.Tables("Emp_A").Rows(Y)("NCustomer").ToString()
                Emp_A(12) = tDS.Tables("Emp_A").Rows(Y)("CCode").ToString()
                Emp_A(13) = tDS.Tables("Emp_A").Rows(Y)("Customer").ToString()
                Emp_A(14) = tDS.Tables("Emp_A").Rows(Y)("Note").ToString()
                Emp_A(15) = tDS.Tables("Emp_A").Rows(Y)("UserName").ToString()
                Emp_A(16) = CDate(tDS.Tables("Emp_A").Rows(Y)("LastDate").ToString())
            ' Emp_B has 22 slots. Date at 1 and LastDate at 21 are its only conversions.
            Case "Emp_B"
                Emp_B(0) = tDS.Tables("Emp_B").Rows(Y)("UUID").ToString()
                Emp_B(1) = CDate(tDS.Tables("Emp_B").Rows(Y)("Date").ToString())
                Emp_B(2) = tDS.Tables("Emp_B").Rows(Y)("NumRec1").ToString()
                Emp_B(3) = tDS.Tables("Emp_B").Rows(Y)("NumRec2").ToString()
                Emp_B(4) = tDS.Tables("Emp_B").Rows(Y)("NoInv").ToString()
                Emp_B(5) = tDS.Tables("Emp_B").Rows(Y)("SQty").ToString()
                Emp_B(6) = tDS.Tables("Emp_B").Rows(Y)("SMonth").ToString()
                Emp_B(7) = tDS.Tables("Emp_B").Rows(Y)("SWeek").ToString()
                Emp_B(8) = tDS.Tables("Emp_B").Rows(Y)("SYear").ToString()
                Emp_B(9) = tDS.Tables("Emp_B").Rows(Y)("SSum").ToString()
                Emp_B(10) = tDS.Tables("Emp_B").Rows(Y)("SPaid").ToString()
                Emp_B(11) = tDS.Tables("Emp_B").Rows(Y)("NumCode1").ToString()
                Emp_B(12) = tDS.Tables("Emp_B").Rows(Y)("Code1").ToString()
                Emp_B(13) = tDS.Tables("Emp_B").Rows(Y)("Name1").ToString()
                Emp_B(14) = tDS.Tables("Emp_B").Rows(Y)("NumCode2").ToString()
                Emp_B(15) = tDS.Tables("Emp_B").Rows(Y)("Code2").ToString()
                Emp_B(16) = tDS.Tables("Emp_B").Rows(Y)("Name2").ToString()
                ' Code3 and Name3 follow Name2 directly with no NumCode3 read, so the third pair
                ' sits at 17 and 18. It does not continue the NumCode, Code and Name triple
                ' pattern of slots 11 to 16.
                Emp_B(17) = tDS.Tables("Emp_B").Rows(Y)("Code3").ToString()
                Emp_B(18) = tDS.Tables("Emp_B").Rows(Y)("Name3").ToString()
                Emp_B(19) = tDS.Tables("Emp_B").Rows(Y)("Note").ToString()
                Emp_B(20) = tDS.Tables("Emp_B").Rows(Y)("UserName").ToString()
                Emp_B(21) = CDate(tDS.Tables("Emp_B").Rows(Y)("LastDate").ToString())
            ' Emp_C holds 16 text slots with key column C_UUID and no conversion, so null cells
            ' become empty strings and never throw.
            Case "Emp_C"
                Emp_C(0) = tDS.Tables("Emp_C").Rows(Y)("C_UUID").ToString()
                Emp_C(1) = tDS.Tables("Emp_C").Rows(Y)("NumP").ToString()
                Emp_C(2) = tDS.Tables("Emp_C").Rows(Y)("Money").ToString()
                Emp_C(3) = tDS.Tables("Emp_C").Rows(Y)("RMoney").ToString()
                Emp_C(4) = tDS.Tables("Emp_C").Rows(Y)("SolM").ToString()
                Emp_C(5) = tDS.Tables("Emp_C").Rows(Y)("NCustomer").ToString()
                Emp_C(6) = tDS.Tables("Emp_C").Rows(Y)("CCode").ToString()
                Emp_C(7) = tDS.Tables("Emp_C").Rows(Y)("Customer").ToString()
                Emp_C(8) = tDS.Tables("Emp_C").Rows(Y)("SRate").ToString()
                Emp_C(9) = tDS.Tables("Emp_C").Rows(Y)("SHour").ToString()
                Emp_C(10) = tDS.Tables("Emp_C").Rows(Y)("SPaid").ToString()
                Emp_C(11) = tDS.Tables("Emp_C").Rows(Y)("Wages").ToString()
                Emp_C(12) = tDS.Tables("Emp_C").Rows(Y)("Extra").ToString()
                ' Rased1 and Rased2 are plain text copies. None of the Checks(12) handling applied
                ' to ACC_B(8) happens here.
                Emp_C(13) = tDS.Tables("Emp_C").Rows(Y)("Rased1").ToString()
                Emp_C(14) = tDS.Tables("Emp_C").Rows(Y)("Rased2").ToString()
                Emp_C(15) = tDS.Tables("Emp_C").Rows(Y)("Note").ToString()
            ' Emp_S has 11 slots. LastDate at 10 is its only conversion.
            Case "Emp_S"
                Emp_S(0) = tDS.Tables("Emp_S").Rows(Y)("UUID").ToString()
                Emp_S(1) = tDS.Tables("Emp_S").Rows(Y)("Shift").ToString()
                Emp_S(2) = tDS.Tables("Emp_S").Rows(Y)("Hour1").ToString()
                Emp_S(3) = tDS.Tables("Emp_S").Rows(Y)("Hour2").ToString()
                Emp_S(4) = tDS.Tables("Emp_S").Rows(Y)("Times").ToString()
                Emp_S(5) = tDS.Tables("Emp_S").Rows(Y)("Hours").ToString()
                ' Rate1 and Rate2 are kept as text, so reading them as numbers later depends on
                ' the culture formatting that ToString used.
                Emp_S(6) = tDS.Tables("Emp_S").Rows(Y)("Rate1").ToString()
                Emp_S(7) = tDS.Tables("Emp_S").Rows(Y)("Rate2").ToString()
                Emp_S(8) = tDS.Tables("Emp_S").Rows(Y)("Note").ToString()
                Emp_S(9) = tDS.Tables("Emp_S").Rows(Y)("UserName").ToString()
                Emp_S(10) = CDate(tDS.Tables("Emp_S").Rows(Y)("LastDate").ToString())
            ' Emp_Users needs an upper bound of at least 100 for the loop below.
            Case "Emp_Users"
                ' Emp_Users slots 1 to 100 come from columns U1 to U100. Slot 0 is not written, so
                ' it keeps its previous value.
                For id = 1 To 100
                    ' Column names run U1 to U100 without leading zeros. A failing CBool at column
                    ' Uk leaves slots 1 to k-1 new and the rest old. For example, a null U40
                    ' leaves slots 40 to 100 from the previous row.
                    Emp_Users(id) = CBool(tDS.Tables("Emp_Users").Rows(Y)("U" + CStr(id)).ToString())
                Next
            ' Employee fills slots 0 to 31 before the two steps that follow the copy, so its array
            ' needs an upper bound of at least 31.
            Case "Employee"
                Employee(0) = tDS.Tables("Employee").Rows(Y)("UUID").ToString()
                Employee(1) = tDS.Tables("Employee").Rows(Y)("Code").ToString()
                ' Mos must stay at slot 2. Both steps after the copy read it as Employee(2) by
                ' index, so moving it elsewhere would make them test a different field.
                Employee(2) = tDS.Tables("Employee").Rows(Y)("Mos").ToString()
                Employee(3) = tDS.Tables("Employee").Rows(Y)("NameA").ToString()
                Employee(4) = tDS.Tables("Employee").Rows(Y)("NameE").ToString()
                ' Salary is copied as text with no conversion, so an empty cell gives an empty
                ' slot.
                Employee(5) = tDS.Tables("Employee").Rows(Y)("Salary").ToString()
                Employee(6) = tDS.Tables("Employee").Rows(Y)("JobType").ToString()
                Employee(7) = tDS.Tables("Employee").Rows(Y)("Nationality").ToString()
                Employee(8) = tDS.Tables("Employee").Rows(Y)("PassportNo").ToString()
                Employee(9) = tDS.Tables("Employee").Rows(Y)("IDNumber").ToString()
                Employee(10) = tDS.Tables("Employee").Rows(Y)("ResidentFileNo").ToString()
                ' All eight Employee dates go through CDate. A row with any of them null, for
                ' example no leaving date, throws. The array is then left holding the new row only
                ' up to slot 10.
                Employee(11) = CDate(tDS.Tables("Employee").Rows(Y)("JoiningDate").ToString())
                Employee(12) = CDate(tDS.Tables("Employee").Rows(Y)("LeavingDate").ToString())
                Employee(13) = CDate(tDS.Tables("Employee").Rows(Y)("PassportIssueDate").ToString())
                Employee(14) = CDate(tDS.Tables("Employee").Rows(Y)("PassportExpiryDate").ToString())
                Employee(15) = CDate(tDS.Tables("Employee").Rows(Y)("ResidentIssueDate").ToString())
                Employee(16) = CDate(tDS.Tables("Employee").Rows(Y)("ResidentExpiryDate").ToString())
                Employee(17) = CDate(tDS.Tables("Employee").Rows(Y)("IDIssueDate").ToString())
                Employee(18) = CDate(tDS.Tables("Employee").Rows(Y)("IDExpiryDate").ToString())
                Employee(19) = tDS.Tables("Employee").Rows(Y)("Notes").ToString()
                Employee(20) = tDS.Tables("Employee").Rows(Y)("Text01").ToString()
                ' Text02 (slot 21) and Text03 (slot 22) are the operands of the Checks(10)
                ' subtraction, which names them by index. Renumbering the Text block means
                ' changing that line as well.
                Employee(21) = tDS.Tables("Employee").Rows(Y)("Text02").ToString()
                Employee(22) = tDS.Tables("Employee").Rows(Y)("Text03").ToString()
                Employee(23) = tDS.Tables("Employee").Rows(Y)("Text04").ToString()
                Employee(24) = tDS.Tables("Employee").Rows(Y)("Text05").ToString()
                Employee(25) = tDS.Tables("Employee").Rows(Y)("Text06").ToString()
                Employee(26) = tDS.Tables("Employee").Rows(Y)("Text07").ToString()
                Employee(27) = tDS.Tables("Employee").Rows(Y)("Text08").ToString()
                Employee(28) = tDS.Tables("Employee").Rows(Y)("Text09").ToString()
                Employee(29) = tDS.Tables("Employee").Rows(Y)("Text10").ToString()
                Employee(30) = tDS.Tables("Employee").Rows(Y)("UserName").ToString()
                ' LastDate is the last CDate in this case. If it or any earlier conversion throws,
                ' neither step after the copy runs, and slots 10 and 22 keep their raw text. When
                ' the Checks(10) step runs, Users_Digits must lie between 0 and 15, or Math.Round
                ' throws ArgumentOutOfRangeException after all 32 slots are written and slot 10
                ' may already be blank.
                Employee(31) = CDate(tDS.Tables("Employee").Rows(Y)("LastDate").ToString())
                ' Any non-zero Mos, negative included, blanks ResidentFileNo. The subtraction
                ' below needs Mos strictly above zero. So a negative Mos clears the file number
                ' but leaves Text03 as read. An empty or non-numeric Mos is 0 through Val and
                ' keeps the file number.
                If Val(Employee(2)) <> 0 Then Employee(10) = ""
                ' This must run after every Employee slot is filled, because it reads slots 21 and
                ' 22 and rewrites 22 in place. Moved above those assignments, the plain copy of
                ' Text03 would overwrite the result. It applies only when Checks(10) is set and
                ' Mos is above zero. Example with Users_Digits 2: Text03 "500" and Text02 "120.5"
                ' give 379.5. Empty texts count as 0 through Val, so an empty Text02 leaves Text03
                ' numerically unchanged. Math.Round rounds halves to even here, so 0.125 becomes
                ' 0.12, not 0.13. The result replaces the text slot with a number.
                If Checks(10) = True And Val(Employee(2)) > 0 Then Employee(22) = Math.Round(Val(Employee(22)) - Val(Employee(21)), Users_Digits)
            ' Lists holds nine text slots, 1 to 9, with no conversion. Only a missing table, row
            ' or column can throw.
            Case "List"
                ' Lists, Others and Panels are filled from index 1. Index 0 is left as it was.
                Lists(1) = tDS.Tables("List").Rows(Y)("Table_Number").ToString()
                Lists(2) = tDS.Tables("List").Rows(Y)("Serial_Number").ToString()
                Lists(3) = tDS.Tables("List").Rows(Y)("Field_Name").ToString()
                Lists(4) = tDS.Tables("List").Rows(Y)("Field_Caption1").ToString()
                Lists(5) = tDS.Tables("List").Rows(Y)("Field_Caption2").ToString()
                Lists(6) = tDS.Tables("List").Rows(Y)("Field_Width").ToString()
                Lists(7) = tDS.Tables("List").Rows(Y)("Def_Field_Caption2").ToString()
                Lists(8) = tDS.Tables("List").Rows(Y)("Def_Field_Width").ToString()
                Lists(9) = tDS.Tables("List").Rows(Y)("Field_Type").ToString()
            ' Each slot number equals the numeric suffix of its column name: Text01 goes to slot 1
            ' and Text20 to slot 20. All twenty are text, so nothing here can fail on a null cell.
            Case "Others"
                Others(1) = tDS.Tables("Others").Rows(Y)("Text01").ToString()
                Others(2) = tDS.Tables("Others").Rows(Y)("Text02").ToString()
                Others(3) = tDS.Tables("Others").Rows(Y)("Text03").ToString()
                Others(4) = tDS.Tables("Others").Rows(Y)("Text04").ToString()
                Others(5) = tDS.Tables("Others").Rows(Y)("Text05").ToString()
                Others(6) = tDS.Tables("Others").Rows(Y)("Text06").ToString()
                Others(7) = tDS.Tables("Others").Rows(Y)("Text07").ToString()
                Others(8) = tDS.Tables("Others").Rows(Y)("Text08").ToString()
                Others(9) = tDS.Tables("Others").Rows(Y)("Text09").ToString()
                Others(10) = tDS.Tables("Others").Rows(Y)("Text10").ToString()
                Others(11) = tDS.Tables("Others").Rows(Y)("Text11").ToString()
                Others(12) = tDS.Tables("Others").Rows(Y)("Text12").ToString()
                Others(13) = tDS.Tables("Others").Rows(Y)("Text13").ToString()
                Others(14) = tDS.Tables("Others").Rows(Y)("Text14").ToString()
                Others(15) = tDS.Tables("Others").Rows(Y)("Text15").ToString()
                Others(16) = tDS.Tables("Others").Rows(Y)("Text16").ToString()
                Others(17) = tDS.Tables("Others").Rows(Y)("Text17").ToString()
                Others(18) = tDS.Tables("Others").Rows(Y)("Text18").ToString()
                Others(19) = tDS.Tables("Others").Rows(Y)("Text19").ToString()
                Others(20) = tDS.Tables("Others").Rows(Y)("Text20").ToString()
            ' Panels fills slots 1 to 5. Date at 5 is last and the only conversion, so a null Date
            ' leaves slots 1 to 4 new and slot 5 old.
            Case "Panel"
                Panels(1) = tDS.Tables("Panel").Rows(Y)("SDesc").ToString()
                Panels(2) = tDS.Tables("Panel").Rows(Y)("Type").ToString()
                Panels(3) = tDS.Tables("Panel").Rows(Y)("Alert").ToString()
                Panels(4) = tDS.Tables("Panel").Rows(Y)("SAlert").ToString()
                Panels(5) = CDate(tDS.Tables("Panel").Rows(Y)("Date").ToString())
            ' Phones has 29 slots. LastDate at 28 is its only conversion.
            Case "Phones"
                Phones(0) = tDS.Tables("Phones").Rows(Y)("UUID").ToString()
                Phones(1) = tDS.Tables("Phones").Rows(Y)("Code").ToString()
                Phones(2) = tDS.Tables("Phones").Rows(Y)("FirstName").ToString()
                Phones(3) = tDS.Tables("Phones").Rows(Y)("LastName").ToString()
                Phones(4) = tDS.Tables("Phones").Rows(Y)("Father").ToString()
                Phones(5) = tDS.Tables("Phones").Rows(Y)("Mother").ToString()
                ' The column is looked up under the name exactly as written, Palce, so the table
                ' must carry a column by that name.
                Phones(6) = tDS.Tables("Phones").Rows(Y)("Palce").ToString()
                ' Birthday, DateBegin and DateEnd stay as text, so unlike LastDate they tolerate
                ' empty cells.
                Phones(7) = tDS.Tables("Phones").Rows(Y)("Birthday").ToString()
                Phones(8) = tDS.Tables("Phones").Rows(Y)("DateBegin").ToString()
                Phones(9) = tDS.Tables("Phones").Rows(Y)("DateEnd").ToString()
                Phones(10) = tDS.Tables("Phones").Rows(Y)("Nationality").ToString()
                Phones(11) = tDS.Tables("Phones").Rows(Y)("Phone1").ToString()
                Phones(12) = tDS.Tables("Phones").Rows(Y)("Phone2").ToString()
                Phones(13) = tDS.Tables("Phones").Rows(Y)("Phone3").ToString()
                Phones(14) = tDS.Tables("Phones").Rows(Y)("Fax").ToString()
                Phones(15) = tDS.Tables("Phones").Rows(Y)("EMail").ToString()
                Phones(16) = tDS.Tables("Phones").Rows(Y)("Web").ToString()
                Phones(17) = tDS.Tables("Phones").Rows(Y)("Addr1").ToString()
                Phones(18) = tDS.Tables("Phones").Rows(Y)("Addr2").ToString()
                Phones(19) = tDS.Tables("Phones").Rows(Y)("Addr3").ToString()
                Phones(20) = tDS.Tables("Phones").Rows(Y)("Addr4").ToString()
                Phones(21) = tDS.Tables("Phones").Rows(Y)("Addr5").ToString()
                Phones(22) = tDS.Tables("Phones").Rows(Y)("Addr6").ToString()
                Phones(23) = tDS.Tables("Phones").Rows(Y)("Job").ToString()
                Phones(24) = tDS.Tables("Phones").Rows(Y)("Mark").ToString()
                Phones(25) = tDS.Tables("Phones").Rows(Y)("ByName").ToString()
                Phones(26) = tDS.Tables("Phones").Rows(Y)("Note").ToString()
                Phones(27) = tDS.Tables("Phones").Rows(Y)("UserName").ToString()
                Phones(28) = CDate(tDS.Tables("Phones").Rows(Y)("LastDate").ToString())
            ' Stock_A fills slots 0 to 77, so its array needs an upper bound of at least 77.
            Case "Stock_A"
                Stock_A(0) = tDS.Tables("Stock_A").Rows(Y)("UUID").ToString()
                Stock_A(1) = tDS.Tables("Stock_A").Rows(Y)("Code").ToString()
                Stock_A(2) = tDS.Tables("Stock_A").Rows(Y)("NameA").ToString()
                Stock_A(3) = tDS.Tables("Stock_A").Rows(Y)("NameE").ToString()
                Stock_A(4) = tDS.Tables("Stock_A").Rows(Y)("NoPec").ToString()
                Stock_A(5) = tDS.Tables("Stock_A").Rows(Y)("NoPecE").ToString()
                ' Gather is one of three Boolean slots here, with DefType at 23 and SP at 75.
                ' Stock_G reads a Gather column as a Boolean too, at its last slot.
                Stock_A(6) = CBool(tDS.Tables("Stock_A").Rows(Y)("Gather").ToString())
                Stock_A(7) = tDS.Tables("Stock_A").Rows(Y)("FileName").ToString()
                Stock_A(8) = tDS.Tables("Stock_A").Rows(Y)("GCode").ToString()
                Stock_A(9) = tDS.Tables("Stock_A").Rows(Y)("SGroup").ToString()
                Stock_A(10) = tDS.Tables("Stock_A").Rows(Y)("Quality").ToString()
                Stock_A(11) = tDS.Tables("Stock_A").Rows(Y)("Mensure").ToString()
                Stock_A(12) = tDS.Tables("Stock_A").Rows(Y)("Source").ToString()
                Stock_A(13) = tDS.Tables("Stock_A").Rows(Y)("Place").ToString()
                Stock_A(14) = tDS.Tables("Stock_A").Rows(Y)("Maker").ToString()
                Stock_A(15) = tDS.Tables("Stock_A").Rows(Y)("Color").ToString()
                Stock_A(16) = tDS.Tables("Stock_A").Rows(Y)("Origin").ToString()
                Stock_A(17) = tDS.Tables("Stock_A").Rows(Y)("Style").ToString()
                Stock_A(18) = tDS.Tables("Stock_A").Rows(Y)("Type1").ToString()
                Stock_A(19) = tDS.Tables("Stock_A").Rows(Y)("Type2").ToString()
                Stock_A(20) = tDS.Tables("Stock_A").Rows(Y)("Serial1").ToString()
                Stock_A(21) = tDS.Tables("Stock_A").Rows(Y)("Serial2").ToString()
                Stock_A(22) = tDS.Tables("Stock_A").Rows(Y)("NumType").ToString()
                Stock_A(23) = CBool(tDS.Tables("Stock_A").Rows(Y)("DefType").ToString())
                Stock_A(24) = tDS.Tables("Stock_A").Rows(Y)("NumLow").ToString()
                Stock_A(25) = tDS.Tables("Stock_A").Rows(Y)("NumHigh").ToString()
                Stock_A(26) = tDS.Tables("Stock_A").Rows(Y)("NH").ToString()
                Stock_A(27) = tDS.Tables("Stock_A").Rows(Y)("VAT").ToString()
                Stock_A(28) = tDS.Tables("Stock_A").Rows(Y)("Gift").ToString()
                Stock_A(29) = tDS.Tables("Stock_A").Rows(Y)("NumG").ToString()
                Stock_A(30) = tDS.Tables("Stock_A").Rows(Y)("CodeG").ToString()
                Stock_A(31) = tDS.Tables("Stock_A").Rows(Y)("TypeG1").ToString()
                Stock_A(32) = tDS.Tables("Stock_A").Rows(Y)("NumT").ToString()
                Stock_A(33) = tDS.Tables("Stock_A").Rows(Y)("TypeG2").ToString()
                Stock_A(34) = tDS.Tables("Stock_A").Rows(Y)("Money").ToString()
                Stock_A(35) = tDS.Tables("Stock_A").Rows(Y)("RMoney").ToString()
                Stock_A(36) = tDS.Tables("Stock_A").Rows(Y)("NoTK").ToString()
                Stock_A(37) = tDS.Tables("Stock_A").Rows(Y)("NoTKE").ToString()
                ' Pur01 through ASale2 is a run of 36 columns that Stock_B holds in the same order
                ' 33 slots lower. Pur01 is Stock_A(38) and Stock_B(5), and ASale2 is Stock_A(73)
                ' and Stock_B(40), so copying between the two means subtracting 33 from the index.
                Stock_A(38) = tDS.Tables("Stock_A").Rows(Y)("Pur01").ToString()
                Stock_A(39) = tDS.Tables("Stock_A").Rows(Y)("Pur02").ToString()
                Stock_A(40) = tDS.Tables("Stock_A").Rows(Y)("Pur03").ToString()
                Stock_A(41) = tDS.Tables("Stock_A").Rows(Y)("Pur04").ToString()
                Stock_A(42) = tDS.Tables("Stock_A").Rows(Y)("Pur05").ToString()
                Stock_A(43) = tDS.Tables("Stock_A").Rows(Y)("Pur06").ToString()
                Stock_A(44) = tDS.Tables("Stock_A").Rows(Y)("Pur11").ToString()
                Stock_A(45) = tDS.Tables("Stock_A").Rows(Y)("Pur12").ToString()
                Stock_A(46) = tDS.Tables("Stock_A").Rows(Y)("Pur13").ToString()
                Stock_A(47) = tDS.Tables("Stock_A").Rows(Y)("Pur14").ToString()
                Stock_A(48) = tDS.Tables("Stock_A").Rows(Y)("Pur15").ToString()
                Stock_A(49) = tDS.Tables("Stock_A").Rows(Y)("Pur16").ToString()
                Stock_A(50) = tDS.Tables("Stock_A").Rows(Y)("PurF11").ToString()
                Stock_A(51) = tDS.Tables("Stock_A").Rows(Y)("PurF12").ToString()
                Stock_A(52) = tDS.Tables("Stock_A").Rows(Y)("PurF21").ToString()
                Stock_A(53) = tDS.Tables("Stock_A").Rows(Y)("PurF22").ToString()
                Stock_A(54) = tDS.Tables("Stock_A").Rows(Y)("Sale01").ToString()
                Stock_A(55) = tDS.Tables("Stock_A").Rows(Y)("Sale02").ToString()
                Stock_A(56) = tDS.Tables("Stock_A").Rows(Y)("Sale03").ToString()
                Stock_A(57) = tDS.Tables("Stock_A").Rows(Y)("Sale04").ToString()
                Stock_A(58) = tDS.Tables("Stock_A").Rows(Y)("Sale05").ToString()
                Stock_A(59) = tDS.Tables("Stock_A").Rows(Y)("Sale06").ToString()
                Stock_A(60) = tDS.Tables("Stock_A").Rows(Y)("Sale11").ToString()
                Stock_A(61) = tDS.Tables("Stock_A").Rows(Y)("Sale12").ToString()
                Stock_A(62) = tDS.Tables("Stock_A").Rows(Y)("Sale13").ToString()
                Stock_A(63) = tDS.Tables("Stock_A").Rows(Y)("Sale14").ToString()
                Stock_A(64) = tDS.Tables("Stock_A").Rows(Y)("Sale15").ToString()
                Stock_A(65) = tDS.Tables("Stock_A").Rows(Y)("Sale16").ToString()
                ' The LSale, OSale, WSale and ASale columns come in groups of four by suffix.
                ' LSale1 is 66 and ASale1 is 69, then LSale2 starts the second group at 70.
                Stock_A(66) = tDS.Tables("Stock_A").Rows(Y)("LSale1").ToString()
                Stock_A(67) = tDS.Tables("Stock_A").Rows(Y)("OSale1").ToString()
                Stock_A(68) = tDS.Tables("Stock_A").Rows(Y)("WSale1").ToString()
                Stock_A(69) = tDS.Tables("Stock_A").Rows(Y)("ASale1").ToString()
                Stock_A(70) = tDS.Tables("Stock_A").Rows(Y)("LSale2").ToString()
                Stock_A(71) = tDS.Tables("Stock_A").Rows(Y)("OSale2").ToString()
                Stock_A(72) = tDS.Tables("Stock_A").Rows(Y)("WSale2").ToString()
                Stock_A(73) = tDS.Tables("Stock_A").Rows(Y)("ASale2").ToString()
                Stock_A(74) = tDS.Tables("Stock_A").Rows(Y)("Note").ToString()
                Stock_A(75) = CBool(tDS.Tables("Stock_A").Rows(Y)("SP").ToString())
                Stock_A(76) = tDS.Tables("Stock_A").Rows(Y)("UserName").ToString()
                Stock_A(77) = CDate(tDS.Tables("Stock_A").Rows(Y)("LastDate").ToString())
            ' Stock_B has 41 text slots with key column B_UUID and no conversion, so null cells
            ' become empty strings and never throw.
            Case "Stock_B"
                Stock_B(0) = tDS.Tables("Stock_B").Rows(Y)("B_UUID").ToString()
                Stock_B(1) = tDS.Tables("Stock_B").Rows(Y)("Code").ToString()
                Stock_B(2) = tDS.Tables("Stock_B").Rows(Y)("Stock").ToString()
                Stock_B(3) = tDS.Tables("Stock_B").Rows(Y)("Mensure").ToString()
                Stock_B(4) = tDS.Tables("Stock_B").Rows(Y)("Color").ToString()
                Stock_B(5) = tDS.Tables("Stock_B").Rows(Y)("Pur01").ToString()
                Stock_B(6) = tDS.Tables("Stock_B").Rows(Y)("Pur02").ToString()
                Stock_B(7) = tDS.Tables("Stock_B").Rows(Y)("Pur03").ToString()
                Stock_B(8) = tDS.Tables("Stock_B").Rows(Y)("Pur04").ToString()
                Stock_B(9) = tDS.Tables("Stock_B").Rows(Y)("Pur05").ToString()
                Stock_B(10) = tDS.Tables("Stock_B").Rows(Y)("Pur06").ToString()
                Stock_B(11) = tDS.Tables("Stock_B").Rows(Y)("Pur11").ToString()
                Stock_B(12) = tDS.Tables("Stock_B").Rows(Y)("Pur12").ToString()
                Stock_B(13) = tDS.Tables("Stock_B").Rows(Y)("Pur13").ToString()
                Stock_B(14) = tDS.Tables("Stock_B").Rows(Y)("Pur14").ToString()
                Stock_B(15) = tDS.Tables("Stock_B").Rows(Y)("Pur15").ToString()
                Stock_B(16) = tDS.Tables("Stock_B").Rows(Y)("Pur16").ToString()
                Stock_B(17) = tDS.Tables("Stock_B").Rows(Y)("PurF11").ToString()
                Stock_B(18) = tDS.Tables("Stock_B").Rows(Y)("PurF12").ToString()
                Stock_B(19) = tDS.Tables("Stock_B").Rows(Y)("PurF21").ToString()
                Stock_B(20) = tDS.Tables("Stock_B").Rows(Y)("PurF22").ToString()
                Stock_B(21) = tDS.Tables("Stock_B").Rows(Y)("Sale01").ToString()
                Stock_B(22) = tDS.Tables("Stock_B").Rows(Y)("Sale02").ToString()
                Stock_B(23) = tDS.Tables("Stock_B").Rows(Y)("Sale03").ToString()
                Stock_B(24) = tDS.Tables("Stock_B").Rows(Y)("Sale04").ToString()
                Stock_B(25) = tDS.Tables("Stock_B").Rows(Y)("Sale05").ToString()
                Stock_B(26) = tDS.Tables("Stock_B").Rows(Y)("Sale06").ToString()
                Stock_B(27) = tDS.Tables("Stock_B").Rows(Y)("Sale11").ToString()
                Stock_B(28) = tDS.Tables("Stock_B").Rows(Y)("Sale12").ToString()
                Stock_B(29) = tDS.Tables("Stock_B").Rows(Y)("Sale13").ToString()
                Stock_B(30) = tDS.Tables("Stock_B").Rows(Y)("Sale14").ToString()
                Stock_B(31) = tDS.Tables("Stock_B").Rows(Y)("Sale15").ToString()
                Stock_B(32) = tDS.Tables("Stock_B").Rows(Y)("Sale16").ToString()
                Stock_B(33) = tDS.Tables("Stock_B").Rows(Y)("LSale1").ToString()
                Stock_B(34) = tDS.Tables("Stock_B").Rows(Y)("OSale1").ToString()
                Stock_B(35) = tDS.Tables("Stock_B").Rows(Y)("WSale1").ToString()
                Stock_B(36) = tDS.Tables("Stock_B").Rows(Y)("ASale1").ToString()
                Stock_B(37) = tDS.Tables("Stock_B").Rows(Y)("LSale2").ToString()
                Stock_B(38) = tDS.Tables("Stock_B").Rows(Y)("OSale2").ToString()
                Stock_B(39) = tDS.Tables("Stock_B").Rows(Y)("WSale2").ToString()
                Stock_B(40) = tDS.Tables("Stock_B").Rows(Y)("ASale2").ToString()
            ' Stock_C holds 11 text slots with key column C_UUID and no conversion.
            Case "Stock_C"
                Stock_C(0) = tDS.Tables("Stock_C").Rows(Y)("C_UUID").ToString()
                Stock_C(1) = tDS.Tables("Stock_C").Rows(Y)("NumCode").ToString()
                Stock_C(2) = tDS.Tables("Stock_C").Rows(Y)("Code").ToString()
                Stock_C(3) = tDS.Tables("Stock_C").Rows(Y)("Name").ToString()
                Stock_C(4) = tDS.Tables("Stock_C").Rows(Y)("Mensure").ToString()
                Stock_C(5) = tDS.Tables("Stock_C").Rows(Y)("Color").ToString()
                Stock_C(6) = tDS.Tables("Stock_C").Rows(Y)("Type").ToString()
                Stock_C(7) = tDS.Tables("Stock_C").Rows(Y)("Qty").ToString()
                Stock_C(8) = tDS.Tables("Stock_C").Rows(Y)("TPrice").ToString()
                Stock_C(9) = tDS.Tables("Stock_C").Rows(Y)("UPrice").ToString()
                Stock_C(10) = tDS.Tables("Stock_C").Rows(Y)("Total").ToString()
            ' Stock_D uses NumInv at slot 0 instead of a UUID column. Date at 3 is its only
            ' conversion, so a null Date leaves 0 to 2 new and 3 to 7 old.
            Case "Stock_D"
                Stock_D(0) = tDS.Tables("Stock_D").Rows(Y)("NumInv").ToString()
                Stock_D(1) = tDS.Tables("Stock_D").Rows(Y)("CodeA").ToString()
                Stock_D(2) = tDS.Tables("Stock_D").Rows(Y)("CodeB").ToString()
                Stock_D(3) = CDate(tDS.Tables("Stock_D").Rows(Y)("Date").ToString())
                Stock_D(4) = tDS.Tables("Stock_D").Rows(Y)("UPrice").ToString()
                Stock_D(5) = tDS.Tables("Stock_D").Rows(Y)("Money").ToString()
                Stock_D(6) = tDS.Tables("Stock_D").Rows(Y)("SolM").ToString()
                Stock_D(7) = tDS.Tables("Stock_D").Rows(Y)("Type").ToString()
            ' Stock_F fills slots 0 to 39, and it is the only table here that reacts to Checks(14)
            ' and Checks(16).
            Case "Stock_F"
                Stock_F(0) = tDS.Tables("Stock_F").Rows(Y)("UUID").ToString()
                ' Stock_F takes NewDate when either Checks(16) or Checks(17) is set. Both branches
                ' assign the same value, so Checks(16) is an extra trigger that the other tables
                ' do not react to. In either mode the stored Date column is not read, so an empty
                ' Date does not throw.
                If Checks(16) = True Then
                    Stock_F(1) = NewDate
                ElseIf Checks(17) = True Then
                    Stock_F(1) = NewDate
                Else
                    Stock_F(1) = CDate(tDS.Tables("Stock_F").Rows(Y)("Date").ToString())
                End If
                ' Likewise, either Checks(14) or Checks(15) zeroes the batch number here. The
                ' other tables respond to Checks(15) only.
                If Checks(14) = True Then
                    Stock_F(2) = 0
                ElseIf Checks(15) = True Then
                    Stock_F(2) = 0
                Else
                    Stock_F(2) = tDS.Tables("Stock_F").Rows(Y)("NumB").ToString()
                End If
                Stock_F(3) = tDS.Tables("Stock_F").Rows(Y)("NumOrder").ToString()
                Stock_F(4) = tDS.Tables("Stock_F").Rows(Y)("Total").ToString()
                Stock_F(5) = tDS.Tables("Stock_F").Rows(Y)("SolNet").ToString()
                Stock_F(6) = tDS.Tables("Stock_F").Rows(Y)("SolH").ToString()
                Stock_F(7) = tDS.Tables("Stock_F").Rows(Y)("SolOther").ToString()
                Stock_F(8) = tDS.Tables("Stock_F").Rows(Y)("SolD").ToString()
                Stock_F(9) = tDS.Tables("Stock_F").Rows(Y)("SolPay").ToString()
                Stock_F(10) = tDS.Tables("Stock_F").Rows(Y)("SolRet").ToString()
                Stock_F(11) = tDS.Tables("Stock_F").Rows(Y)("MVAT").ToString()
                Stock_F(12) = tDS.Tables("Stock_F").Rows(Y)("Discount").ToString()
                Stock_F(13) = tDS.Tables("Stock_F").Rows(Y)("Money").ToString()
                Stock_F(14) = tDS.Tables("Stock_F").Rows(Y)("RMoney").ToString()
                Stock_F(15) = tDS.Tables("Stock_F").Rows(Y)("SolM").ToString()
                Stock_F(16) = tDS.Tables("Stock_F").Rows(Y)("NumCode").ToString()
                Stock_F(17) = tDS.Tables("Stock_F").Rows(Y)("Code").ToString()
                Stock_F(18) = tDS.Tables("Stock_F").Rows(Y)("Name").ToString()
                Stock_F(19) = tDS.Tables("Stock_F").Rows(Y)("NCustomer").ToString()
                Stock_F(20) = tDS.Tables("Stock_F").Rows(Y)("CCode").ToString()
                Stock_F(21) = tDS.Tables("Stock_F").Rows(Y)("Customer").ToString()
                Stock_F(22) = tDS.Tables("Stock_F").Rows(Y)("TSale").ToString()
                Stock_F(23) = tDS.Tables("Stock_F").Rows(Y)("TSaleE").ToString()
                Stock_F(24) = tDS.Tables("Stock_F").Rows(Y)("TPay").ToString()
                Stock_F(25) = tDS.Tables("Stock_F").Rows(Y)("TPayE").ToString()
                ' PayTime is kept as text, while FPay at slot 37 goes through CDate. Only the
                ' second of these two pay fields can fail on a null cell.
                Stock_F(26) = tDS.Tables("Stock_F").Rows(Y)("PayTime").ToString()
                Stock_F(27) = tDS.Tables("Stock_F").Rows(Y)("Note").ToString()
                Stock_F(28) = tDS.Tables("Stock_F").Rows(Y)("SalesMan").ToString()
                ' Audit, SP and Send fill slots 29 to 31 as Booleans. In Stock_L the same three
                ' sit at 18 to 20.
                Stock_F(29) = CBool(tDS.Tables("Stock_F").Rows(Y)("Audit").ToString())
                Stock_F(30) = CBool(tDS.Tables("Stock_F").Rows(Y)("SP").ToString())
                Stock_F(31) = CBool(tDS.Tables("Stock_F").Rows(Y)("Send").ToString())
                Stock_F(32) = tDS.Tables("Stock_F").Rows(Y)("SSend").ToString()
                Stock_F(33) = tDS.Tables("Stock_F").Rows(Y)("Pay").ToString()
                Stock_F(34) = tDS.Tables("Stock_F").Rows(Y)("PayE").ToString()
                Stock_F(35) = tDS.Tables("Stock_F").Rows(Y)("Payment").ToString()
                Stock_F(36) = tDS.Tables("Stock_F").Rows(Y)("CPay").ToString()
                ' FPay is converted with CDate on every row. An empty payment date fails the row
                ' even when the invoice date itself is being replaced by NewDate.
                Stock_F(37) = CDate(tDS.Tables("Stock_F").Rows(Y)("FPay").ToString())
                Stock_F(38) = tDS.Tables("Stock_F").Rows(Y)("UserName").ToString()
                Stock_F(39) = CDate(tDS.Tables("Stock_F").Rows(Y)("LastDate").ToString())
            ' Stock_G has 24 slots. Date1 and Date2 are both converted with CDate and Gather with
            ' CBool at the end. A null Date2 leaves slots 0 to 12 new, and a null Gather leaves 0
            ' to 22 new.
            Case "Stock_G"
                Stock_G(0) = tDS.Tables("Stock_G").Rows(Y)("G_UUID").ToString()
                Stock_G(1) = tDS.Tables("Stock_G").Rows(Y)("Num").ToString()
                Stock_G(2) = tDS.Tables("Stock_G").Rows(Y)("Stock").ToString()
                Stock_G(3) = tDS.Tables("Stock_G").Rows(Y)("SGroup").ToString()
                Stock_G(4) = tDS.Tables("Stock_G").Rows(Y)("NumCode").ToString()
                Stock_G(5) = tDS.Tables("Stock_G").Rows(Y)("Code").ToString()
                Stock_G(6) = tDS.Tables("Stock_G").Rows(Y)("Name").ToString()
                Stock_G(7) = tDS.Tables("Stock_G").Rows(Y)("Serial").ToString()
                Stock_G(8) = tDS.Tables("Stock_G").Rows(Y)("BarCode").ToString()
                Stock_G(9) = tDS.Tables("Stock_G").Rows(Y)("Note").ToString()
                Stock_G(10) = tDS.Tables("Stock_G").Rows(Y)("Mensure").ToString()
                Stock_G(11) = tDS.Tables("Stock_G").Rows(Y)("Color").ToString()
                Stock_G(12) = CDate(tDS.Tables("Stock_G").Rows(Y)("Date1").ToString())
                Stock_G(13) = CDate(tDS.Tables("Stock_G").Rows(Y)("Date2").ToString())
                Stock_G(14) = tDS.Tables("Stock_G").Rows(Y)("Type").ToString()
                Stock_G(15) = tDS.Tables("Stock_G").Rows(Y)("TypeE").ToString()
                Stock_G(16) = tDS.Tables("Stock_G").Rows(Y)("Discount").ToString()
                Stock_G(17) = tDS.Tables("Stock_G").Rows(Y)("VAT").ToString()
                Stock_G(18) = tDS.Tables("Stock_G").Rows(Y)("Qty").ToString()
                Stock_G(19) = tDS.Tables("Stock_G").Rows(Y)("UPrice").ToString()
                Stock_G(20) = tDS.Tables("Stock_G").Rows(Y)("Total").ToString()
                Stock_G(21) = tDS.Tables("Stock_G").Rows(Y)("TVAT").ToString()
                Stock_G(22) = tDS.Tables("Stock_G").Rows(Y)("SolRet").ToString()
                Stock_G(23) = CBool(tDS.Tables("Stock_G").Rows(Y)("Gather").ToString())
            ' Stock_H holds 18 text slots with key column H_UUID and no conversion. A long cell
            ' value is copied whole into its slot.
            Case "Stock_H"
                Stock_H(0) = tDS.Tables("Stock_H").Rows(Y)("H_UUID").ToString()
                Stock_H(1) = tDS.Tables("Stock_H").Rows(Y)("InvTypeName").ToString()
                Stock_H(2) = tDS.Tables("Stock_H").Rows(Y)("InvTypeCode").ToString()
                Stock_H(3) = tDS.Tables("Stock_H").Rows(Y)("SUUDI").ToString()
                Stock_H(4) = tDS.Tables("Stock_H").Rows(Y)("InvoiceHash").ToString()
                Stock_H(5) = tDS.Tables("Stock_H").Rows(Y)("PIH").ToString()
                Stock_H(6) = tDS.Tables("Stock_H").Rows(Y)("QRCode").ToString()
                ' SUUDI, SingedXML and SingedXMLFileName are looked up exactly as spelled, so the
                ' table columns must carry those names.
                Stock_H(7) = tDS.Tables("Stock_H").Rows(Y)("SingedXML").ToString()
                Stock_H(8) = tDS.Tables("Stock_H").Rows(Y)("EncodedInvoice").ToString()
                Stock_H(9) = tDS.Tables("Stock_H").Rows(Y)("SingedXMLFileName").ToString()
                ' Uploaded is copied as text rather than through CBool, so whatever the cell holds
                ' reaches the slot unchanged and an empty cell does not throw.
                Stock_H(10) = tDS.Tables("Stock_H").Rows(Y)("Uploaded").ToString()
                ' DateUpload and TimeUpload are copied as text, not parsed. Empty values are kept
                ' as empty strings.
                Stock_H(11) = tDS.Tables("Stock_H").Rows(Y)("DateUpload").ToString()
                Stock_H(12) = tDS.Tables("Stock_H").Rows(Y)("TimeUpload").ToString()
                Stock_H(13) = tDS.Tables("Stock_H").Rows(Y)("Others1").ToString()
                Stock_H(14) = tDS.Tables("Stock_H").Rows(Y)("Others2").ToString()
                Stock_H(15) = tDS.Tables("Stock_H").Rows(Y)("Others3").ToString()
                Stock_H(16) = tDS.Tables("Stock_H").Rows(Y)("Others4").ToString()
                Stock_H(17) = tDS.Tables("Stock_H").Rows(Y)("Others5").ToString()
            ' Stock_I holds five text slots and no conversion, so only a missing table, row or
            ' column can throw.
            Case "Stock_I"
                ' Stock_I and Stock_J start at index 1, unlike the other Stock arrays, which start
                ' at 0.
                Stock_I(1) = tDS.Tables("Stock_I").Rows(Y)("I_UUID").ToString()
                Stock_I(2) = tDS.Tables("Stock_I").Rows(Y)("Num").ToString()
                Stock_I(3) = tDS.Tables("Stock_I").Rows(Y)("SDesc").ToString()
                Stock_I(4) = tDS.Tables("Stock_I").Rows(Y)("Amount").ToString()
                Stock_I(5) = tDS.Tables("Stock_I").Rows(Y)("Note").ToString()
            ' Stock_J fills slots 1 to 8. Date at 6 is its only conversion, so a null Date leaves
            ' 1 to 5 new and 6 to 8 old.
            Case "Stock_J"
                Stock_J(1) = tDS.Tables("Stock_J").Rows(Y)("NumInv").ToString()
                Stock_J(2) = tDS.Tables("Stock_J").Rows(Y)("NumDoc").ToString()
                Stock_J(3) = tDS.Tables("Stock_J").Rows(Y)("NumCode").ToString()
                Stock_J(4) = tDS.Tables("Stock_J").Rows(Y)("Code").ToString()
                Stock_J(5) = tDS.Tables("Stock_J").Rows(Y)("CCode").ToString()
                Stock_J(6) = CDate(tDS.Tables("Stock_J").Rows(Y)("Date").ToString())
                Stock_J(7) = tDS.Tables("Stock_J").Rows(Y)("Payment").ToString()
                Stock_J(8) = tDS.Tables("Stock_J").Rows(Y)("Note").ToString()
            ' Stock_L fills slots 0 to 23. Unlike Stock_F, it reacts only to Checks(17) and
            ' Checks(15), not to Checks(16) or Checks(14).
            Case "Stock_L"
                Stock_L(0) = tDS.Tables("Stock_L").Rows(Y)("UUID").ToString()
                If Checks(17) = True Then
                    Stock_L(1) = NewDate
                Else
                    Stock_L(1) = CDate(tDS.Tables("Stock_L").Rows(Y)("Date").ToString())
                End If
                If Checks(15) = True Then
                    Stock_L(2) = 0
                Else
                    Stock_L(2) = tDS.Tables("Stock_L").Rows(Y)("NumB").ToString()
                End If
                Stock_L(3) = tDS.Tables("Stock_L").Rows(Y)("Total").ToString()
                Stock_L(4) = tDS.Tables("Stock_L").Rows(Y)("SolNet").ToString()
                Stock_L(5) = tDS.Tables("Stock_L").Rows(Y)("SolH").ToString()
                Stock_L(6) = tDS.Tables("Stock_L").Rows(Y)("SolD").ToString()
                Stock_L(7) = tDS.Tables("Stock_L").Rows(Y)("Discount").ToString()
                Stock_L(8) = tDS.Tables("Stock_L").Rows(Y)("Money").ToString()
                Stock_L(9) = tDS.Tables("Stock_L").Rows(Y)("RMoney").ToString()
                Stock_L(10) = tDS.Tables("Stock_L").Rows(Y)("SolM").ToString()
                Stock_L(11) = tDS.Tables("Stock_L").Rows(Y)("NumCode").ToString()
                Stock_L(12) = tDS.Tables("Stock_L").Rows(Y)("Code").ToString()
                Stock_L(13) = tDS.Tables("Stock_L").Rows(Y)("Name").ToString()
                Stock_L(14) = tDS.Tables("Stock_L").Rows(Y)("CCode").ToString()
                Stock_L(15) = tDS.Tables("Stock_L").Rows(Y)("Customer").ToString()
                Stock_L(16) = tDS.Tables("Stock_L").Rows(Y)("Note").ToString()
                Stock_L(17) = tDS.Tables("Stock_L").Rows(Y)("SalesMan").ToString()
                Stock_L(18) = CBool(tDS.Tables("Stock_L").Rows(Y)("Audit").ToString())
                Stock_L(19) = CBool(tDS.Tables("Stock_L").Rows(Y)("SP").ToString())
                Stock_L(20) = CBool(tDS.Tables("Stock_L").Rows(Y)("Send").ToString())
                Stock_L(21) = tDS.Tables("Stock_L").Rows(Y)("SSend").ToString()
                Stock_L(22) = tDS.Tables("Stock_L").Rows(Y)("UserName").ToString()
                Stock_L(23) = CDate(tDS.Tables("Stock_L").Rows(Y)("LastDate").ToString())
            ' Stock_M holds seven text slots with key column M_UUID and no conversion.
            Case "Stock_M"
                Stock_M(0) = tDS.Tables("Stock_M").Rows(Y)("M_UUID").ToString()
                Stock_M(1) = tDS.Tables("Stock_M").Rows(Y)("Num").ToString()
                Stock_M(2) = tDS.Tables("Stock_M").Rows(Y)("Name").ToString()
                Stock_M(3) = tDS.Tables("Stock_M").Rows(Y)("Qty").ToString()
                Stock_M(4) = tDS.Tables("Stock_M").Rows(Y)("UPrice").ToString()
                Stock_M(5) = tDS.Tables("Stock_M").Rows(Y)("Total").ToString()
                Stock_M(6) = tDS.Tables("Stock_M").Rows(Y)("Note").ToString()
            ' Stock_V and Stock_W share one layout: UUID, Code, Name, Note, UserName and then
            ' LastDate at slot 5 as the only conversion.
            Case "Stock_V"
                Stock_V(0) = tDS.Tables("Stock_V").Rows(Y)("UUID").ToString()
                Stock_V(1) = tDS.Tables("Stock_V").Rows(Y)("Code").ToString()
                Stock_V(2) = tDS.Tables("Stock_V").Rows(Y)("Name").ToString()
                Stock_V(3) = tDS.Tables("Stock_V").Rows(Y)("Note").ToString()
                Stock_V(4) = tDS.Tables("Stock_V").Rows(Y)("UserName").ToString()
                Stock_V(5) = CDate(tDS.Tables("Stock_V").Rows(Y)("LastDate").ToString())
            Case "Stock_W"
                Stock_W(0) = tDS.Tables("Stock_W").Rows(Y)("UUID").ToString()
                Stock_W(1) = tDS.Tables("Stock_W").Rows(Y)("Code").ToString()
                Stock_W(2) = tDS.Tables("Stock_W").Rows(Y)("Name").ToString()
                Stock_W(3) = tDS.Tables("Stock_W").Rows(Y)("Note").ToString()
                Stock_W(4) = tDS.Tables("Stock_W").Rows(Y)("UserName").ToString()
                Stock_W(5) = CDate(tDS.Tables("Stock_W").Rows(Y)("LastDate").ToString())
            ' Users fills slots 1 to 173, so its array needs an upper bound of at least 173.
            Case "Users"
                ' Slots 1 to 169 are Boolean flags from columns U1 to U169, and the named fields
                ' start at 170. Adding a flag column means moving UserName, PassWord, Net and Code
                ' up by one. Every reader of those four slots has to move with them. Slot 0 is not
                ' written.
                For id = 1 To 169
                    ' A null in column Uk stops the loop, leaving slots k to 173 from the previous
                    ' row. For example, a failure at U100 leaves flags 100 to 169 and the four
                    ' named fields unchanged.
                    Users(id) = CBool(tDS.Tables("Users").Rows(Y)("U" + CStr(id)).ToString())
                Next
                Users(170) = tDS.Tables("Users").Rows(Y)("UserName").ToString()
                Users(171) = tDS.Tables("Users").Rows(Y)("PassWord").ToString()
                Users(172) = tDS.Tables("Users").Rows(Y)("Net").ToString()
                Users(173) = tDS.Tables("Users").Rows(Y)("Code").ToString()
        End Select
    End Sub
End Module
