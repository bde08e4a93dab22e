' Loads one settings record, picked by NumRec, from the Others and Constants tables into this
' form's controls. It also lets the user choose a database, folders and a logo image, and save or
' back up. Picking an entry in Users_List takes the record number from the parallel List_Id list
' and calls Read_Card. Read_Card fills DS through Read_To_DataSet, copies row 0 of each table into
' the controls, clears DS, and then calls Ref and Loading_Logo. The button handlers share
' FrmMain's OpenFileDialog1 and FolderBrowserDialog1, and they share Users_LogoFile with Read_Card
' and Loading_Logo.
Imports System.Data.OleDb
Imports System.IO
Imports System.Math
Imports ADODB
Imports CrystalDecisions.Shared
Imports Microsoft.SqlServer.Management.Smo
Partial Public Class FrmCNA1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' NumRec is joined straight into both WHERE clauses, so it must already hold the record's
    ''' Number in a form the database accepts. Only row 0 of each result is read; any further rows
    ''' are ignored.
    ''' </summary>
    Private Sub Read_Card()
        ' Any failing line, such as a missing row or an unconvertible value, is skipped and the
        ' next line still runs, so that control keeps whatever it showed before. A packed field
        ' with too few parts is padded first, so its missing parts show empty.
        On Error Resume Next
        ' Clears the previous record's picture first, so the old logo is gone even when a later
        ' step fails and is skipped.
        Logo.ImageLocation = ""
        Logo.Refresh()
        ' Both results go into the same DS under the table names Others and Constants. Every read
        ' below depends on those names.
        Read_To_DataSet("SELECT * FROM Others Where [Number] = " & NumRec, "Others", DS)
        Read_To_DataSet("SELECT * FROM Constants Where [Number] = " & NumRec, "Constants", DS)
        '************************ OTHERS ************************
        Dim S() As String = DS.Tables("Others").Rows(0).Item("Text01").ToString().Split("|")
        ' For example, Text01 "1|700|CRN" splits into 3 parts. ReDim Preserve grows the array to
        ' indexes 0..6, and the new slots 3..6 are Nothing, so their boxes show empty.
        If S.Length < 7 Then ReDim Preserve S(6)
        ' Val gives 0 for empty or non-numeric text, so ScreenType1 is chosen unless the first
        ' part starts with a non-zero number.
        If Val(S(0)) = 0 Then
            ScreenType1.Checked = True
        Else
            ScreenType2.Checked = True
        End If
        Identification_ID.Text = S(1)
        Identification_schemeID.Text = S(2)
        ' An empty scheme part falls back to "CRN", so this box is never left blank after a read.
        If Identification_schemeID.Text = "" Then Identification_schemeID.Text = "CRN"
        PostalZone.Text = S(3)
        BuildingNumber.Text = S(4)
        CitySubdivisionName.Text = S(5)
        CityName.Text = S(6)
        ' A stored index outside the list's range raises an error here, so the line is skipped and
        ' the old selection stays.
        Text02.SelectedIndex = Val(DS.Tables("Others").Rows(0).Item("Text02").ToString())
        ' Users_LogoFile is the path that Loading_Logo shows at the end of this method. The photo
        ' and delete buttons also change it.
        Users_LogoFile = DS.Tables("Others").Rows(0).Item("Text03").ToString()
        ImageFolder.Text = DS.Tables("Others").Rows(0).Item("Text04").ToString()
        DocFolder.Text = DS.Tables("Others").Rows(0).Item("Text05").ToString()
        WelcomeText.Text = DS.Tables("Others").Rows(0).Item("Text06").ToString()
        AmountDueText.Text = DS.Tables("Others").Rows(0).Item("Text07").ToString()
        TotalText.Text = DS.Tables("Others").Rows(0).Item("Text08").ToString()
        ChangeText.Text = DS.Tables("Others").Rows(0).Item("Text09").ToString()
        Text10.Text = DS.Tables("Others").Rows(0).Item("Text10").ToString()
        Text13.Text = DS.Tables("Others").Rows(0).Item("Text13").ToString()
        RegistrationName.Text = DS.Tables("Others").Rows(0).Item("Text16").ToString()
        Dim J1() As String = DS.Tables("Others").Rows(0).Item("Text17").ToString().Split("|")
        If J1.Length < 2 Then ReDim Preserve J1(1)
        StreetName.Text = J1(0)
        AdditionalStreetName.Text = J1(1)
        Dim VAT() As String = DS.Tables("Others").Rows(0).Item("Text18").ToString().Split("|")
        If VAT.Length < 3 Then ReDim Preserve VAT(2)
        TaxCategory.Text = VAT(0)
        TaxExemptionReason.Text = VAT(1)
        CountrySubentity.Text = VAT(2)
        PartName.Text = Users_PartName
        PartCode.Text = Users_PartCode
        ' If either Constants field is non-empty, both boxes take their Constants values, even the
        ' empty one. For example, SalePriceE "" with Name14 "X" gives an empty PartCode and
        ' PartName "X". If both are empty, the Users_ values set just above stay.
        If (DS.Tables("Constants").Rows(0).Item("SalePriceE").ToString() <> "" Or DS.Tables("Constants").Rows(0).Item("Name14").ToString <> "") Then
            PartCode.Text = DS.Tables("Constants").Rows(0).Item("SalePriceE").ToString()
            PartName.Text = DS.Tables("Constants").Rows(0).Item("Name14").ToString
        End If
        Code17.Text = DS.Tables("Constants").Rows(0).Item("Stock").ToString()
        Code18.Text = DS.Tables("Constants").Rows(0).Item("SGroup").ToString()
        ' The text is converted to an index. Non-numeric text raises, and the line is skipped.
        Shift.SelectedIndex = DS.Tables("Constants").Rows(0).Item("Kind").ToString()
        Money.Text = DS.Tables("Constants").Rows(0).Item("Money").ToString()
        LMoney.Text = DS.Tables("Constants").Rows(0).Item("SalePrice").ToString()
        VAT_No.Text = DS.Tables("Constants").Rows(0).Item("PurPrice").ToString
        WeekEnd.SelectedIndex = DS.Tables("Constants").Rows(0).Item("PurPriceE").ToString()
        Code1.Text = DS.Tables("Constants").Rows(0).Item("Code1").ToString()
        Dim Curr() As String = DS.Tables("Constants").Rows(0).Item("Name1").ToString().Split("|")
        ' Name1 packs nine "|"-separated parts and is padded to indexes 0..8 in the same way as
        ' Text01.
        If Curr.Length < 9 Then ReDim Preserve Curr(8)
        Currency.Text = Curr(0)
        ' Numeric parts go through Val, so "12abc" shows as 12 and empty text shows as 0.
        MaxChar.Text = Val(Curr(1))
        ComPort.Text = Curr(2)
        ComPort1.Text = Curr(3)
        ScaleCommand.Text = Curr(4)
        ScalePF1.Text = Val(Curr(5))
        ScalePT1.Text = Val(Curr(6))
        ScaleWF1.Text = Val(Curr(7))
        ScaleWL1.Text = Val(Curr(8))
        Code2.Text = DS.Tables("Constants").Rows(0).Item("Code2").ToString()
        ' Name2 is read as fixed width rather than split. It holds four 5-character slots starting
        ' at positions 1, 7, 13 and 19, with one character between slots. If the text is too
        ' short, Mid returns "" for a late slot, and Val turns that into 0.
        Curr1.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString(), 1, 5))
        Curr2.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString(), 7, 5))
        Curr3.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString(), 13, 5))
        Curr4.Text = Val(Mid(DS.Tables("Constants").Rows(0).Item("Name2").ToString(), 19, 5))
        Code3.Text = DS.Tables("Constants").Rows(0).Item("Code3").ToString()
        Code14.Text = DS.Tables("Constants").Rows(0).Item("Name3").ToString()
        Code4.Text = DS.Tables("Constants").Rows(0).Item("Code4").ToString()
        Code15.Text = DS.Tables("Constants").Rows(0).Item("Name4").ToString()
        Code5.Text = DS.Tables("Constants").Rows(0).Item("Code5").ToString()
        Code16.Text = DS.Tables("Constants").Rows(0).Item("Name5").ToString()
        Code6.Text = DS.Tables("Constants").Rows(0).Item("Code6").ToString()
        Stock.Text = DS.Tables("Constants").Rows(0).Item("Name6").ToString()
        Code7.Text = DS.Tables("Constants").Rows(0).Item("Code7").ToString()
        ' Name7 is cut at its first "|". IndexOf is 0-based and Mid is 1-based, so for
        ' "8|daily.txt" IndexOf gives 1, the first box gets Mid(s,1,1) = "8", and the second gets
        ' Mid(s,3,50) = "daily.txt". With no bar, IndexOf is -1: this line raises and is skipped,
        ' and the next line shows up to 50 characters of the whole text.
        DaysWork.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name7").ToString(), 1, DS.Tables("Constants").Rows(0).Item("Name7").ToString().IndexOf("|"))
        ' Only the first 50 characters after the bar are kept.
        DailyFile.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name7").ToString(), DS.Tables("Constants").Rows(0).Item("Name7").ToString().IndexOf("|") + 2, 50)
        Code8.Text = DS.Tables("Constants").Rows(0).Item("Code8").ToString()
        ' Name8 through Name11 use the same split as Name7, with the same results when the bar is
        ' missing.
        EmpCode1.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name8").ToString(), 1, DS.Tables("Constants").Rows(0).Item("Name8").ToString().IndexOf("|"))
        EmpCode2.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name8").ToString(), DS.Tables("Constants").Rows(0).Item("Name8").ToString().IndexOf("|") + 2, 50)
        Code9.Text = DS.Tables("Constants").Rows(0).Item("Code9").ToString()
        EmpDate1.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name9").ToString(), 1, DS.Tables("Constants").Rows(0).Item("Name9").ToString().IndexOf("|"))
        EmpDate2.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name9").ToString(), DS.Tables("Constants").Rows(0).Item("Name9").ToString().IndexOf("|") + 2, 50)
        Code10.Text = DS.Tables("Constants").Rows(0).Item("Code10").ToString()
        EmpHou1.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name10").ToString(), 1, DS.Tables("Constants").Rows(0).Item("Name10").ToString().IndexOf("|"))
        EmpHou2.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name10").ToString(), DS.Tables("Constants").Rows(0).Item("Name10").ToString().IndexOf("|") + 2, 50)
        Code11.Text = DS.Tables("Constants").Rows(0).Item("Code11").ToString()
        EmpHou3.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name11").ToString(), 1, DS.Tables("Constants").Rows(0).Item("Name11").ToString().IndexOf("|"))
        EmpHou4.Text = Mid(DS.Tables("Constants").Rows(0).Item("Name11").ToString(), DS.Tables("Constants").Rows(0).Item("Name11").ToString().IndexOf("|") + 2, 50)
        Code12.Text = DS.Tables("Constants").Rows(0).Item("Code12").ToString()
        Token.Text = DS.Tables("Constants").Rows(0).Item("Name12").ToString()
        Code13.Text = DS.Tables("Constants").Rows(0).Item("Code13").ToString()
        InstanceID.Text = DS.Tables("Constants").Rows(0).Item("Name13").ToString()
        ' Code14 is read through Val, unlike the plain text fields around it, so this box always
        ' shows a number.
        NHours.Text = Val(DS.Tables("Constants").Rows(0).Item("Code14").ToString())
        SYear.Text = DS.Tables("Constants").Rows(0).Item("NumCode1").ToString()
        CusPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode2").ToString()
        SupPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode3").ToString()
        DaysEdit.Text = DS.Tables("Constants").Rows(0).Item("NumCode4").ToString()
        ItmPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode5").ToString()
        CItPrice.SelectedIndex = DS.Tables("Constants").Rows(0).Item("NumCode6").ToString()
        ' The stored text is compared as a number. Empty or non-numeric text cannot convert, so
        ' the line raises, is skipped, and neither scale option is changed.
        If DS.Tables("Constants").Rows(0).Item("NumCode7").ToString() = 0 Then
            ScaleType1.Checked = True
        Else
            ScaleType2.Checked = True
        End If
        ScaleBN.Text = DS.Tables("Constants").Rows(0).Item("NumCode8").ToString()
        ScaleBL.Text = DS.Tables("Constants").Rows(0).Item("NumCode9").ToString()
        ScalePF.Text = DS.Tables("Constants").Rows(0).Item("NumCode10").ToString()
        ScalePT.Text = DS.Tables("Constants").Rows(0).Item("NumCode11").ToString()
        ScaleWF.Text = DS.Tables("Constants").Rows(0).Item("NumCode12").ToString()
        ScaleWL.Text = DS.Tables("Constants").Rows(0).Item("NumCode13").ToString()
        ScaleDigits.Text = DS.Tables("Constants").Rows(0).Item("NumCode14").ToString()
        Title1.Text = DS.Tables("Constants").Rows(0).Item("Title1").ToString()
        Title2.Text = DS.Tables("Constants").Rows(0).Item("Title2").ToString()
        Title3.Text = DS.Tables("Constants").Rows(0).Item("Title3").ToString()
        Digits.Text = DS.Tables("Constants").Rows(0).Item("Digits").ToString()
        SDataBase.Text = DS.Tables("Constants").Rows(0).Item("SDataBase").ToString()
        ' Each Check field must convert to Boolean, as "True", "False" or numeric text do. Any
        ' other value raises, and only that checkbox keeps its old state.
        Check0.Checked = DS.Tables("Constants").Rows(0).Item("Check0").ToString()
        Check1.Checked = DS.Tables("Constants").Rows(0).Item("Check1").ToString()
        Check2.Checked = DS.Tables("Constants").Rows(0).Item("Check2").ToString()
        Check3.Checked = DS.Tables("Constants").Rows(0).Item("Check3").ToString()
        Check5.Checked = DS.Tables("Constants").Rows(0).Item("Check5").ToString()
        Check6.Checked = DS.Tables("Constants").Rows(0).Item("Check6").ToString()
        Check7.Checked = DS.Tables("Constants").Rows(0).Item("Check7").ToString()
        Check8.Checked = DS.Tables("Constants").Rows(0).Item("Check8").ToString()
        Check9.Checked = DS.Tables("Constants").Rows(0).Item("Check9").ToString()
        Check10.Checked = DS.Tables("Constants").Rows(0).Item("Check10").ToString()
        Check11.Checked = DS.Tables("Constants").Rows(0).Item("Check11").ToString()
        Check12.Checked = DS.Tables("Constants").Rows(0).Item("Check12").ToString()
        Check13.Checked = DS.Tables("Constants").Rows(0).Item("Check13").ToString()
        Check14.Checked = DS.Tables("Constants").Rows(0).Item("Check14").ToString()
        Check15.Checked = DS.Tables("Constants").Rows(0).Item("Check15").ToString()
        Check16.Checked = DS.Tables("Constants").Rows(0).Item("Check16").ToString()
        Check17.Checked = DS.Tables("Constants").Rows(0).Item("Check17").ToString()
        Check18.Checked = DS.Tables("Constants").Rows(0).Item("Check18").ToString()
        Check19.Checked = DS.Tables("Constants").Rows(0).Item("Check19").ToString()
        Check20.Checked = DS.Tables("Constants").Rows(0).Item("Check20").ToString()
        Check21.Checked = DS.Tables("Constants").Rows(0).Item("Check21").ToString()
        ' Both options come from Check22, so exactly one ends up checked. If Check22 does not
        ' convert, both lines are skipped and neither changes.
        Option221.Checked = DS.Tables("Constants").Rows(0).Item("Check22").ToString()
        Option222.Checked = Not CBool(DS.Tables("Constants").Rows(0).Item("Check22").ToString())
        Check23.Checked = DS.Tables("Constants").Rows(0).Item("Check23").ToString()
        Check24.Checked = DS.Tables("Constants").Rows(0).Item("Check24").ToString()
        Check25.Checked = DS.Tables("Constants").Rows(0).Item("Check25").ToString()
        Check26.Checked = DS.Tables("Constants").Rows(0).Item("Check26").ToString()
        Check27.Checked = DS.Tables("Constants").Rows(0).Item("Check27").ToString()
        Check28.Checked = DS.Tables("Constants").Rows(0).Item("Check28").ToString()
        Check29.Checked = DS.Tables("Constants").Rows(0).Item("Check29").ToString()
        Check30.Checked = DS.Tables("Constants").Rows(0).Item("Check30").ToString()
        Check31.Checked = DS.Tables("Constants").Rows(0).Item("Check31").ToString()
        Check32.Checked = DS.Tables("Constants").Rows(0).Item("Check32").ToString()
        Check33.Checked = DS.Tables("Constants").Rows(0).Item("Check33").ToString()
        Check34.Checked = DS.Tables("Constants").Rows(0).Item("Check34").ToString()
        Check35.Checked = DS.Tables("Constants").Rows(0).Item("Check35").ToString()
        Check36.Checked = DS.Tables("Constants").Rows(0).Item("Check36").ToString()
        Check37.Checked = DS.Tables("Constants").Rows(0).Item("Check37").ToString()
        Check39.Checked = DS.Tables("Constants").Rows(0).Item("Check39").ToString()
        Text12.Text = DS.Tables("Others").Rows(0).Item("Text12").ToString()
        ' Text19 holds "|"-separated part names to tick in Parts.
        Dim Part() As String = DS.Tables("Others").Rows(0).Item("Text19").ToString().Split("|")
        ' Parts is rebuilt from PartName.Items in the same order, so index i means the same part
        ' in both lists. SetItemChecked depends on that.
        Parts.Items.Clear()
        For i = 0 To PartName.Items.Count - 1
            Parts.Items.Add(PartName.Items(i))
            For j = 0 To Part.Length - 1
                ' A part is ticked when its text matches any name in Text19. Exit For stops at the
                ' first match, and duplicates in Text19 change nothing.
                If Part(j) = PartName.Items(i) Then Parts.SetItemChecked(i, True) : Exit For
            Next
        Next
        ' Runs only after every control is filled, so the rows loaded for this record are dropped
        ' from DS before another record is read.
        DS.Clear()
        Ref(1)
        Ref(2)
        ' Shows the picture at the Users_LogoFile path taken from Text03 above.
        Loading_Logo()
    End Sub

#Region "Select All Customers Information From The Data Base"


    Private Sub Users_List_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Users_List.SelectedIndexChanged
        ' List_Id runs parallel to Users_List, so the same index gives the record Number of the
        ' chosen entry. Read_Card then reloads every control for it.
        List_Id.SelectedIndex = Users_List.SelectedIndex
        NumRec = List_Id.Items.Item(List_Id.SelectedIndex)
        Read_Card()
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        On Error Resume Next
        ' DatabaseType 0 picks a server database from FrmLServer's list. Type 1 looks for Access
        ' .DAT files and type 2 for SQL Server Express .MDF files. For any other type, the dialog
        ' keeps whatever filter it last had.
        If DatabaseType = 0 Then
            If (FrmLServer.ShowDialog(Me) = Windows.Forms.DialogResult.OK) Then
                ' The choice is stored in upper case, as the file path is below.
                SDataBase.Text = UCase(FrmLServer.List1.Text)
            End If
        Else
            If DatabaseType = 1 Then
                FrmMain.OpenFileDialog1.Filter = "Database Access Files (*.DAT) | *.DAT"
            ElseIf DatabaseType = 2 Then
                FrmMain.OpenFileDialog1.Filter = "SQL Server Express Files (*.MDF) | *.MDF"
            End If
            ' Resetting FileName lets a cancelled dialog be seen as an empty name, so a path
            ' picked earlier is not reused.
            FrmMain.OpenFileDialog1.FileName = ""
            FrmMain.OpenFileDialog1.Title = LMessage(5)
            FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Data"
            FrmMain.OpenFileDialog1.ValidateNames = False
            FrmMain.OpenFileDialog1.ShowDialog()
            ' If the dialog is cancelled, SafeFileName stays empty and SDataBase is left
            ' unchanged.
            If FrmMain.OpenFileDialog1.SafeFileName <> "" Then SDataBase.Text = UCase(FrmMain.OpenFileDialog1.FileName)
        End If
    End Sub

#End Region

#Region "Select Document Folder"


    Private Sub CmdEdit1_Click(sender As Object, e As EventArgs) Handles CmdEdit1.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        ' A cancelled dialog returns the last selected path. If that is non-empty, it is applied
        ' again.
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Makes sure the stored folder ends in a backslash. For example, "C:\Docs" becomes
            ' "C:\Docs\", while a drive root such as "D:\" already ends in one and is kept as it
            ' is.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                DocFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                DocFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub
#End Region

#Region "Select Image Folder"
    Private Sub CmdEdit2_Click(sender As Object, e As EventArgs) Handles CmdEdit2.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Same trailing-backslash rule as the document folder, applied to ImageFolder.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                ImageFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                ImageFolder.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub
#End Region

    Private Sub CmdEdit3_Click(sender As Object, e As EventArgs) Handles CmdEdit3.Click
        On Error Resume Next
        FrmMain.FolderBrowserDialog1.ShowDialog()
        If FrmMain.FolderBrowserDialog1.SelectedPath <> "" Then
            ' Same trailing-backslash rule, applied to Text13.
            If Mid(FrmMain.FolderBrowserDialog1.SelectedPath, Len(FrmMain.FolderBrowserDialog1.SelectedPath), 1) = "\" Then
                Text13.Text = FrmMain.FolderBrowserDialog1.SelectedPath
            Else
                Text13.Text = FrmMain.FolderBrowserDialog1.SelectedPath & "\"
            End If
        End If
    End Sub

#Region "Add Image To Users Card "


    Private Sub Cmd_Photo_Click(sender As Object, e As EventArgs) Handles Cmd_Photo.Click
        On Error Resume Next
        FrmMain.OpenFileDialog1.Filter = "PNG Files|*.PNG|JPEG Files|*.jpg|Bitmap Files|*.bmp|GIF Files|*.GIF"
        ' The name is cleared before the dialog opens, so a cancel leaves it empty and the current
        ' logo is kept.
        FrmMain.OpenFileDialog1.FileName = ""
        FrmMain.OpenFileDialog1.DefaultExt = "PNG"
        FrmMain.OpenFileDialog1.Title = "Add a photo from file ..."
        FrmMain.OpenFileDialog1.ValidateNames = False
        FrmMain.OpenFileDialog1.InitialDirectory = Application.StartupPath
        FrmMain.OpenFileDialog1.ShowDialog()
        If FrmMain.OpenFileDialog1.FileName <> "" Then
            ' Only the path is stored here. Loading_Logo shows it, and Cmd_Del is enabled so the
            ' choice can be undone.
            Users_LogoFile = FrmMain.OpenFileDialog1.FileName
            Cmd_Del.Enabled = True
            Loading_Logo()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Clears both the stored path and the shown picture. The button then disables itself until a
    ''' new photo is picked.
    ''' </summary>
    Private Sub Cmd_Del_Click(sender As Object, e As EventArgs) Handles Cmd_Del.Click
        Users_LogoFile = ""
        Cmd_Del.Enabled = False
        Logo.Image = Nothing
        Logo.Refresh()
    End Sub

#Region "Save Data To Others and Constants "

    ''' <summary>
    ''' Writing the controls back to Others and Constants is left to S_Save.
    ''' </summary>
    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        S_Save()
    End Sub

#End Region

#Region "BackUp of database"
    ''' <summary>
    ''' The backup is left entirely to BackUp_Users_To_Database_Access.
    ''' </summary>
    Private Sub CmdBackup_Click(sender As Object, e As EventArgs) Handles CmdBackup.Click
        Call BackUp_Users_To_Database_Access()
    End Sub
#End Region

End Class
