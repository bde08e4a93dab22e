' Shows and edits one record of the ACC_B table as either a project card or a customer card,
' depending on the form's Tag, and reaches the database through the SQL Server, OLE DB (Access) or
' MySQL provider chosen by DatabaseType. Load takes the record number from T_NumRec, Fill_Card
' reads that row into the controls, and FillDataSetAndView builds the ordered list of record
' numbers that the four Move buttons step through, reloading through Fill_Card on each step.
' SCode_TextChanged keeps the parent name and level in step with the typed codes. S_Save checks
' the controls, looks for duplicate codes and barcodes through Is_Older, writes the row and pushes
' a changed code or name into dependent tables. The shared Ok flag carries the result of a save
' back to the New and Exit buttons.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient

''' <summary>
''' Records form a tree: a record with Option1 checked (NoName True) can be a parent, and a record
''' with Option2 checked names its parent in CodeR, whose code must be a prefix of its own.
''' </summary>
Public Class FrmANE5
    ''' <summary>
    ''' Scratch DataSet shared by Fill_Card and FillDataSetAndView; both fill its "ACC_B" table and
    ''' then call DS.Clear, so the next fill starts with no rows and Rows(0) is the row just read.
    ''' </summary>
    Dim DS As New DataSet()
    ''' <summary>
    ''' Level of the record in the tree: 1 for a record without a valid parent, otherwise the
    ''' parent's level plus one; saved to the Mos column.
    ''' </summary>
    Dim Mos As Byte = 1
    ''' <summary>
    ''' Number of the loaded row; 0 means the card has not been saved yet, and S_Save assigns a real
    ''' number on the first save.
    ''' </summary>
    Private NumRec As Long = 0

    ''' <summary>
    ''' Hidden lists filled by Read_Money together with SMoney; SMoney_SelectedIndexChanged keeps
    ''' all three on the same index, so RMoney.Text is the entry matching the chosen currency when
    ''' S_Save writes it.
    ''' </summary>
    Private SolM As New ListBox
    Private RMoney As New ListBox
    ''' <summary>
    ''' Hidden list of record numbers in browse order; its SelectedIndex is the current position
    ''' that ShowPosition reports.
    ''' </summary>
    Private Id_Number As New ListBox

    Private Adapt As New SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Ok is False after a failed or refused save, or when Is_Older finds the code in another row.
    ''' Oky1 is False when Is_Older finds the barcode (Nationality) in another row. LNoName holds
    ''' the parent flag as last loaded or saved.
    ''' </summary>
    Private Ok As Boolean, Oky1 As Boolean, LNoName As Boolean
    Dim AAdapt As New OleDb.OleDbDataAdapter
    Dim MAdapt As New MySqlDataAdapter

    ''' <summary>
    ''' Code and name as last loaded or saved, and empty for a new card; S_Save compares them with
    ''' the current text to decide whether children and dependent rows need renaming.
    ''' </summary>
    Dim LCode As String
    Dim LName As String

    ''' <summary>
    ''' Text label chosen from Option1 or Option2 in S_Save; To_English turns it into the value
    ''' written to SNoNameE.
    ''' </summary>
    Dim SNoName As String

    ''' <summary>
    ''' Clears the card and loads the row whose Number equals NumRec. With MR True the parent, type,
    ''' main/sub choice and currency are reset too; with MR False they are kept, which lets CmdNew
    ''' start a sibling under the same parent. When no row is found, the card becomes a new one
    ''' under tCodeR, with a code proposed by Read_SCode. On Error Resume Next skips any failing
    ''' statement, so the rest of the card still loads.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR Then
            CodeR.Text = ""
            NameR.Text = ""

            KindR.Text = ""

            Option1.Checked = False
            Option2.Checked = True

            ' New cards default to the user's currency from Users_Money.
            SMoney.Text = Users_Money
        End If

        SCode.Text = ""
        SName.Text = ""

        ' The level resets to 1 until the loaded row or SCode_TextChanged supplies another.
        Mos = 1

        Identity.Text = ""
        Fax.Text = ""

        FRased.Text = 0
        Note.Text = ""

        Nationality.Text = ""

        ' An empty LCode marks the card as unsaved for the rename and child checks in S_Save.
        LName = "" : LCode = "" : LNoName = Nothing

        SRasedE.Text = ""
        Maden.Text = 0 : Daen.Text = 0 : Rased.Text = 0
        Addr1.Text = "" : Addr2.Text = "" : Addr3.Text = "" : Addr4.Text = "" : Addr5.Text = "" : Addr6.Text = ""

        Phone1.Text = "" : Phone2.Text = "" : Phone3.Text = ""

        ' The same query is sent to each back end; only the MySQL form leaves out the square
        ' brackets around the column name.
        If DatabaseType = 0 Then
            Adapt = New SqlClient.SqlDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
        ElseIf DatabaseType = 1 Then
            AAdapt = New OleDb.OleDbDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
        ElseIf DatabaseType = 2 Then
            MAdapt = New MySqlDataAdapter("SELECT * FROM ACC_B Where Number = " & NumRec, MySQLConnection)
            MAdapt.Fill(DS, "ACC_B")
        End If

        ' No row means NumRec is 0 or names a missing record, so the else branch sets the card up
        ' as new.
        If DS.Tables("ACC_B").Rows.Count > 0 Then
            ' Assigning SName, SCode and CodeR below fires SCode_TextChanged, which can rewrite
            ' NameR, Mos and the caption; the caption set at the end of this branch is applied
            ' after all of them.
            Mos = DS.Tables("ACC_B").Rows(0).Item("Mos").ToString

            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString
            LName = DS.Tables("ACC_B").Rows(0).Item("Name").ToString

            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString

            ' The NoName column comes back as text such as "True" and is converted to Boolean here
            ' and in the If below.
            LNoName = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString

            If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                Option1.Checked = True : Option2.Checked = False
            Else
                Option2.Checked = True : Option1.Checked = False
            End If

            ' tCodeR is shared state; a later CmdNew, or a save with no parent entered, reuses it
            ' as the parent code.
            tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString

            NameR.Text = DS.Tables("ACC_B").Rows(0).Item("NameR").ToString
            CodeR.Text = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString

            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString

            KindR.Text = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString

            ' Maden and Daen are loaded before FRased, so the recalculation fired by
            ' FRased_TextChanged uses this row's figures; the stored SRasedE is applied after that
            ' recalculation.
            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString : FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString : SRasedE.Text = DS.Tables("ACC_B").Rows(0).Item("SRasedE").ToString

            Note.Text = DS.Tables("ACC_B").Rows(0).Item("Note").ToString

            Nationality.Text = DS.Tables("ACC_B").Rows(0).Item("Nationality").ToString

            Identity.Text = DS.Tables("ACC_B").Rows(0).Item("Identity").ToString

            Phone1.Text = DS.Tables("ACC_B").Rows(0).Item("Phone1").ToString
            Phone2.Text = DS.Tables("ACC_B").Rows(0).Item("Phone2").ToString
            Phone3.Text = DS.Tables("ACC_B").Rows(0).Item("Phone3").ToString

            Fax.Text = DS.Tables("ACC_B").Rows(0).Item("Fax").ToString

            Addr1.Text = DS.Tables("ACC_B").Rows(0).Item("Addr1").ToString
            Addr2.Text = DS.Tables("ACC_B").Rows(0).Item("Addr2").ToString
            Addr3.Text = DS.Tables("ACC_B").Rows(0).Item("Addr3").ToString
            Addr4.Text = DS.Tables("ACC_B").Rows(0).Item("Addr4").ToString
            Addr5.Text = DS.Tables("ACC_B").Rows(0).Item("Addr5").ToString
            Addr6.Text = DS.Tables("ACC_B").Rows(0).Item("Addr6").ToString

            ' The caption shows the level, the last user to edit and the last save date in R_Date
            ' format.
            If Me.Tag = "Project" Then
                Me.Text = "Project Card - Level " & Mos & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
            Else
                If Me.Tag = "Customer" Then
                    Me.Text = "Customer Card - Level " & Mos & " / " & DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
                End If
            End If
        Else
            ' New card: the parent code comes from tCodeR, and setting it runs SCode_TextChanged
            ' to look up the parent.
            CodeR.Text = tCodeR
            Mos = Mos + 1

            ' Read_SCode proposes a code under that parent for the chosen currency and main/sub
            ' choice; assigning it fires SCode_TextChanged again, which sets Mos again from the
            ' parent lookup.
            SCode.Text = Read_SCode(tCodeR, "", SMoney.Text, "", Option1.Checked, "ACC_B")
        End If

        ' Emptying the rows here lets the next Fill start clean; without it Rows(0) would still be
        ' the previous record.
        DS.Clear()
        ' Button and balance visibility depend on NumRec, so Majed runs after loading.
        Majed()

        ' Field labels follow the Tag; a Tag other than "Project" or "Customer" leaves the labels
        ' and caption unchanged.
        If Me.Tag = "Project" Then
            Label1.Text = "Job Number : "
            Label5.Text = "Project Name : "
            Label2.Text = "Project Type : "
            Label4.Text = "Main Project : "
        Else
            If Me.Tag = "Customer" Then
                Label1.Text = "Customer Code : "
                Label5.Text = "Customer Name : "
                Label2.Text = "Customer Type : "
                Label4.Text = "Main Customer : "
            End If
        End If

    End Sub

    ''' <summary>
    ''' Applies permissions: Save follows New_Edit(1), New and Move follow Users_CheckL, and the
    ''' four balance fields share one check.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(1)
        CmdNew.Enabled = Users_CheckL(3)

        ' Move opens another form for this record's code, so it is offered only once the card has
        ' a saved Number.
        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153)
        Else
            CmdMove.Enabled = False
        End If

        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRasedE.Visible = Users_CheckL(6)

    End Sub

    ''' <summary>
    ''' Makes text fit inside a single-quoted SQL literal by doubling each apostrophe, so it's
    ''' becomes it''s. On MySQL, where a backslash escapes the next character in a string literal,
    ''' each backslash is doubled as well.
    ''' </summary>
    Private Function SqlText(ByVal Value As String) As String
        SqlText = Replace(Value, "'", "''")
        If DatabaseType = 2 Then SqlText = Replace(SqlText, "\", "\\")
    End Function

    ''' <summary>
    ''' Sets Ok False when another row already has the code in SCode, and Oky1 False when another
    ''' row has the same Nationality, which S_Save reports as a duplicate barcode. Only the first
    ''' matching row is read. A match on this record's own Number counts as no conflict, so editing
    ''' without changing the code passes, while for a new card (NumRec 0) any match fails. The
    ''' barcode check runs only if the code passed and Nationality is not empty.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        ' Both flags start True, so an empty Nationality leaves Oky1 passing.
        Ok = True : Oky1 = True

        If DatabaseType = 0 Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            If Not GDR.HasRows Then
                Ok = True
            Else
                ' Example: when editing record 12, a row with Number 12 means the code is
                ' unchanged, and a row with Number 30 means the code is taken.
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
        ElseIf DatabaseType = 1 Then
            AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = '" & SqlText(SCode.Text) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()

            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
        ElseIf DatabaseType = 2 Then
            MySQLCmd.CommandText = "Select Number From ACC_B Where Code = '" & SqlText(SCode.Text) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()

            If Not MyDR.HasRows Then
                Ok = True
            Else
                If MyDR("Number") = NumRec Then
                    Ok = True
                ElseIf MyDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            MyDR.Close()
        End If

        ' This check is skipped when the code already failed, so one save reports at most one of
        ' the two conflicts.
        If Ok And Nationality.Text <> "" Then
            If DatabaseType = 0 Then
                GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Nationality] = '" & SqlText(Nationality.Text) & "'"
                GDR = GSQLCmd.ExecuteReader
                GDR.Read()

                If Not GDR.HasRows Then
                    Oky1 = True
                Else
                    If GDR("Number") = NumRec Then
                        Oky1 = True
                    ElseIf GDR("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                GDR.Close()
            ElseIf DatabaseType = 1 Then
                AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Nationality] = '" & SqlText(Nationality.Text) & "'"
                AccessDR = AccessCmd.ExecuteReader
                AccessDR.Read()

                If Not AccessDR.HasRows Then
                    Oky1 = True
                Else
                    If AccessDR("Number") = NumRec Then
                        Oky1 = True
                    ElseIf AccessDR("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                AccessDR.Close()
            ElseIf DatabaseType = 2 Then
                MySQLCmd.CommandText = "Select Number From ACC_B Where Nationality = '" & SqlText(Nationality.Text) & "'"
                MyDR = MySQLCmd.ExecuteReader
                MyDR.Read()

                If Not MyDR.HasRows Then
                    Oky1 = True
                Else
                    If MyDR("Number") = NumRec Then
                        Oky1 = True
                    ElseIf MyDR("Number") <> NumRec Then
                        Oky1 = False
                    End If
                End If
                MyDR.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Saves the card in a fixed order. A blank code is generated first, then Lin records whether
    ''' any row names the loaded code LCode as its parent. The controls are then checked in turn,
    ''' stopping at the first problem with a message, focus on the field and Ok False. Only when
    ''' every check passes and Is_Older finds no duplicate is the row written; a runtime error jumps
    ''' to S_Save_Err. Open_Net and Close_Net bracket the work on both the normal path and the error
    ''' path.
    ''' </summary>
    Private Sub S_Save()
        On Error GoTo S_Save_Err
        Open_Net()
        Dim Lin As Boolean

        ' A blank code is generated under the chosen parent, or under tCodeR when no parent is
        ' entered.
        If SCode.Text.Trim = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_B")
        ElseIf SCode.Text.Trim = "" And CodeR.Text <> "" Then
            SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_B")
        End If


        If DatabaseType = 0 Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = '" & SqlText(LCode) & "'"
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            ' Lin True means no child rows. For a new card LCode is empty, so this looks for rows
            ' with an empty parent code; the checks that use Lin also require LNoName or a
            ' non-empty LCode.
            Lin = Not GDR.HasRows
            GDR.Close()
        ElseIf DatabaseType = 1 Then
            AccessCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = '" & SqlText(LCode) & "'"
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            Lin = Not AccessDR.HasRows
            AccessDR.Close()
        ElseIf DatabaseType = 2 Then
            MySQLCmd.CommandText = "SELECT * FROM ACC_B Where CodeR = '" & SqlText(LCode) & "'"
            MyDR = MySQLCmd.ExecuteReader
            MyDR.Read()
            Lin = Not MyDR.HasRows
            MyDR.Close()
        End If

        ' The rules in order are: a name, a currency, a parent for a sub record, a parent that
        ' SCode_TextChanged could resolve (NameR filled), no switch of a parent with children to
        ' sub, and no switch of a sub with movements to main.
        If SName.Text.Trim = "" Then
            If Me.Tag = "Project" Then
                MsgBox("Type project name !", MsgBoxStyle.Exclamation, STitle)
            ElseIf Me.Tag = "Customer" Then
                MsgBox("Type customer name !", MsgBoxStyle.Exclamation, STitle)
            End If
            SName.Focus() : Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox("Type the currency name !", MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus() : Ok = False
        ElseIf Option2.Checked And CodeR.Text = "" Then
            If Me.Tag = "Project" Then
                MsgBox("You may not enter the sub-project without the main-project !", MsgBoxStyle.Exclamation, STitle)
            ElseIf Me.Tag = "Customer" Then
                MsgBox("You may not enter the sub-customer without the main-customer !", MsgBoxStyle.Exclamation, STitle)
            End If
            NameR.Focus() : Ok = False
        ElseIf CodeR.Text <> "" And NameR.Text = "" Then
            If Me.Tag = "Project" Then
                MsgBox("Either the main project does not exist, or is not appropriate for the current project !", MsgBoxStyle.Exclamation, STitle)
            ElseIf Me.Tag = "Customer" Then
                MsgBox("Either the main customer does not exist, or is not appropriate for the current customer !", MsgBoxStyle.Exclamation, STitle)
            End If
            CodeR.Focus() : Ok = False
        ElseIf Option2.Checked And Not Lin And LNoName Then
            If Me.Tag = "Project" Then
                MsgBox("You can not edit the type of project for the existence of the projects of a subsidiary !", MsgBoxStyle.Exclamation, STitle)
            ElseIf Me.Tag = "Customer" Then
                MsgBox("You can not edit the type of customer for the existence of the customers of a subsidiary !", MsgBoxStyle.Exclamation, STitle)
            End If
            SName.Focus() : Ok = False
        ElseIf Option1.Checked And Not LNoName And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            If Me.Tag = "Project" Then
                MsgBox("You can not edit the type of project for the existence of the movement of a calculation !", MsgBoxStyle.Exclamation, STitle)
            ElseIf Me.Tag = "Customer" Then
                MsgBox("You can not edit the type of customer for the existence of the movement of a calculation !", MsgBoxStyle.Exclamation, STitle)
            End If
            SName.Focus() : Ok = False
        Else
            ' Is_Older resets Ok and Oky1, so earlier values do not carry into this decision.
            Is_Older()

            If Ok And Oky1 Then
                ' A new card first gets an empty row and its Number from Add_Rec_Empty; every
                ' field is then written by one UPDATE keyed on that Number.
                If NumRec = 0 Then
                    NumRec = Add_Rec_Empty(19, "ACC_B")
                End If

                ' Children of a main record still point at the old code, so their CodeR and NameR
                ' are switched to the new code and name before the record itself is updated.
                If Option1.Checked And Not Lin And LCode <> "" Then
                    Data_UpDate("ACC_B", "[NameR] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(SCode.Text) & "'", " Where [CodeR] = '" & SqlText(LCode) & "'")
                End If

                ' The main/sub choice is stored both as the Boolean NoName and as text in SNoName
                ' and SNoNameE.
                If Option1.Checked Then SNoName = "رئيسي"
                If Option2.Checked Then SNoName = "فرعي"

                ' SRased is derived from SRasedE by To_Arabic, and LastDate is today's date in
                ' S_Date format. Numbers pass through Val, so text that does not start with a
                ' number is saved as 0.
                Data_UpDate("ACC_B", "[Code] = '" & SqlText(SCode.Text) & "', [Name] = '" & SqlText(SName.Text) & "', [CodeR] = '" & SqlText(CodeR.Text) & "', [NameR] = '" & SqlText(NameR.Text) & "', [Mos] = " & Mos & ", [NoName] = " & Change_To_String(Option1.Checked) & ", [SNoName] = '" & SqlText(SNoName) & "', [SNoNameE] = '" & SqlText(To_English(SNoName)) & "', [Rased] = " & Val(Rased.Text) & ", [SRasedE] = '" & SqlText(SRasedE.Text) & "', [SRased] = '" & SqlText(To_Arabic(SRasedE.Text)) & "', [FRased] = " & Val(FRased.Text) & ", [Money] = '" & SqlText(SMoney.Text) & "', [RMoney] = '" & SqlText(RMoney.Text) & "', [KindR] = '" & SqlText(KindR.Text) & "', [Note] = '" & SqlText(Note.Text) & "', [Nationality] = '" & SqlText(Nationality.Text) & "', [Phone1] = '" & SqlText(Phone1.Text) & "', [Phone2] = '" & SqlText(Phone2.Text) & "', [Phone3] = '" & SqlText(Phone3.Text) & "', [Fax] = '" & SqlText(Fax.Text) & "', [Identity] = '" & SqlText(Identity.Text) & "', [Addr1] = '" & SqlText(Addr1.Text) & "', [Addr2] = '" & SqlText(Addr2.Text) & "', [Addr3] = '" & SqlText(Addr3.Text) & "', [Addr4] = '" & SqlText(Addr4.Text) & "', [Addr5] = '" & SqlText(Addr5.Text) & "', [Addr6] = '" & SqlText(Addr6.Text) & "', [UserName] = '" & SqlText(Users_UserName) & "', [LastDate] = '" & Format(Now.Date, S_Date) & "'", " Where [Number] = " & NumRec)

                ' Is_Save(1) is a shared flag set on each successful save.
                Is_Save(1) = True

                ' Only an existing record (LCode not empty) whose code or name changed needs this.
                ' The six tables keep their own copies in CCode and Customer, matched by
                ' NCustomer, and rows with an empty CCode are left alone.
                If LCode <> "" And (LCode <> SCode.Text Or LName <> SName.Text) Then
                    Data_UpDate("ACC_E", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("ACC_K", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)

                    Data_UpDate("Stock_F", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Stock_L", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)

                    Data_UpDate("Emp_A", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                    Data_UpDate("Emp_C", "[CCode] = '" & SqlText(SCode.Text) & "', [Customer] = '" & SqlText(SName.Text) & "'", " Where [CCode] <> '' And [NCustomer] = " & NumRec)
                End If

                ' The saved values become the new baseline, so a second save without changes skips
                ' the dependent-table updates.
                SCode.Focus() : LCode = SCode.Text : LName = SName.Text : LNoName = Option1.Checked

                Majed()
            ElseIf Not Ok Then
                If Me.Tag = "Project" Then
                    MsgBox("Job number entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                ElseIf Me.Tag = "Customer" Then
                    MsgBox("Customer code entry already exists, will be changed automatically, save again !", MsgBoxStyle.Exclamation, STitle)
                End If

                ' After a code clash, a fresh code is proposed under the parent (or under tCodeR),
                ' and the user must save again.
                SCode.Text = Read_SCode(If(CodeR.Text <> "", CodeR.Text, tCodeR), "", "", "", True, "ACC_B") : SCode.Focus() : Ok = False
            ElseIf Not Oky1 Then
                MsgBox("Barcode entry already exists !", MsgBoxStyle.Exclamation, STitle)
                Nationality.Focus() : Ok = False
            End If
        End If

        Close_Net()
        Exit Sub
' Any error in the save ends here with Ok False, so CmdNew and CmdExit do not go on to clear or
' close the card.
S_Save_Err:
        Ok = False
        MsgBox(Err.Description, MsgBoxStyle.Critical, STitle)
        Close_Net()
    End Sub

    ''' <summary>
    ''' Starts a new card. If saving is allowed and Users_Check(0) holds, the user is asked first:
    ''' Yes saves, No discards and Cancel stays on the current card. The new card keeps the current
    ''' parent, type and currency because Fill_Card is called with False.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True

        If CmdSave.Enabled And Users_Check(0) Then
            ' Question plus OkCancel plus AbortRetryIgnore adds up to the YesNoCancel button set,
            ' so the result is 6 for Yes, 7 for No and 2 for Cancel; it is held in T_NumRec, the
            ' same shared variable Load reads as a record number.
            T_NumRec = MsgBox(LMessage(18), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)

            If T_NumRec = 2 Then Exit Sub
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
        End If

        ' Ok is still True when the user chose No, and False only when S_Save failed, in which
        ' case the current card stays.
        If Ok Then
            New_Edit(1) = True
            ' The current parent becomes the default parent for the new card.
            tCodeR = CodeR.Text

            NumRec = 0
            Fill_Card(False)
            SCode.Focus()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub CmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSave.Click
        Me.Cursor = Cursors.WaitCursor
        S_Save()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Passes this card's code to FrmAAE7 through the shared tCode; Users_Check(10) decides between
    ''' a modeless and a modal window.
    ''' </summary>
    Private Sub CmdMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMove.Click
        Dim F As New FrmAAE7
        tCode = SCode.Text
        If Users_Check(10) Then F.Show(Me) Else F.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Uses the same Yes/No/Cancel prompt as CmdNew; the form closes unless the user cancels or the
    ''' save fails.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            T_NumRec = MsgBox(LMessage(17), MsgBoxStyle.Question + MsgBoxStyle.OkCancel + MsgBoxStyle.AbortRetryIgnore, STitle)
            If T_NumRec = 2 Then Exit Sub
            Ok = True
            Me.Cursor = Cursors.WaitCursor
            If T_NumRec = 6 Then S_Save()
            Me.Cursor = Cursors.Default
            If Ok Then Me.Close()
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Shortcut keys work by focusing a button and sending Enter: Escape exits, F9 starts a new
    ''' card and F10 saves, the last two only while their button is enabled.
    ''' </summary>
    Private Sub FrmANE5_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            CmdExit.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F9 And CmdNew.Enabled Then
            CmdNew.Focus()
            SendKeys.Send("{Enter}")
        ElseIf e.KeyCode = Keys.F10 And CmdSave.Enabled Then
            CmdSave.Focus()
            SendKeys.Send("{Enter}")
        End If
    End Sub
    ''' <summary>
    ''' The lists are filled before Fill_Card, and FillDataSetAndView runs after Fill_Card has
    ''' cleared DS.
    ''' </summary>
    Private Sub FrmANE5_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Read_Money(SMoney, RMoney, SolM)
        Read_Ras(KindR)

        Read_Text_Where(Addr1, "ACC_B", "Addr1", " Where Allow = 0") : Read_Text_Where(Addr2, "ACC_B", "Addr2", " Where Allow = 0") : Read_Text_Where(Addr3, "ACC_B", "Addr3", " Where Allow = 0") : Read_Text_Where(Addr4, "ACC_B", "Addr4", " Where Allow = 0")

        ' The caller passes the record number to open in the shared T_NumRec; 0 opens a new card
        ' and also hides the browse bar.
        NumRec = T_NumRec

        Fill_Card(True)

        FillDataSetAndView()
        ShowPosition()

    End Sub

    ''' <summary>
    ''' Runs on every change of SName, SCode or CodeR and resolves the parent. It reads the row
    ''' whose Code equals CodeR and accepts it only if that row is a main record and SCode is longer
    ''' than CodeR and starts with it. When accepted, NameR shows the parent name and Mos becomes
    ''' the parent's level plus one; otherwise NameR is cleared and Mos is 1. The caption is rebuilt
    ''' each time from the current user and today's date.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, SCode.TextChanged, CodeR.TextChanged
        On Error Resume Next
        Dim TDS As New DataSet()
        ' Local adapters and a local DataSet keep this lookup, which also fires in the middle of
        ' Fill_Card, away from DS.
        Dim Adapt As New SqlClient.SqlDataAdapter()
        Dim AAdapt As New OleDb.OleDbDataAdapter()
        Dim MAdapt As New MySqlDataAdapter

        If SCode.Text <> "" And CodeR.Text <> "" Then
            If DatabaseType = 0 Then
                Adapt = New SqlClient.SqlDataAdapter("Select * From [ACC_B] Where [Code] = '" & SqlText(CodeR.Text) & "'", GSQLConnection)
                Adapt.Fill(TDS, "ACC_B") : Adapt.Dispose()
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDb.OleDbDataAdapter("Select * From [ACC_B] Where [Code] = '" & SqlText(CodeR.Text) & "'", AccessConnection)
                AAdapt.Fill(TDS, "ACC_B") : AAdapt.Dispose()
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter("Select * From ACC_B Where Code = '" & SqlText(CodeR.Text) & "'", MySQLConnection)
                MAdapt.Fill(TDS, "ACC_B") : MAdapt.Dispose()
            End If

            Dim RecM As String

            ' Example: CodeR "12" and SCode "1205" give RecM "12", a match, so a parent at level 1
            ' makes this record level 2. SCode "12" fails because it is not longer than CodeR, and
            ' "1305" fails the prefix test.
            RecM = Mid(SCode.Text, 1, Len(CodeR.Text))

            If TDS.Tables("ACC_B").Rows.Count > 0 Then
                ' NoName arrives as text and is converted to Boolean for the And.
                If TDS.Tables("ACC_B").Rows(0).Item("Code").ToString = CodeR.Text And TDS.Tables("ACC_B").Rows(0).Item("NoName").ToString And Len(SCode.Text) > Len(CodeR.Text) And RecM = CodeR.Text Then
                    NameR.Text = TDS.Tables("ACC_B").Rows(0).Item("Name").ToString
                    Mos = Val(TDS.Tables("ACC_B").Rows(0).Item("Mos").ToString) + 1

                    If Me.Tag = "Project" Then
                        Me.Text = "Project Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                    Else
                        If Me.Tag = "Customer" Then
                            Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                        End If
                    End If
                Else
                    NameR.Text = ""
                    Mos = 1

                    If Me.Tag = "Project" Then
                        Me.Text = "Project Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                    Else
                        If Me.Tag = "Customer" Then
                            Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                        End If
                    End If
                End If
            Else
                NameR.Text = ""
                Mos = 1

                If Me.Tag = "Project" Then
                    Me.Text = "Project Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                Else
                    If Me.Tag = "Customer" Then
                        Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                    End If
                End If
            End If

            TDS.Clear()
        Else
            ' With either code empty there is no parent to look up.
            NameR.Text = ""
            Mos = 1

            If Me.Tag = "Project" Then
                Me.Text = "Project Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
            Else
                If Me.Tag = "Customer" Then
                    Me.Text = "Customer Card - Level " & Mos & " / " & Users_UserName & " - " & Format(Now.Date, R_Date)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the hidden RMoney and SolM lists on the same index as SMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        RMoney.SelectedIndex = SMoney.SelectedIndex

        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    ''' <summary>
    ''' Enter moves to the next control, as Tab does.
    ''' </summary>
    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SName.KeyDown, SCode.KeyDown, Identity.KeyDown, CodeR.KeyDown, KindR.KeyDown, Addr4.KeyDown, Addr3.KeyDown, Addr2.KeyDown, Addr1.KeyDown, Phone3.KeyDown, Phone2.KeyDown, Phone1.KeyDown, Fax.KeyDown, Option2.KeyDown, Option1.KeyDown, SMoney.KeyDown, Nationality.KeyDown, Addr6.KeyDown, Addr5.KeyDown
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")
    End Sub

    ''' <summary>
    ''' FRased accepts only backspace (8), minus (45), period (46) and digits (48 to 57); any other
    ''' key is swallowed by setting Handled.
    ''' </summary>
    Private Sub FRased_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FRased.KeyPress
        If Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Typed apostrophes are dropped in these boxes; pasted text can still contain them and goes
    ''' through SqlText when saved.
    ''' </summary>
    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SName.KeyPress, SCode.KeyPress, Phone1.KeyPress, Phone2.KeyPress, Phone3.KeyPress, Note.KeyPress, Identity.KeyPress, Fax.KeyPress, CodeR.KeyPress, Nationality.KeyPress, Addr6.KeyPress, Addr5.KeyPress, Addr4.KeyPress, Addr3.KeyPress, Addr2.KeyPress, Addr1.KeyPress
        If e.KeyChar = "'" Then e.Handled = True
    End Sub

    ''' <summary>
    ''' The closing balance is |FRased + Maden − Daen| rounded to Users_Digits, with the sign shown
    ''' as Debit or Credit. Example: FRased 100, Maden 50 and Daen 200 give −50, so Rased shows 50
    ''' and SRasedE shows "Credit"; a result that rounds to 0 shows 0 and an empty label.
    ''' </summary>
    Private Sub FRased_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FRased.TextChanged
        Rased.Text = Math.Round(Math.Abs((Val(FRased.Text) + Val(Maden.Text)) - Val(Daen.Text)), Users_Digits)

        If Math.Round((Val(FRased.Text) + Val(Maden.Text)) - Val(Daen.Text), Users_Digits) > 0 Then
            SRasedE.Text = "Debit"
        ElseIf Math.Round((Val(FRased.Text) + Val(Maden.Text)) - Val(Daen.Text), Users_Digits) < 0 Then
            SRasedE.Text = "Credit"
        Else
            Rased.Text = 0
            SRasedE.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds the browse list, called from Load. For a saved record it runs GSearch(2), or a
    ''' default query of all rows with Allow = 0 plus SSP(0) ordered by Code, stores each Number in
    ''' Id_Number and selects the current record's position. For a new card the browse bar is
    ''' hidden.
    ''' </summary>
    Private Sub FillDataSetAndView()
        On Error Resume Next
        Dim I As Integer, P As Integer

        P = 0

        If NumRec <> 0 Then
            Id_Number.Sorted = False

            ' GSearch(2) is shared, so a search run elsewhere decides which records are browsed
            ' here; the default is written back into it.
            If GSearch(2) = "" Then GSearch(2) = "SELECT Number FROM ACC_B Where Allow = 0" & SSP(0) & " Order By Code"

            If DatabaseType = 0 Then
                Adapt = New SqlClient.SqlDataAdapter(GSearch(2), GSQLConnection)
                Adapt.Fill(DS, "ACC_B") : Adapt.Dispose()
            ElseIf DatabaseType = 1 Then
                AAdapt = New OleDb.OleDbDataAdapter(GSearch(2), AccessConnection)
                AAdapt.Fill(DS, "ACC_B") : AAdapt.Dispose()
            ElseIf DatabaseType = 2 Then
                MAdapt = New MySqlDataAdapter(GSearch(2), MySQLConnection)
                MAdapt.Fill(DS, "ACC_B") : MAdapt.Dispose()
            End If

            ' P stays 0 if the current record is not in the result, so the position then shows the
            ' first row.
            For I = 0 To DS.Tables("ACC_B").Rows.Count - 1
                Id_Number.Items.Add(DS.Tables("ACC_B").Rows(I).Item("Number").ToString)
                If NumRec = DS.Tables("ACC_B").Rows(I).Item("Number").ToString Then
                    P = I
                End If
            Next

            ' The numbers now live in Id_Number, so the rows are cleared for the next Fill_Card.
            DS.Clear()

            ' Selecting P sets the position that ShowPosition reports.
            Id_Number.SelectedIndex = P
        Else
            FlowLayoutPanel1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the one-based position; index 2 in a list of 10 gives "3  Of  10".
    ''' </summary>
    Private Sub ShowPosition()
        SFindText.Text = (Id_Number.SelectedIndex + 1) & "  Of  " & Id_Number.Items.Count
    End Sub

    ''' <summary>
    ''' Each move selects a new index, shows it, takes NumRec from the selected number and reloads
    ''' the card; moving does not prompt to save the current card.
    ''' </summary>
    Private Sub MoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveFirst.Click
        Id_Number.SelectedIndex = 0
        ShowPosition()
        NumRec = Id_Number.Text

        Fill_Card(True)
    End Sub

    Private Sub MovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MovePrevious.Click
        ' Previous and Next stop at the ends of the list and do not wrap around.
        If Id_Number.SelectedIndex > 0 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex - 1
            ShowPosition()
            NumRec = Id_Number.Text

            Fill_Card(True)
        End If
    End Sub

    Private Sub MoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveNext.Click
        If Id_Number.SelectedIndex < Id_Number.Items.Count - 1 Then
            Id_Number.SelectedIndex = Id_Number.SelectedIndex + 1
            ShowPosition()
            NumRec = Id_Number.Text

            Fill_Card(True)
        End If
    End Sub

    Private Sub MoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MoveLast.Click
        Id_Number.SelectedIndex = Id_Number.Items.Count - 1
        ShowPosition()
        NumRec = Id_Number.Text

        Fill_Card(True)
    End Sub
End Class
