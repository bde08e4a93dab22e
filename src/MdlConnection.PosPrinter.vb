' Loads the receipt printer settings from the ACC_T rows whose Number is -99 and copies them into
' the shared POS_Printer object. After the rows are sorted on Num, each setting is read from a
' fixed row position. NumK holds flags, counts and sizes, Note holds names and text, and NumDoc
' holds an "X" mark. Header, footer, column and check values are gathered into local arrays and
' handed to POS_Printer only at the end. DataPOSSet is then cleared.
Partial Module MdlConnection

    Sub Read_POS_Printer()

        ' A failing statement, such as indexing a row the query did not return, is skipped and
        ' execution goes on. Array entries that were never read keep their defaults of False, 0 or
        ' Nothing.
        On Error Resume Next

        Dim Check(40) As Boolean
        Dim Footer(5), Header(5) As String
        Dim FFont(5), HFont(5) As Byte
        Dim DGWidth(40) As Integer
        Dim DGHeader(8) As String

        Read_From_POS_To_DataSet("Select * From [ACC_T] Where [Number] = -99 Order By [Num]", "ACC_T", DataPOSSet)
        ' NumK text is compared with the number 1, so a stored "1" turns the flag on and any other
        ' numeric value turns it off.
        If DataPOSSet.Tables("ACC_T").Rows(0).Item("NumK").ToString = 1 Then
            POS_Printer.InvLang = True
        Else
            POS_Printer.InvLang = False
        End If
        POS_Printer.PrinterName1 = DataPOSSet.Tables("ACC_T").Rows(0).Item("Note").ToString
        POS_Printer.PrinterName2 = DataPOSSet.Tables("ACC_T").Rows(1).Item("Note").ToString
        POS_Printer.PagesCopy = DataPOSSet.Tables("ACC_T").Rows(1).Item("NumK").ToString
        If DataPOSSet.Tables("ACC_T").Rows(2).Item("NumK").ToString = 1 Then
            POS_Printer.ItemLines = True
        Else
            POS_Printer.ItemLines = False
        End If
        POS_Printer.FileName = DataPOSSet.Tables("ACC_T").Rows(2).Item("Note").ToString
        POS_Printer.PaperSize = DataPOSSet.Tables("ACC_T").Rows(3).Item("NumK").ToString
        POS_Printer.LogoW = Val(DataPOSSet.Tables("ACC_T").Rows(3).Item("Note").ToString)
        POS_Printer.LogoH = Val(DataPOSSet.Tables("ACC_T").Rows(4).Item("Note").ToString)
        If DataPOSSet.Tables("ACC_T").Rows(4).Item("NumK").ToString = 1 Then
            POS_Printer.ViewQR = True
        Else
            POS_Printer.ViewQR = False
        End If

        ' Rows 5 to 9 give the five header lines, each with a font value from NumK. Val turns
        ' empty or non-numeric text into 0.
        Header(0) = DataPOSSet.Tables("ACC_T").Rows(5).Item("Note").ToString
        HFont(0) = Val(DataPOSSet.Tables("ACC_T").Rows(5).Item("NumK").ToString)
        Header(1) = DataPOSSet.Tables("ACC_T").Rows(6).Item("Note").ToString
        HFont(1) = Val(DataPOSSet.Tables("ACC_T").Rows(6).Item("NumK").ToString)
        Header(2) = DataPOSSet.Tables("ACC_T").Rows(7).Item("Note").ToString
        HFont(2) = Val(DataPOSSet.Tables("ACC_T").Rows(7).Item("NumK").ToString)
        Header(3) = DataPOSSet.Tables("ACC_T").Rows(8).Item("Note").ToString
        HFont(3) = Val(DataPOSSet.Tables("ACC_T").Rows(8).Item("NumK").ToString)
        Header(4) = DataPOSSet.Tables("ACC_T").Rows(9).Item("Note").ToString
        HFont(4) = Val(DataPOSSet.Tables("ACC_T").Rows(9).Item("NumK").ToString)

        Footer(0) = DataPOSSet.Tables("ACC_T").Rows(10).Item("Note").ToString
        FFont(0) = Val(DataPOSSet.Tables("ACC_T").Rows(10).Item("NumK").ToString)
        Footer(1) = DataPOSSet.Tables("ACC_T").Rows(11).Item("Note").ToString
        FFont(1) = Val(DataPOSSet.Tables("ACC_T").Rows(11).Item("NumK").ToString)
        Footer(2) = DataPOSSet.Tables("ACC_T").Rows(12).Item("Note").ToString
        FFont(2) = Val(DataPOSSet.Tables("ACC_T").Rows(12).Item("NumK").ToString)
        Footer(3) = DataPOSSet.Tables("ACC_T").Rows(13).Item("Note").ToString
        FFont(3) = Val(DataPOSSet.Tables("ACC_T").Rows(13).Item("NumK").ToString)
        Footer(4) = DataPOSSet.Tables("ACC_T").Rows(14).Item("Note").ToString
        FFont(4) = Val(DataPOSSet.Tables("ACC_T").Rows(14).Item("NumK").ToString)

        ' Row 15 is read twice: its NumK gives the barcode flag here, and its NumDoc gives
        ' Check(1) in the loop below.
        If DataPOSSet.Tables("ACC_T").Rows(15).Item("NumK").ToString = 1 Then
            POS_Printer.ViewBC = True
        Else
            POS_Printer.ViewBC = False
        End If

        ' The Check index is K minus 14, so rows 15 to 29 fill Check(1) to Check(15), and Check(0)
        ' is never set here.
        For K As Integer = 15 To 29
            If DataPOSSet.Tables("ACC_T").Rows(K).Item("NumDoc").ToString = "X" Then Check(K - 14) = True Else Check(K - 14) = False
        Next K
        ' Row 30 also carries two settings: NumK for the invoice line flag and Note for the first
        ' grid header.
        If DataPOSSet.Tables("ACC_T").Rows(30).Item("NumK").ToString = 1 Then
            POS_Printer.InvLine = True
        Else
            POS_Printer.InvLine = False
        End If

        DGHeader(0) = DataPOSSet.Tables("ACC_T").Rows(30).Item("Note").ToString
        DGHeader(1) = DataPOSSet.Tables("ACC_T").Rows(31).Item("Note").ToString
        DGHeader(2) = DataPOSSet.Tables("ACC_T").Rows(32).Item("Note").ToString
        DGHeader(3) = DataPOSSet.Tables("ACC_T").Rows(33).Item("Note").ToString
        DGHeader(4) = DataPOSSet.Tables("ACC_T").Rows(34).Item("Note").ToString
        DGHeader(5) = DataPOSSet.Tables("ACC_T").Rows(35).Item("Note").ToString
        DGHeader(6) = DataPOSSet.Tables("ACC_T").Rows(36).Item("Note").ToString
        DGHeader(7) = DataPOSSet.Tables("ACC_T").Rows(37).Item("Note").ToString

        ' Offset 22 continues the Check numbering after the first loop. Row 38 maps to Check(16)
        ' and DGWidth(16), and row 61 maps to Check(39) and DGWidth(39), so DGWidth(0) to
        ' DGWidth(15) stay 0.
        For K As Integer = 38 To 61
            If DataPOSSet.Tables("ACC_T").Rows(K).Item("NumDoc").ToString = "X" Then Check(K - 22) = True Else Check(K - 22) = False
            DGWidth(K - 22) = DataPOSSet.Tables("ACC_T").Rows(K).Item("NumK").ToString
        Next K

        ' These assignments run even when earlier reads failed, because errors are skipped.
        POS_Printer.Header = Header
        POS_Printer.HFont = HFont
        POS_Printer.Footer = Footer
        POS_Printer.FFont = FFont
        POS_Printer.DGWidth = DGWidth
        POS_Printer.Check = Check
        POS_Printer.DGHeader = DGHeader

        ' Clear empties the rows of every table in DataPOSSet once the values have been copied
        ' out.
        DataPOSSet.Clear()

    End Sub

End Module
