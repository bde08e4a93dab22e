''' <summary>
''' Loads one stock item's combined record from the StockAB table of a DataSet into shared
''' module-level variables, then writes those variables back to two tables, Stock_A and Stock_B, for
''' the row matching an item code. Read_StockAB and UpDate_Stock_A_B share that state: the values
''' the first fills are the ones the second writes, so any change a caller makes between the two
''' calls is what reaches the tables, and untouched fields go back as they were read. Columns
''' prefixed B_ in StockAB feed the Stock_B update, and the rest feed Stock_A. Both methods run
''' under On Error Resume Next, so a failing step is skipped and the next one still runs.
''' </summary>
Module Module04
    Public Sub Read_StockAB(tDS As DataSet)
        ' Under On Error Resume Next, a missing table, an empty row set or an absent column makes
        ' only that one assignment fail. The target variable then keeps whatever value it already
        ' held, which may come from an item loaded earlier.
        On Error Resume Next
        ' Only the first row of StockAB is read, and any further rows are ignored. ToString turns
        ' a DBNull cell into an empty string.
        Pur01 = tDS.Tables("StockAB").Rows(0).Item("Pur01").ToString
        Pur02 = tDS.Tables("StockAB").Rows(0).Item("Pur02").ToString
        Pur03 = tDS.Tables("StockAB").Rows(0).Item("Pur03").ToString
        Pur04 = tDS.Tables("StockAB").Rows(0).Item("Pur04").ToString
        Pur05 = tDS.Tables("StockAB").Rows(0).Item("Pur05").ToString
        Pur06 = tDS.Tables("StockAB").Rows(0).Item("Pur06").ToString

        Pur11 = tDS.Tables("StockAB").Rows(0).Item("Pur11").ToString
        Pur12 = tDS.Tables("StockAB").Rows(0).Item("Pur12").ToString
        Pur13 = tDS.Tables("StockAB").Rows(0).Item("Pur13").ToString
        Pur14 = tDS.Tables("StockAB").Rows(0).Item("Pur14").ToString
        Pur15 = tDS.Tables("StockAB").Rows(0).Item("Pur15").ToString
        Pur16 = tDS.Tables("StockAB").Rows(0).Item("Pur16").ToString

        PurF12 = tDS.Tables("StockAB").Rows(0).Item("PurF12").ToString
        PurF22 = tDS.Tables("StockAB").Rows(0).Item("PurF22").ToString

        LSale1 = tDS.Tables("StockAB").Rows(0).Item("LSale1").ToString
        OSale1 = tDS.Tables("StockAB").Rows(0).Item("OSale1").ToString
        WSale1 = tDS.Tables("StockAB").Rows(0).Item("WSale1").ToString
        ASale1 = tDS.Tables("StockAB").Rows(0).Item("ASale1").ToString

        LSale2 = tDS.Tables("StockAB").Rows(0).Item("LSale2").ToString
        OSale2 = tDS.Tables("StockAB").Rows(0).Item("OSale2").ToString
        WSale2 = tDS.Tables("StockAB").Rows(0).Item("WSale2").ToString
        ASale2 = tDS.Tables("StockAB").Rows(0).Item("ASale2").ToString

        B_Pur01 = tDS.Tables("StockAB").Rows(0).Item("B_Pur01").ToString
        B_Pur02 = tDS.Tables("StockAB").Rows(0).Item("B_Pur02").ToString
        B_Pur03 = tDS.Tables("StockAB").Rows(0).Item("B_Pur03").ToString
        B_Pur04 = tDS.Tables("StockAB").Rows(0).Item("B_Pur04").ToString
        B_Pur05 = tDS.Tables("StockAB").Rows(0).Item("B_Pur05").ToString
        B_Pur06 = tDS.Tables("StockAB").Rows(0).Item("B_Pur06").ToString

        B_PurF12 = tDS.Tables("StockAB").Rows(0).Item("B_PurF12").ToString

        B_LSale1 = tDS.Tables("StockAB").Rows(0).Item("B_LSale1").ToString
        B_OSale1 = tDS.Tables("StockAB").Rows(0).Item("B_OSale1").ToString
        B_WSale1 = tDS.Tables("StockAB").Rows(0).Item("B_WSale1").ToString
        B_ASale1 = tDS.Tables("StockAB").Rows(0).Item("B_ASale1").ToString

        ' The Type1 and Type2 columns map to matching names, but Stock_A_Type3 is read from the
        ' GCode column. An empty Type2 or GCode later decides which groups UpDate_Stock_A_B clears
        ' to zero.
        Stock_A_Type1 = tDS.Tables("StockAB").Rows(0).Item("Type1").ToString
        Stock_A_Type2 = tDS.Tables("StockAB").Rows(0).Item("Type2").ToString
        Stock_A_Type3 = tDS.Tables("StockAB").Rows(0).Item("GCode").ToString

        Stock_A_FNum1 = tDS.Tables("StockAB").Rows(0).Item("FNum1").ToString
        Stock_A_FNum2 = tDS.Tables("StockAB").Rows(0).Item("FNum2").ToString
        Stock_A_UFNum1 = tDS.Tables("StockAB").Rows(0).Item("UFNum1").ToString
        Stock_A_UFNum2 = tDS.Tables("StockAB").Rows(0).Item("UFNum2").ToString

        Stock_A_NumIn1 = tDS.Tables("StockAB").Rows(0).Item("NumIn1").ToString
        Stock_A_NumIn2 = tDS.Tables("StockAB").Rows(0).Item("NumIn2").ToString
        Stock_A_NumOut1 = tDS.Tables("StockAB").Rows(0).Item("NumOut1").ToString
        Stock_A_NumOut2 = tDS.Tables("StockAB").Rows(0).Item("NumOut2").ToString
        Stock_A_NumNow1 = tDS.Tables("StockAB").Rows(0).Item("NumNow1").ToString
        Stock_A_NumNow2 = tDS.Tables("StockAB").Rows(0).Item("NumNow2").ToString

        Stock_A_UNumIn1 = tDS.Tables("StockAB").Rows(0).Item("UNumIn1").ToString
        Stock_A_UNumIn2 = tDS.Tables("StockAB").Rows(0).Item("UNumIn2").ToString
        Stock_A_UNumOut1 = tDS.Tables("StockAB").Rows(0).Item("UNumOut1").ToString
        Stock_A_UNumOut2 = tDS.Tables("StockAB").Rows(0).Item("UNumOut2").ToString
        Stock_A_UNumNow1 = tDS.Tables("StockAB").Rows(0).Item("UNumNow1").ToString
        Stock_A_UNumNow2 = tDS.Tables("StockAB").Rows(0).Item("UNumNow2").ToString

        Stock_B_FNum1 = tDS.Tables("StockAB").Rows(0).Item("B_FNum1").ToString
        Stock_B_UFNum1 = tDS.Tables("StockAB").Rows(0).Item("B_UFNum1").ToString

        Stock_B_NumIn1 = tDS.Tables("StockAB").Rows(0).Item("B_NumIn1").ToString
        Stock_B_NumOut1 = tDS.Tables("StockAB").Rows(0).Item("B_NumOut1").ToString
        Stock_B_NumNow1 = tDS.Tables("StockAB").Rows(0).Item("B_NumNow1").ToString

        Stock_B_UNumIn1 = tDS.Tables("StockAB").Rows(0).Item("B_UNumIn1").ToString
        Stock_B_UNumOut1 = tDS.Tables("StockAB").Rows(0).Item("B_UNumOut1").ToString
        Stock_B_UNumNow1 = tDS.Tables("StockAB").Rows(0).Item("B_UNumNow1").ToString

        Stock_A_Rased1 = tDS.Tables("StockAB").Rows(0).Item("Rased1").ToString
        Stock_A_Rased2 = tDS.Tables("StockAB").Rows(0).Item("Rased2").ToString
        Stock_A_SolRet = tDS.Tables("StockAB").Rows(0).Item("SolRet").ToString
        Stock_A_NumType1 = tDS.Tables("StockAB").Rows(0).Item("NumType").ToString
        ' Val parses only the leading numeric part of the text, so "12abc" gives 12. An empty or
        ' DBNull cell gives 0 rather than raising an error.
        Stock_A_NumType2 = Val(tDS.Tables("StockAB").Rows(0).Item("NoPecE").ToString)
    End Sub

    ''' <summary>
    ''' Writes the current shared values to the Stock_A and Stock_B rows whose Code equals BCode.
    ''' Read_StockAB, or the caller, must have filled those values first, because nothing here
    ''' reloads them.
    ''' </summary>
    Public Sub UpDate_Stock_A_B(ByVal BCode As String)
        ' Because errors are skipped, a failure in the Stock_A update does not stop the Stock_B
        ' update, and the two tables can end up out of step.
        On Error Resume Next
        ' When the item has no second type, every second-unit sale price, purchase value and
        ' quantity in this list is forced to 0 before writing. Pur16 is not in the list, so it is
        ' written as it was loaded.
        If Stock_A_Type2 = "" Then
            LSale2 = 0
            OSale2 = 0
            WSale2 = 0
            ASale2 = 0

            PurF22 = 0
            Pur11 = 0
            Pur12 = 0
            Pur13 = 0
            Pur14 = 0
            Pur15 = 0

            Stock_A_FNum2 = 0
            Stock_A_UFNum2 = 0
            Stock_A_NumIn2 = 0
            Stock_A_UNumIn2 = 0
            Stock_A_NumOut2 = 0
            Stock_A_UNumOut2 = 0
            Stock_A_NumNow2 = 0
            Stock_A_UNumNow2 = 0
        End If

        ' An empty GCode (held in Stock_A_Type3) means the Stock_B values are zeroed before
        ' writing. B_Pur06 is not in this list and keeps its loaded value.
        If Stock_A_Type3 = "" Then
            B_LSale1 = 0
            B_OSale1 = 0
            B_WSale1 = 0
            B_ASale1 = 0

            B_PurF12 = 0
            B_Pur01 = 0
            B_Pur02 = 0
            B_Pur03 = 0
            B_Pur04 = 0
            B_Pur05 = 0

            Stock_B_FNum1 = 0
            Stock_B_UFNum1 = 0
            Stock_B_NumIn1 = 0
            Stock_B_UNumIn1 = 0
            Stock_B_NumOut1 = 0
            Stock_B_UNumOut1 = 0
            Stock_B_NumNow1 = 0
            Stock_B_UNumNow1 = 0
        End If

        ' Each value is joined unquoted into the assignment list, so each must render as a numeric
        ' literal, for example Pur01 of 12.5 gives "[Pur01] = 12.5". The type, NumType and NoPecE
        ' fields that were read are not written back. The code in the Where clause has its single
        ' quotes doubled, so AB'1 becomes 'AB''1'.
        Call UpDateData("Stock_A", "[SolRet] = " & Stock_A_SolRet & _
                                ", [FNum1] = " & Stock_A_FNum1 & _
                                ", [FNum2] = " & Stock_A_FNum2 & _
                                ", [NumIn1] = " & Stock_A_NumIn1 & _
                                ", [NumIn2] = " & Stock_A_NumIn2 & _
                                ", [NumOut1] = " & Stock_A_NumOut1 & _
                                ", [NumOut2] = " & Stock_A_NumOut2 & _
                                ", [NumNow1] = " & Stock_A_NumNow1 & _
                                ", [NumNow2] = " & Stock_A_NumNow2 & _
                                ", [UFNum1] = " & Stock_A_UFNum1 & _
                                ", [UFNum2] = " & Stock_A_UFNum2 & _
                                ", [UNumIn1] = " & Stock_A_UNumIn1 & _
                                ", [UNumIn2] = " & Stock_A_UNumIn2 & _
                                ", [UNumOut1] = " & Stock_A_UNumOut1 & _
                                ", [UNumOut2] = " & Stock_A_UNumOut2 & _
                                ", [UNumNow1] = " & Stock_A_UNumNow1 & _
                                ", [UNumNow2] = " & Stock_A_UNumNow2 & _
                                ", [Pur01] = " & Pur01 & _
                                ", [Pur02] = " & Pur02 & _
                                ", [Pur03] = " & Pur03 & _
                                ", [Pur04] = " & Pur04 & _
                                ", [Pur05] = " & Pur05 & _
                                ", [Pur06] = " & Pur06 & _
                                ", [Pur11] = " & Pur11 & _
                                ", [Pur12] = " & Pur12 & _
                                ", [Pur13] = " & Pur13 & _
                                ", [Pur14] = " & Pur14 & _
                                ", [Pur15] = " & Pur15 & _
                                ", [Pur16] = " & Pur16 & _
                                ", [PurF12] = " & PurF12 & _
                                ", [PurF22] = " & PurF22 & _
                                ", [LSale1] = " & LSale1 & _
                                ", [OSale1] = " & OSale1 & _
                                ", [WSale1] = " & WSale1 & _
                                ", [ASale1] = " & ASale1 & _
                                ", [LSale2] = " & LSale2 & _
                                ", [OSale2] = " & OSale2 & _
                                ", [WSale2] = " & WSale2 & _
                                ", [ASale2] = " & ASale2 & _
                                ", [Rased1] = " & Stock_A_Rased1 & _
                                ", [Rased2] = " & Stock_A_Rased2, _
                                " Where [Code] = '" & Replace(BCode, "'", "''") & "'")

        ' Stock_B receives only its unit-1 quantities and the B_ prices, filtered by the same
        ' escaped code as the Stock_A update. If the GCode test above emptied them, this writes
        ' zeros rather than skipping the row.
        Call UpDateData("Stock_B", "[FNum1] = " & Stock_B_FNum1 & _
                                ", [NumIn1] = " & Stock_B_NumIn1 & _
                                ", [NumOut1] = " & Stock_B_NumOut1 & _
                                ", [NumNow1] = " & Stock_B_NumNow1 & _
                                ", [UFNum1] = " & Stock_B_UFNum1 & _
                                ", [UNumIn1] = " & Stock_B_UNumIn1 & _
                                ", [UNumOut1] = " & Stock_B_UNumOut1 & _
                                ", [UNumNow1] = " & Stock_B_UNumNow1 & _
                                ", [Pur01] = " & B_Pur01 & _
                                ", [Pur02] = " & B_Pur02 & _
                                ", [Pur03] = " & B_Pur03 & _
                                ", [Pur04] = " & B_Pur04 & _
                                ", [Pur05] = " & B_Pur05 & _
                                ", [Pur06] = " & B_Pur06 & _
                                ", [PurF12] = " & B_PurF12 & _
                                ", [LSale1] = " & B_LSale1 & _
                                ", [OSale1] = " & B_OSale1 & _
                                ", [WSale1] = " & B_WSale1 & _
                                ", [ASale1] = " & B_ASale1, _
                                " Where [Code] = '" & Replace(BCode, "'", "''") & "'")
    End Sub
End Module
