' Loads one stored record's settings from the "Others" and "Constants" tables into this form's
' controls, and handles the buttons that pick a database, folders and a logo image, save, and back
' up. Choosing an entry in Users_List moves List_Id to the same index, takes NumRec from it and
' calls Read_Card. Read_Card fills the shared DS, reads only the first row of each table, clears
' DS, then calls Ref(1), Ref(2) and Loading_Logo in that order. Users_LogoFile is shared by
' Read_Card, Cmd_Photo and Cmd_Del, and each of the first two sets it before calling Loading_Logo.
Partial Public Class FrmCNE1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the record whose [Number] equals NumRec, so NumRec must be set before the call. NumRec
    ''' is joined straight into both SQL strings, and each control is then set from one column or
    ''' one packed part of a column.
    ''' </summary>
    Private Sub Read_Card()
        ' Any failing step below is skipped and its control keeps whatever it showed before,
        ' rather than stopping the load. A packed field with too few parts is padded first, so its
        ' missing parts show empty.
        On Error Resume Next
        Dim Z() As String
        Dim K() As String
        Dim S() As String
        ' Blanks the picture box first, so the previous record's image is gone before this
        ' record's fields are read.
        Logo.ImageLocation = ""
        Logo.Refresh()
        ' Both tables land in DS under their own names, and every read below takes Rows(0). If no
        ' row matches, each of those reads fails and is skipped.
        Call Read_To_DataSet("SELECT * FROM Others Where [Number] = " & NumRec, "Others", DS)
        Call Read_To_DataSet("SELECT * FROM Constants Where [Number] = " & NumRec, "Constants", DS)
        ' Text01 holds seven "|"-separated parts in the order used below. For example "1|A" splits
        ' into two parts and is padded to indexes 0 to 6, so ScreenType2 is chosen and the postal
        ' and city boxes show empty.
        S = DS.Tables("Others").Rows(0).Item("Text01").ToString.Split("|")
        If S.Length < 7 Then ReDim Preserve S(6)
        ' Val reads only a leading number and gives 0 for text, so an empty or non-numeric first
        ' part selects ScreenType1.
        If Val(S(0)) = 0 Then ScreenType1.Checked = True Else ScreenType2.Checked = True
        Identification_ID.Text = S(1)
        Identification_schemeID.Text = S(2)
        ' An empty scheme falls back to "CRN", so the box is never left blank after a load.
        If Identification_schemeID.Text = "" Then Identification_schemeID.Text = "CRN"
        PostalZone.Text = S(3)
        BuildingNumber.Text = S(4)
        CitySubdivisionName.Text = S(5)
        CityName.Text = S(6)
        ' The numeric text is converted to the list index. An index outside the list's range fails
        ' and leaves the previous selection.
        Text02.SelectedIndex = Val(DS.Tables("Others").Rows(0).Item("Text02").ToString)
        Users_LogoFile = DS.Tables("Others").Rows(0).Item("Text03").ToString
        ImageFolder.Text = DS.Tables("Others").Rows(0).Item("Text04").ToString
        DocFolder.Text = DS.Tables("Others").Rows(0).Item("Text05").ToString
        WelcomeText.Text = DS.Tables("Others").Rows(0).Item("Text06").ToString
        AmountDueText.Text = DS.Tables("Others").Rows(0).Item("Text07").ToString
        TotalText.Text = DS.Tables("Others").Rows(0).Item("Text08").ToString
        ChangeText.Text = DS.Tables("Others").Rows(0).Item("Text09").ToString
        Text10.Text = DS.Tables("Others").Rows(0).Item("Text10").ToString
        Text13.Text = DS.Tables("Others").Rows(0).Item("Text13").ToString
        RegistrationName.Text = DS.Tables("Others").Rows(0).Item("Text16").ToString
        ' Text17 packs the street and additional street, and is padded to two parts.
        Z = DS.Tables("Others").Rows(0).Item("Text17").ToString.Split("|")
        If Z.Length < 2 Then ReDim Preserve Z(1)
        StreetName.Text = Z(0)
        AdditionalStreetName.Text = Z(1)
        ' Text18 packs tax category, exemption reason and country subentity, and is padded to
        ' three parts.
        K = DS.Tables("Others").Rows(0).Item("Text18").ToString.Split("|")
        If K.Length < 3 Then ReDim Preserve K(2)
        TaxCategory.Text = K(0)
        TaxExemptionReason.Text = K(1)
        CountrySubentity.Text = K(2)
        ' The user-level part name and code are the defaults. If either Constants column is
        ' non-empty, both boxes take the Constants values, even when one of those is empty.
        PartName.Text = Users_PartName
        PartCode.Text = Users_PartCode
        If DS.Tables("Constants").Rows(0).Item("SalePriceE").ToString <> "" Or DS.Tables("Constants").Rows(0).Item("Name14").ToString <> "" Then
            PartCode.Text = DS.Tables("Constants").Rows(0).Item("SalePriceE").ToString
            PartName.Text = DS.Tables("Constants").Rows(0).Item("Name14").ToString
        End If
        Code17.Text = DS.Tables("Constants").Rows(0).Item("Stock").ToString
        Code18.Text = DS.Tables("Constants").Rows(0).Item("SGroup").ToString
        ' SelectedIndex is set from the column's text through implicit conversion. Non-numeric
        ' text fails and keeps the old selection.
        Shift.SelectedIndex = DS.Tables("Constants").Rows(0).Item("Kind").ToString
        Money.Text = DS.Tables("Constants").Rows(0).Item("Money").ToString
        LMoney.Text = DS.Tables("Constants").Rows(0).Item("SalePrice").ToString
        VAT_No.Text = DS.Tables("Constants").Rows(0).Item("PurPrice").ToString
        WeekEnd.SelectedIndex = DS.Tables("Constants").Rows(0).Item("PurPriceE").ToString
        Code1.Text = DS.Tables("Constants").Rows(0).Item("Code1").ToString
        ' Name1 packs nine parts. The numeric ones go through Val, so trailing text is dropped,
        ' for example "12x" gives 12.
        Z = DS.Tables("Constants").Rows(0).Item("Name1").ToString.Split("|")
        If Z.Length < 9 Then ReDim Preserve Z(8)
        Currency.Text = Z(0)
        MaxChar.Text = Val(Z(1))
        ComPort.Text = Z(2)
        ComPort1.Text = Z(3)
        ScaleCommand.Text = Z(4)
        ScalePF1.Text = Val(Z(5))
        ScalePT1.Text = Val(Z(6))
        ScaleWF1.Text = Val(Z(7))
        ScaleWL1.Text = Val(Z(8))
        Code2.Text = DS.Tables("Constants").Rows(0).Item("Code2").ToString
        ' Name2 is read as fixed-width text: four 5-character slots starting at positions 1, 7, 13
        ' and 19, with one separator between them. For example "00010|00020|00030|00040" gives 10,
        ' 20, 30 and 40.
        Curr1.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString, 1, 5))
        Curr2.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString, 7, 5))
        Curr3.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString, 13, 5))
        Curr4.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString, 19, 5))
        Code3.Text = DS.Tables("Constants").Rows(0).Item("Code3").ToString
        Code14.Text = DS.Tables("Constants").Rows(0).Item("Name3").ToString
        Code4.Text = DS.Tables("Constants").Rows(0).Item("Code4").ToString
        Code15.Text = DS.Tables("Constants").Rows(0).Item("Name4").ToString
        Code5.Text = DS.Tables("Constants").Rows(0).Item("Code5").ToString
        Code16.Text = DS.Tables("Constants").Rows(0).Item("Name5").ToString
        Code6.Text = DS.Tables("Constants").Rows(0).Item("Code6").ToString
        Stock.Text = DS.Tables("Constants").Rows(0).Item("Name6").ToString
        Code7.Text = DS.Tables("Constants").Rows(0).Item("Code7").ToString
        ' The text is split at its first "|", and IndexOf counts from 0. For "5|day.txt", IndexOf
        ' is 1, so Mid(s,1,1) gives "5" and Mid(s,3,50) gives "day.txt", capped at 50 characters.
        ' With no "|", the first call fails and is skipped, while the second starts at 1 and shows
        ' the whole text.
        DaysWork.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name7").ToString, 1, DS.Tables("Constants").Rows(0).Item("Name7").ToString.IndexOf("|"))
        DailyFile.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name7").ToString, DS.Tables("Constants").Rows(0).Item("Name7").ToString.IndexOf("|") + 2, 50)
        Code8.Text = DS.Tables("Constants").Rows(0).Item("Code8").ToString
        ' Name8 through Name11 follow the same first-"|" split as Name7.
        EmpCode1.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name8").ToString, 1, DS.Tables("Constants").Rows(0).Item("Name8").ToString.IndexOf("|"))
        EmpCode2.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name8").ToString, DS.Tables("Constants").Rows(0).Item("Name8").ToString.IndexOf("|") + 2, 50)
        Code9.Text = DS.Tables("Constants").Rows(0).Item("Code9").ToString
        EmpDate1.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name9").ToString, 1, DS.Tables("Constants").Rows(0).Item("Name9").ToString.IndexOf("|"))
        EmpDate2.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name9").ToString, DS.Tables("Constants").Rows(0).Item("Name9").ToString.IndexOf("|") + 2, 50)
        Code10.Text = DS.Tables("Constants").Rows(0).Item("Code10").ToString
        EmpHou1.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name10").ToString, 1, DS.Tables("Constants").Rows(0).Item("Name10").ToString.IndexOf("|"))
        EmpHou2.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name10").ToString, DS.Tables("Constants").Rows(0).Item("Name10").ToString.IndexOf("|") + 2, 50)
        Code11.Text = DS.Tables("Constants").Rows(0).Item("Code11").ToString
        EmpHou3.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name11").ToString, 1, DS.Tables("Constants").Rows(0).Item("Name11").ToString.IndexOf("|"))
        EmpHou4.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name11").ToString, DS.Tables("Constants").Rows(0).Item("Name11").ToString.IndexOf("|") + 2, 50)

        Code12.Text = DS.Tables("Constants").Rows(0).Item("Code12").ToString
        Token.Text = DS.Tables("Constants").Rows(0).Item("Name12").ToString
        Code13.Text = DS.Tables("Constants").Rows(0).Item("Code13").ToString
        InstanceID.Text = DS.Tables("Constants").Rows(0).Item("Name13").ToString

        ' Val makes a non-numeric Code14 show 0 rather than fail.
        NHours.Text = Val(DS.Tables("Constants").Rows(0).Item("Code14").ToString)
        SYear.Text = DS.Tables("Constants").Rows(0).Item("NumCode1").ToString
        CusPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode2").ToString
        SupPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode3").ToString
        DaysEdit.Text = DS.Tables("Constants").Rows(0).Item("NumCode4").ToString
        ItmPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode5").ToString
        CItPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode6").ToString
        ' The column text is compared numerically with 0. "0" selects ScaleType1 and any other
        ' number selects ScaleType2, while empty text fails and sets neither option.
        If DS.Tables("Constants").Rows(0).Item("NumCode7").ToString = 0 Then ScaleType1.Checked = True Else ScaleType2.Checked = True
        ScaleBN.Text = DS.Tables("Constants").Rows(0).Item("NumCode8").ToString
        ScaleBL.Text = DS.Tables("Constants").Rows(0).Item("NumCode9").ToString
        ScalePF.Text = DS.Tables("Constants").Rows(0).Item("NumCode10").ToString
        ScalePT.Text = DS.Tables("Constants").Rows(0).Item("NumCode11").ToString
        ScaleWF.Text = DS.Tables("Constants").Rows(0).Item("NumCode12").ToString
        ScaleWL.Text = DS.Tables("Constants").Rows(0).Item("NumCode13").ToString
        ScaleDigits.Text = DS.Tables("Constants").Rows(0).Item("NumCode14").ToString

        Title1.Text = DS.Tables("Constants").Rows(0).Item("Title1").ToString
        Title2.Text = DS.Tables("Constants").Rows(0).Item("Title2").ToString
        Title3.Text = DS.Tables("Constants").Rows(0).Item("Title3").ToString
        Digits.Text = DS.Tables("Constants").Rows(0).Item("Digits").ToString
        SDataBase.Text = DS.Tables("Constants").Rows(0).Item("SDataBase").ToString
        ' Each check box takes the column text through Boolean conversion, so "True"/"False" and
        ' numbers both work, with non-zero counting as checked. Empty text fails and leaves the
        ' box as it was.
        Check0.Checked = DS.Tables("Constants").Rows(0).Item("Check0").ToString
        Check1.Checked = DS.Tables("Constants").Rows(0).Item("Check1").ToString
        Check2.Checked = DS.Tables("Constants").Rows(0).Item("Check2").ToString
        Check3.Checked = DS.Tables("Constants").Rows(0).Item("Check3").ToString
        Check5.Checked = DS.Tables("Constants").Rows(0).Item("Check5").ToString
        Check6.Checked = DS.Tables("Constants").Rows(0).Item("Check6").ToString
        Check7.Checked = DS.Tables("Constants").Rows(0).Item("Check7").ToString
        Check8.Checked = DS.Tables("Constants").Rows(0).Item("Check8").ToString
        Check9.Checked = DS.Tables("Constants").Rows(0).Item("Check9").ToString
        Check10.Checked = DS.Tables("Constants").Rows(0).Item("Check10").ToString
        Check11.Checked = DS.Tables("Constants").Rows(0).Item("Check11").ToString
        Check12.Checked = DS.Tables("Constants").Rows(0).Item("Check12").ToString
        Check13.Checked = DS.Tables("Constants").Rows(0).Item("Check13").ToString
        Check14.Checked = DS.Tables("Constants").Rows(0).Item("Check14").ToString
        Check15.Checked = DS.Tables("Constants").Rows(0).Item("Check15").ToString
        Check16.Checked = DS.Tables("Constants").Rows(0).Item("Check16").ToString
        Check17.Checked = DS.Tables("Constants").Rows(0).Item("Check17").ToString
        Check18.Checked = DS.Tables("Constants").Rows(0).Item("Check18").ToString
        Check19.Checked = DS.Tables("Constants").Rows(0).Item("Check19").ToString
        Check20.Checked = DS.Tables("Constants").Rows(0).Item("Check20").ToString
        Check21.Checked = DS.Tables("Constants").Rows(0).Item("Check21").ToString
        ' One Check22 value drives both options, and the second is always set opposite to the
        ' first.
        Option221.Checked = DS.Tables("Constants").Rows(0).Item("Check22").ToString
        Option222.Checked = Not CBool(DS.Tables("Constants").Rows(0).Item("Check22").ToString)
        Check23.Checked = DS.Tables("Constants").Rows(0).Item("Check23").ToString
        Check24.Checked = DS.Tables("Constants").Rows(0).Item("Check24").ToString
        Check25.Checked = DS.Tables("Constants").Rows(0).Item("Check25").ToString
        Check26.Checked = DS.Tables("Constants").Rows(0).Item("Check26").ToString
        Check27.Checked = DS.Tables("Constants").Rows(0).Item("Check27").ToString
        Check28.Checked = DS.Tables("Constants").Rows(0).Item("Check28").ToString
        Check29.Checked = DS.Tables("Constants").Rows(0).Item("Check29").ToString
        Check30.Checked = DS.Tables("Constants").Rows(0).Item("Check30").ToString
        Check31.Checked = DS.Tables("Constants").Rows(0).Item("Check31").ToString
        Check32.Checked = DS.Tables("Constants").Rows(0).Item("Check32").ToString
        Check33.Checked = DS.Tables("Constants").Rows(0).Item("Check33").ToString
        Check34.Checked = DS.Tables("Constants").Rows(0).Item("Check34").ToString
        Check35.Checked = DS.Tables("Constants").Rows(0).Item("Check35").ToString
        Check36.Checked = DS.Tables("Constants").Rows(0).Item("Check36").ToString
        Check37.Checked = DS.Tables("Constants").Rows(0).Item("Check37").ToString
        Check39.Checked = DS.Tables("Constants").Rows(0).Item("Check39").ToString

        Text12.Text = DS.Tables("Others").Rows(0).Item("Text12").ToString
        ' Text19 lists the part names to tick, separated by "|".
        Z = DS.Tables("Others").Rows(0).Item("Text19").ToString.Split("|")
        Parts.Items.Clear()
        ' Parts is rebuilt in PartName's item order, so index i names the same part in both lists.
        ' Each name is ticked when it equals any entry in Z, and the inner loop stops at the first
        ' match.
        For i = 0 To PartName.Items.Count - 1
            Parts.Items.Add(PartName.Items(i))
            For D As Integer = 0 To Z.Length - 1
                If Z(D) = PartName.Items(i) Then
                    Parts.SetItemChecked(i, True)
                    Exit For
                End If
            Next
        Next

        ' Removes the rows of every table in DS once the controls hold their values. A later load
        ' therefore does not find this record's rows still sitting in DS.
        DS.Clear()
        ' These run only after every control above has its value.
        Call Ref(1)
        Call Ref(2)
        Call Loading_Logo()
    End Sub

    ''' <summary>
    ''' Users_List and List_Id are kept parallel: the same index gives the shown entry and the
    ''' record number that Read_Card loads.
    ''' </summary>
    Private Sub Users_List_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles Users_List.SelectedIndexChanged
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items(List_Id.SelectedIndex)
        Call Read_Card()
    End Sub

    ''' <summary>
    ''' How the database is chosen depends on DatabaseType: 0 uses the FrmLServer list, 1 browses
    ''' for an Access .DAT file, and 2 browses for an SQL Server Express .MDF file. The chosen name
    ''' is stored upper-cased in SDataBase.
    ''' </summary>
    Private Sub CmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        If DatabaseType = 0 Then
            If FrmLServer.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                SDataBase.Text = UCase(FrmLServer.List1.Text)
            End If
        Else
            If DatabaseType = 1 Then
                FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            ElseIf DatabaseType = 2 Then
                FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
            End If
            ' FileName is cleared before the dialog opens, so a cancelled dialog leaves
            ' SafeFileName empty and SDataBase unchanged.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then SDataBase.Text = UCase(FrmMain.OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Stores the chosen folder in DocFolder, always ending in "\". "C:\Docs" becomes "C:\Docs\",
    ''' while a drive root such as "C:\" already ends in one and is kept as is.
    ''' </summary>
    Private Sub CmdEdit1_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit1.Click
        On Error Resume Next

        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                DocFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                DocFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same folder pick and trailing "\" rule as CmdEdit1, stored in ImageFolder.
    ''' </summary>
    Private Sub CmdEdit2_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit2.Click
        On Error Resume Next

        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                ImageFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                ImageFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same folder pick and trailing "\" rule, stored in Text13.
    ''' </summary>
    Private Sub CmdEdit3_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit3.Click
        On Error Resume Next

        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Text13.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Text13.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user choose a PNG, JPEG, BMP or GIF file. Its path becomes Users_LogoFile, Cmd_Del
    ''' is enabled, and Loading_Logo runs with the new path.
    ''' </summary>
    Private Sub Cmd_Photo_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "PNG Files|*.PNG|JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF"
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "PNG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath
        FrmMain.OpenFileDialog1.ShowDialog()
        ' FileName was emptied before the dialog opened, so a cancel leaves it empty and the
        ' current logo stays.
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            Users_LogoFile = FrmMain.OpenFileDialog1.FileName
            Cmd_Del.Enabled = True
            Call Loading_Logo()
        End If
    End Sub

    ''' <summary>
    ''' Clears the logo path and the shown image, and disables itself until Cmd_Photo picks a new
    ''' file.
    ''' </summary>
    Private Sub Cmd_Del_Click(sender As System.Object, e As System.EventArgs) Handles Cmd_Del.Click
        Users_LogoFile = ""
        Cmd_Del.Enabled = False
        Logo.Image = Nothing
        Logo.Refresh()
    End Sub

    Private Sub CmdSave_Click(sender As System.Object, e As System.EventArgs) Handles CmdSave.Click
        ' Saving is done entirely by S_Save.
        Call S_Save()
    End Sub

    Private Sub CmdBackup_Click(sender As System.Object, e As System.EventArgs) Handles CmdBackup.Click
        ' The backup is done entirely by BackUp_Users_To_Database_Access.
        Call BackUp_Users_To_Database_Access()
    End Sub
End Class
