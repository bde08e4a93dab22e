Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class FrmAN5
    ''' <summary>
    ''' Shared by every call to Fill_Card. Each call fills table "ACC_B" in it and then clears it,
    ''' so the next load reads Rows(0) from its own fill and not from a row left over by an earlier
    ''' record.
    ''' </summary>
    Dim DS As New DataSet
    ''' <summary>
    ''' Mos is the level shown in the title and written to [Mos] on save. It starts at 1. Fill_Card
    ''' sets it from the loaded row or increments it for a new card, and SCode_TextChanged sets it
    ''' to the parent row's Mos + 1, or back to 1 when there is no valid parent.
    ''' </summary>
    Dim Mos As Byte = 1
    ''' <summary>
    ''' NumRec is the [Number] of the record on the card, and 0 means the card is not stored yet.
    ''' S_Save then creates the row with Add_Rec_Empty and keeps the returned number, so later saves
    ''' update that same row.
    ''' </summary>
    Dim NumRec As Long = 0
    ''' <summary>
    ''' Ok carries results between methods. Is_Older sets it, S_Save sets it to False on any failed
    ''' check or write, and CmdNew_Click and CmdExit_Click read it after S_Save to decide whether to
    ''' go on.
    ''' </summary>
    Dim Ok As Boolean

    ''' <summary>
    ''' Holds the NoName flag as last loaded or saved, not the current option buttons. S_Save
    ''' compares the two to detect a change of customer type.
    ''' </summary>
    Dim LNoName As Boolean
    '---------------
    Dim RMoney As New ListBox
    Dim SolM As New ListBox

    ''' <summary>
    ''' LCode is the code as stored, set on load and after each successful save, and empty for a new
    ''' card. S_Save uses it to find child rows by [CodeR] and to decide whether linked tables need
    ''' the new code.
    ''' </summary>
    Dim LCode As String

    Dim SNoName As String

    Dim Adapt As New SqlDataAdapter
    Dim AAdapt As New OleDbDataAdapter

    ''' <summary>
    ''' With MR True the header fields (code, name, parent, type, KindR, currency) are reset as
    ''' well. With False they keep their current values and only the detail fields are cleared. The
    ''' method then loads row NumRec; if no row is found, it sets up a new card under the parent
    ''' code held in tCodeR.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        ' With Resume Next, a failing line is skipped. A conversion that fails while loading
        ' therefore leaves that control at the reset value above instead of stopping the load.
        On Error Resume Next
        If MR Then
            SCode.Text = ""
            SName.Text = ""
            Mos = 1

            CodeR.Text = ""
            NameR.Text = ""

            KindR.Text = ""
            Option1.Checked = False
            Option2.Checked = True

            SMoney.Text = Users_Money
        End If
        Identity.Text = ""
        Fax.Text = ""
        Note.Text = ""

        Nationality.Text = ""
        LCode = ""
        LNoName = False

        SRased.Text = ""
        Maden.Text = 0
        Daen.Text = 0
        Rased.Text = 0
        FRased.Text = 0

        Addr1.Text = ""
        Addr2.Text = ""
        Addr3.Text = ""
        Addr4.Text = ""
        Addr5.Text = ""
        Addr6.Text = ""

        Phone1.Text = ""
        Phone2.Text = ""
        Phone3.Text = ""

        ' DatabaseType selects the SQL Server connection or the OleDb connection. Both paths fill
        ' the same table name, so the code that follows serves both.
        If DatabaseType Then
            Adapt = New SqlDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NumRec, GSQLConnection)
            Adapt.Fill(DS, "ACC_B")
        Else
            AAdapt = New OleDbDataAdapter("SELECT * FROM ACC_B Where [Number] = " & NumRec, AccessConnection)
            AAdapt.Fill(DS, "ACC_B")
        End If

        If DS.Tables("ACC_B").Rows.Count > 0 Then
            ' Mos is a Byte, so the column text is converted implicitly. A value outside 0–255
            ' raises an error, which Resume Next skips, leaving Mos unchanged.
            Mos = DS.Tables("ACC_B").Rows(0).Item("Mos").ToString

            LCode = DS.Tables("ACC_B").Rows(0).Item("Code").ToString

            SName.Text = DS.Tables("ACC_B").Rows(0).Item("Name").ToString
            SCode.Text = DS.Tables("ACC_B").Rows(0).Item("Code").ToString

            LNoName = DS.Tables("ACC_B").Rows(0).Item("NoName").ToString


            ' The column text is converted to Boolean, and the two option buttons are always set
            ' as an opposite pair.
            If DS.Tables("ACC_B").Rows(0).Item("NoName").ToString Then
                Option1.Checked = True
                Option2.Checked = False
            Else
                Option2.Checked = True
                Option1.Checked = False
            End If

            ' tCodeR keeps the loaded parent code. CmdNew_Click and S_Save use it later to place a
            ' new or re-coded card under the same parent.
            tCodeR = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString
            NameR.Text = DS.Tables("ACC_B").Rows(0).Item("NameR").ToString
            CodeR.Text = DS.Tables("ACC_B").Rows(0).Item("CodeR").ToString

            SMoney.Text = DS.Tables("ACC_B").Rows(0).Item("Money").ToString
            KindR.Text = DS.Tables("ACC_B").Rows(0).Item("KindR").ToString

            Maden.Text = DS.Tables("ACC_B").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_B").Rows(0).Item("Daen").ToString
            Rased.Text = DS.Tables("ACC_B").Rows(0).Item("Rased").ToString
            FRased.Text = DS.Tables("ACC_B").Rows(0).Item("FRased").ToString
            SRased.Text = DS.Tables("ACC_B").Rows(0).Item("SRased").ToString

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

            ' If LastDate is empty or not a date, CDate fails and the whole assignment is skipped,
            ' so the title keeps its previous text.
            Me.Text = "بطاقة زبون - المستوى " & "" & Mos & " / " & _
                      DS.Tables("ACC_B").Rows(0).Item("UserName").ToString & _
                     " - " & Format(CDate(DS.Tables("ACC_B").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' No stored row (NumRec 0 or not found): new card. Assigning CodeR.Text and then
            ' SCode.Text raises SCode_TextChanged, which recomputes Mos from the parent row
            ' whenever the text actually changes. The increment below can therefore be overwritten
            ' by that handler.
            CodeR.Text = tCodeR

            Mos = Mos + 1

            ' Proposes the next free code under tCodeR, using the current currency and the
            ' main/sub choice.
            SCode.Text = Read_SCode(tCodeR, "", SMoney.Text, "", Option1.Checked, "ACC_B")
        End If

        DS.Clear()

        ' Button states depend on NumRec, so they are refreshed after every load.
        Majed()
    End Sub

    ''' <summary>
    ''' Sets button availability and balance visibility from permission checks. Move is only offered
    ''' for a stored record (NumRec &gt; 0), because FrmAA7 receives this card's code.
    ''' </summary>
    Private Sub Majed()
        CmdSave.Enabled = New_Edit(1)
        CmdNew.Enabled = Users_CheckL(3)

        If NumRec > 0 Then
            CmdMove.Enabled = Users_CheckL(153)
        Else
            CmdMove.Enabled = False
        End If

        Maden.Visible = Users_CheckL(6)
        Daen.Visible = Users_CheckL(6)
        Rased.Visible = Users_CheckL(6)
        SRased.Visible = Users_CheckL(6)
    End Sub

    ''' <summary>
    ''' Sets Ok True when no row has SCode's code or the first matching row is this record itself.
    ''' Only the first row read is checked. Example: NumRec 12 and the code is found on Number 12
    ''' gives Ok = True; found on Number 15 gives Ok = False.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        If DatabaseType Then
            GSQLCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = @Code"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@Code", SCode.Text)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()

            If Not GDR.HasRows Then
                Ok = True
            Else
                If GDR("Number") = NumRec Then
                    Ok = True
                ElseIf GDR("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            AccessCmd.CommandText = "Select [Number] From [ACC_B] Where [Code] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("?", SCode.Text)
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
            AccessCmd.Parameters.Clear()
        End If
    End Sub

    Private Sub S_Save()
        On Error Resume Next
        ' An empty code is generated before checks run. The parent in CodeR is used if one is
        ' entered, otherwise the remembered tCodeR.
        If SCode.Text.Trim = "" And CodeR.Text = "" Then
            SCode.Text = Read_SCode(tCodeR, "", "", "", True, "ACC_B")
        Else
            If SCode.Text.Trim = "" And CodeR.Text <> "" Then
                SCode.Text = Read_SCode(CodeR.Text, "", "", "", True, "ACC_B")
            End If
        End If
        '---------------------- 
        Dim L2 As Boolean

        ' L2 is True when no row has [CodeR] equal to the stored code LCode, that is, when no
        ' sub-customer points at this record under its saved code.
        If DatabaseType Then
            GSQLCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = @CodeR"
            GSQLCmd.Parameters.Clear()
            GSQLCmd.Parameters.AddWithValue("@CodeR", LCode)
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            L2 = Not GDR.HasRows
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            AccessCmd.CommandText = "SELECT * FROM ACC_B Where [CodeR] = ?"
            AccessCmd.Parameters.Clear()
            AccessCmd.Parameters.AddWithValue("?", LCode)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            L2 = Not AccessDR.HasRows
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
        ' The checks run in this order and only the first failing one is reported. It sets Ok
        ' False and moves focus to the field concerned, and nothing is written.
        If SName.Text.Trim = "" Then
            MsgBox("أدخل إسم الزبون أولاً", MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf SMoney.Text = "" Then
            MsgBox("أدخل العملة المعتمدة أولاً", MsgBoxStyle.Exclamation, STitle)
            SMoney.Focus()
            Ok = False
        ElseIf Option2.Checked = True And CodeR.Text = "" Then
            MsgBox("لا تستطيع إدخال زبون فرعي دون زبون رئيسي", MsgBoxStyle.Exclamation, STitle)
            NameR.Focus()
            Ok = False
        ElseIf CodeR.Text <> "" And NameR.Text = "" Then
            MsgBox("إما الزبون الرئيسي المدخل غير موجود ، أو غير مناسب للزبون الحالي", MsgBoxStyle.Exclamation, STitle)
            CodeR.Focus()
            Ok = False
        ElseIf Option2.Checked = True And L2 = False And LNoName = True Then
            MsgBox("لا تستطيع تعديل نوع الزبون لوجود زبائن فرعية تابعة له", MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
        ElseIf Option1.Checked = True And LNoName = False And (Val(Maden.Text) <> 0 Or Val(Daen.Text) <> 0) Then
            MsgBox("لا تستطيع تعديل نوع الزبون لوجود حركة حسابية له", MsgBoxStyle.Exclamation, STitle)
            SName.Focus()
            Ok = False
        Else
            Call Is_Older()
            If Ok Then
                ' Cleared here so the Err.Number check below reports only failures from the writes
                ' that follow.
                Err.Clear()
                Open_Net()
                If NumRec = 0 Then
                    ' A new card gets its row now, and NumRec keeps the returned number. The
                    ' update below and all later saves then target that row.
                    NumRec = Add_Rec_Empty(19, "ACC_B")
                End If
                '---------------------- 
                If Option1.Checked = True And L2 = False And LCode <> "" Then
                    Update_Rec("ACC_B", "[NameR] = ?, [CodeR] = ?", " Where [CodeR] = ?", SName.Text, SCode.Text, LCode)
                End If
                '---------------------- 
                If Option1.Checked = True Then
                    SNoName = "رئيسي"
                End If

                If Option2.Checked = True Then
                    SNoName = "فرعي"
                End If
                '---------------------- 
                Update_Rec("ACC_B", "[Code] = ?, [Name] = ?, " & _
                            "[CodeR] = ?, [NameR] = ?, [Mos] = " & Mos & ", [NoName] = " & Change_To_String(Option1.Checked) & ", " & _
                            "[SNoName] = ?, [SNoNameE] = ?, " & _
                            "[Rased] = " & Val(Rased.Text) & ", [SRased] = ?, [SRasedE] = ?, [FRased] = " & Val(FRased.Text) & ", " & _
                        "[Money] = ?, [RMoney] = ?, [KindR] = ?, " & _
                        "[Note] = ?, [Nationality] = ?, [Phone1] = ?, [Phone2] = ?, [Phone3] = ?, " & _
                        "[Fax] = ?, [Identity] = ?, [Addr1] = ?, [Addr2] = ?, [Addr3] = ?, " & _
                        "[Addr4] = ?, [Addr5] = ?, [Addr6] = ?, " & _
                        "[UserName] = ?, [LastDate] = '" & Format(Now.Date, S_Date) & "'", _
                        " Where [Number] = " & NumRec, _
                        SCode.Text, SName.Text, CodeR.Text, NameR.Text, SNoName, To_English(SNoName), _
                        SRased.Text, To_English(SRased.Text), SMoney.Text, RMoney.Text, KindR.Text, _
                        Note.Text, Nationality.Text, Phone1.Text, Phone2.Text, Phone3.Text, _
                        Fax.Text, Identity.Text, Addr1.Text, Addr2.Text, Addr3.Text, _
                        Addr4.Text, Addr5.Text, Addr6.Text, Users_UserName)

                ' Any error since Err.Clear stops the save. LCode and LNoName stay unchanged,
                ' although writes that already succeeded (such as the child rename) remain
                ' applied.
                If Err.Number <> 0 Then
                    MsgBox(Err.Description, MsgBoxStyle.Exclamation, STitle)
                    Close_Net()
                    Ok = False
                    Exit Sub
                End If

                Is_Save(1) = True
                '-------------------- 
                If LCode <> "" Then
                    Update_Rec("ACC_E", "[CCode] = ?, [Customer] = ?", " Where [CCode] <> '' And [NCustomer] = " & NumRec, SCode.Text, SName.Text)
                    Update_Rec("ACC_K", "[CCode] = ?, [Customer] = ?", " Where [CCode] <> '' And [NCustomer] = " & NumRec, SCode.Text, SName.Text)

                    Update_Rec("Stock_F", "[CCode] = ?, [Customer] = ?", " Where [CCode] <> '' And [NCustomer] = " & NumRec, SCode.Text, SName.Text)
                    Update_Rec("Stock_L", "[CCode] = ?, [Customer] = ?", " Where [CCode] <> '' And [NCustomer] = " & NumRec, SCode.Text, SName.Text)
                End If
                Close_Net()

                SCode.Focus()
                ' The stored state now matches the card, so the next save compares type and
                ' children against what was just written.
                LCode = SCode.Text
                LNoName = Option1.Checked

                Majed()
            Else
                MsgBox("رمز الزبون المدخل موجود مسبقاً ، سيتم تغييره أوتوماتيكياً ، قم بالحفظ من جديد", MsgBoxStyle.Exclamation, STitle)
                ' On a duplicate code, a fresh code is proposed under the parent and Ok stays
                ' False, so the user has to save again.
                SCode.Text = Read_SCode(If(CodeR.Text <> "", CodeR.Text, tCodeR), "", "", "", True, "ACC_B")
                SCode.Focus()
                Ok = False
            End If
        End If
    End Sub

    Private Sub Update_Rec(ByVal STable As String, ByVal SSet As String, ByVal SWhere As String, ByVal ParamArray Values() As Object)
        Dim Parts() As String = ("UPDATE [" & STable & "] SET " & SSet & SWhere).Split("?"c)
        If DatabaseType Then
            Dim Sql As New System.Text.StringBuilder(Parts(0))
            GSQLCmd.Parameters.Clear()
            For I As Integer = 1 To Parts.Length - 1
                Sql.Append("@P" & I).Append(Parts(I))
                GSQLCmd.Parameters.AddWithValue("@P" & I, If(Values(I - 1), ""))
            Next
            GSQLCmd.CommandText = Sql.ToString
            GSQLCmd.ExecuteNonQuery()
            GSQLCmd.Parameters.Clear()
        Else
            ' OleDb parameters are positional, so the parts are rejoined with "?" unchanged and
            ' the values are added in the same order.
            AccessCmd.CommandText = String.Join("?", Parts)
            AccessCmd.Parameters.Clear()
            For I As Integer = 0 To Values.Length - 1
                AccessCmd.Parameters.AddWithValue("?", If(Values(I), ""))
            Next
            AccessCmd.ExecuteNonQuery()
            AccessCmd.Parameters.Clear()
        End If
    End Sub

    ''' <summary>
    ''' If saving is possible and Users_Check(0) holds, the user is asked first. Cancel aborts, Yes
    ''' saves and continues only if Ok stays True, and No continues without saving. The new card
    ''' keeps the current parent through tCodeR. Fill_Card(False) keeps the name, currency and type,
    ''' clears the rest, and with NumRec 0 proposes a new code.
    ''' </summary>
    Private Sub CmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNew.Click
        Ok = True
        If CmdSave.Enabled And Users_Check(0) Then
            T_NumRec = MsgBox("هل تريد حفظ بطاقة الزبون قبل إنشاء بطاقة زبون جديدة ؟", _
            MsgBoxStyle.Question + MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
                If T_NumRec = MsgBoxResult.Yes Then
                    S_Save()
                End If
            End If
        End If

        If Ok Then
            New_Edit(1) = True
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
    ''' The card's code is handed to FrmAA7 through tCode. Users_Check(10) decides whether that form
    ''' opens modeless or modal.
    ''' </summary>
    Private Sub CmdMove_Click(sender As System.Object, e As System.EventArgs) Handles CmdMove.Click
        Dim FCMoveU As New FrmAA7
        tCode = SCode.Text

        If Users_Check(10) Then
            FCMoveU.Show(Me)
        Else
            FCMoveU.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Works like CmdNew_Click: the form closes after No, or after Yes only if S_Save leaves Ok
    ''' True. Without save rights or the check, it closes at once.
    ''' </summary>
    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        If CmdSave.Enabled And Users_Check(3) Then
            T_NumRec = MsgBox("هل تريد حفظ بطاقة الزبون قبل الإغلاق ؟", MsgBoxStyle.Question + _
                               MsgBoxStyle.YesNoCancel, STitle)
            If T_NumRec = MsgBoxResult.Cancel Then
                Exit Sub
            Else
                Ok = True
                Me.Cursor = Cursors.WaitCursor

                If T_NumRec = MsgBoxResult.Yes Then
                    S_Save()
                End If

                Me.Cursor = Cursors.Default

                If Ok Then
                    Me.Close()
                End If
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Shortcuts reuse the buttons' click handlers by focusing the button and sending Enter: Esc
    ''' for exit, F9 for new and F10 for save. F9 and F10 only act while their button is enabled.
    ''' </summary>
    Private Sub FrmAN2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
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
    ''' The lists and suggestion sources are filled before Fill_Card, so loaded values such as the
    ''' currency and KindR have items to match. NumRec comes from T_NumRec, set before the form
    ''' opens.
    ''' </summary>
    Private Sub FrmAN2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Read_Money(SMoney, RMoney, SolM)
        Call Read_Ras(KindR)
        Call Read_Text(Addr1, "ACC_B", "Addr1")
        Call Read_Text(Addr2, "ACC_B", "Addr2")
        Call Read_Text(Addr3, "ACC_B", "Addr3")
        Call Read_Text(Addr4, "ACC_B", "Addr4")
        Call Read_Text(Nationality, "ACC_B", "Nationality")

        NumRec = T_NumRec

        Fill_Card(True)
    End Sub

    ''' <summary>
    ''' Runs when the name, code or parent code changes. A parent is accepted only if its row has
    ''' exactly the code in CodeR, is a main record (NoName True), and SCode is longer than CodeR
    ''' and starts with it. Example: CodeR "12" and SCode "1205" give Code_S "12", so the parent is
    ''' accepted. CodeR "12" and SCode "12" fail the length test, so NameR is cleared and Mos
    ''' becomes 1.
    ''' </summary>
    Private Sub SCode_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SName.TextChanged, CodeR.TextChanged, SCode.TextChanged
        On Error Resume Next
        Dim DSCode As New DataSet
        Dim Adapter As New SqlDataAdapter
        Dim AAdapter As New OleDbDataAdapter

        If SCode.Text <> "" And CodeR.Text <> "" Then
            If DatabaseType Then
                Adapter = New SqlDataAdapter("Select * From [ACC_B] Where [Code] = @Code", GSQLConnection)
                Adapter.SelectCommand.Parameters.AddWithValue("@Code", CodeR.Text)
                Adapter.Fill(DSCode, "ACC_B")
                Adapter.Dispose()
            Else
                AAdapter = New OleDbDataAdapter("Select * From [ACC_B] Where [Code] = ?", AccessConnection)
                AAdapter.SelectCommand.Parameters.AddWithValue("?", CodeR.Text)
                AAdapter.Fill(DSCode, "ACC_B")
                AAdapter.Dispose()
            End If

            ' Mid takes the first Len(CodeR) characters of SCode. If SCode is shorter, it returns
            ' all of SCode, which the length test then rejects.
            Dim Code_S As String = Mid(SCode.Text, 1, Len(CodeR.Text))

            If DSCode.Tables("ACC_B").Rows.Count > 0 Then
                If DSCode.Tables("ACC_B").Rows(0).Item("Code").ToString = CodeR.Text _
                And DSCode.Tables("ACC_B").Rows(0).Item("NoName").ToString = True _
                And Len(SCode.Text) > Len(CodeR.Text) And Code_S = CodeR.Text Then
                    NameR.Text = DSCode.Tables("ACC_B").Rows(0).Item("Name").ToString

                    Mos = Val(DSCode.Tables("ACC_B").Rows(0).Item("Mos").ToString) + 1

                    Me.Text = "بطاقة زبون - المستوى " & "" & Mos & " / " & Users_UserName & " - " & _
                                  Format(Now.Date, R_Date)
                Else
                    NameR.Text = ""
                    Mos = 1

                    Me.Text = "بطاقة زبون - المستوى " & "" & Mos & " / " & Users_UserName & " - " & _
                                         Format(Now.Date, R_Date)
                End If
            Else
                NameR.Text = ""
                Mos = 1

                Me.Text = "بطاقة زبون - المستوى " & "" & Mos & " / " & Users_UserName & " - " & _
                                                        Format(Now.Date, R_Date)
            End If
            DSCode.Clear()
        Else
            NameR.Text = ""
            Mos = 1

            Me.Text = "بطاقة زبون - المستوى " & "" & Mos & " / " & Users_UserName & " - " & _
                                        Format(Now.Date, R_Date)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the two unseen lists on the same entry as the visible currency box, so their Text
    ''' matches the chosen currency.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged
        RMoney.SelectedIndex = SMoney.SelectedIndex
        SolM.SelectedIndex = SMoney.SelectedIndex
    End Sub

    Private Sub SCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Addr1.KeyDown, Addr2.KeyDown, Addr3.KeyDown, Addr4.KeyDown, Addr5.KeyDown, Addr6.KeyDown, CodeR.KeyDown, Fax.KeyDown, _
        Identity.KeyDown, KindR.KeyDown, Nationality.KeyDown, Option1.KeyDown, Option2.KeyDown, Phone1.KeyDown, Phone2.KeyDown, Phone3.KeyDown, SCode.KeyDown, SMoney.KeyDown, SName.KeyDown
        ' Enter moves to the next control, as Tab would.
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Code boxes accept only backspace (Keys.Back is 8, the backspace character), "-" (45) and
    ''' digits. Keys.D0 to Keys.D9 are 48–57, the same as the characters "0"–"9".
    ''' </summary>
    Private Sub SCode_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CodeR.KeyPress, SCode.KeyPress
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 _
        Or Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the code boxes, plus "." (46) for decimals in the opening balance.
    ''' </summary>
    Private Sub FRased_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles FRased.KeyPress
        If Asc(e.KeyChar) = Keys.Back Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 _
            Or Asc(e.KeyChar) >= Keys.D0 And Asc(e.KeyChar) <= Keys.D9 Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Private Sub SName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Note.KeyPress, Phone1.KeyPress, Phone2.KeyPress, Phone3.KeyPress, _
            SName.KeyPress, Fax.KeyPress, Identity.KeyPress, Addr1.KeyPress, Addr2.KeyPress, Addr3.KeyPress, Addr4.KeyPress, Addr5.KeyPress, Addr6.KeyPress, Nationality.KeyPress
        ' A typed apostrophe is discarded in every free-text box on the card.
        If e.KeyChar = "'" Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Balance = FRased + Maden - Daen, rounded to Users_Digits. Rased shows its absolute value and
    ''' SRased shows the debit or credit label from its sign. Example: 100 + 50 - 200 = -50 gives
    ''' Rased 50 with the credit label. A result of exactly 0 gives Rased 0 and an empty SRased.
    ''' Only FRased changes trigger this recalculation.
    ''' </summary>
    Private Sub FRased_TextChanged(sender As Object, e As System.EventArgs) Handles FRased.TextChanged
        Rased.Text = Math.Round(Math.Abs(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text)), Users_Digits)

        If Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) > 0 Then
            SRased.Text = "مدين"
        ElseIf Math.Round(Val(FRased.Text) + Val(Maden.Text) - Val(Daen.Text), Users_Digits) < 0 Then
            SRased.Text = "دائن"
        Else
            Rased.Text = 0
            SRased.Text = ""
        End If
    End Sub

End Class
