' Sets up this point-of-sale form's screen: captions from text tables, a styled and ordered column
' of action buttons, an optional customer pole display and second screen, and a panel of group
' buttons built from the Stock_W table. Auto_Size calls Read_TInvoices(4) and then C_Labels,
' arranges Panel3's buttons from POS_Rec, then calls Get_Fields. GroupClick, taken from
' POS_Rec.SGroup, is shared with Me_SizeChanged: when it is empty, the grid takes over the group
' area. Read_Groups builds one button per group row and then calls Read_Items for the default
' group.
Imports System.Drawing.Imaging
Imports System.Security.Cryptography
Imports Newtonsoft.Json
Partial Public Class FrmSNA20
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Assigns captions and tooltips by fixed index from TInvoices04 and LCommand, so it relies on
    ''' those arrays being filled first; Auto_Size calls Read_TInvoices(4) just before it.
    ''' </summary>
    Private Sub C_Labels()
        Label22.Text = TInvoices04(28)
        Label11.Text = TInvoices04(7) & " : "
        SP.Text = TInvoices04(22)
        Audit.Text = TInvoices04(23)
        Send.Text = TInvoices04(24)
        RMoney10.Text = TInvoices04(25)
        CmdSearch.Text = TInvoices04(26)
        Option0.Text = TInvoices04(8)
        Option1.Text = TInvoices04(29)
        Option2.Text = TInvoices04(30)
        Option3.Text = TInvoices04(31)
        Label3.Text = TInvoices04(8) & " : "
        Label2.Text = TInvoices04(32) & " : "
        Label6.Text = TInvoices04(33) & " : "
        Label4.Text = TInvoices04(34) & " : "
        Label7.Text = TInvoices04(35) & " : "
        Label10.Text = TInvoices04(3) & " : "
        Label5.Text = TInvoices04(4) & " : "
        Label8.Text = TInvoices04(5) & " : "
        Label20.Text = TInvoices04(36) & " : "
        Label12.Text = TInvoices04(37) & " : "
        Label9.Text = TInvoices04(38) & " : "
        Label18.Text = TInvoices04(9) & " : "
        Label17.Text = TInvoices04(6) & " : "

        Label14.Text = TInvoices04(78) & " : "
        Label13.Text = TInvoices04(79) & " : "
        Label15.Text = TInvoices04(82) & " : "
        EditAC.Text = TInvoices04(39)
        MoveAC.Text = TInvoices04(40)
        CmdImage.Text = LCommand(65)
        ToolTip1.SetToolTip(Label7, LCommand(127))
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))   'Insert
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))     'Copy
        ToolTip1.SetToolTip(CmdCut, LCommand(57))      'Cut
        ToolTip1.SetToolTip(CmdPast, LCommand(58))     'Past
        ToolTip1.SetToolTip(CmdDel, LCommand(59))      'Del 
        ToolTip1.SetToolTip(CmdFind, LCommand(60))     'Find
        ToolTip1.SetToolTip(CmdFields, LCommand(63))   'Fields
        ToolTip1.SetToolTip(CmdRef, LCommand(91))      'Refresh
        ToolTip1.SetToolTip(SolNet, TInvoices04(27))

        NewEdit = New_Edit(18)
    End Sub

    Private Sub Auto_Size()
        ' Each visible button is stacked 44 pixels below the last, starting at 7, so the third
        ' visible button lands at 7 + 88 = 95.
        Dim BtnTop As Integer = 7
        Read_TInvoices(4)
        C_Labels()
        ' When setting 25 is off, the form becomes a normal, resizable window at the screen
        ' origin, sized to the primary monitor less 40 pixels of height.
        If Not POS_Rec.Check(25) Then
            WindowState = FormWindowState.Normal
            FormBorderStyle = FormBorderStyle.Sizable
            MaximizeBox = True
            Me.Top = 0
            Me.Left = 0
            Me.Size = SystemInformation.PrimaryMonitorSize
            Me.Height = Me.Height - 40
        End If
        ' Colour settings are fixed-width text read as red at 0-2, green at 5-7 and blue at 10-12;
        ' for "255; 128; 064" that gives 255, 128, 64. Each part is converted implicitly to an
        ' integer, and a value outside 0-255 makes FromArgb throw.
        Panel0.BackColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
        Label0.ForeColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
        ' For each display position i, finds the slot j whose ButtonsSort value is i, then the
        ' Panel3 button whose Tag is j. With ButtonsSort = {2, 1, ...}, slot 2 is placed first. If
        ' two slots share a sort value, only the lower j is placed for that position.
        For i = 1 To MaxButtons
            For j = 1 To MaxButtons
                If POS_Rec.ButtonsSort(j - 1) = i Then
                    For Each Btn As Button In Panel3.Controls
                        If Btn.Tag = j Then
                            Btn.Visible = POS_Rec.Buttons(j - 1)
                            If Btn.Visible Then
                                ' FirstPrinter keeps the first visible one of CmdPrint1 or
                                ' CmdPrint3 in display order, and only while it is still 0.
                                If (Btn.Name = "CmdPrint1" Or Btn.Name = "CmdPrint3") And FirstPrinter = 0 Then
                                    If Btn.Name = "CmdPrint1" Then
                                        FirstPrinter = 1
                                    Else
                                        FirstPrinter = 3
                                    End If
                                End If
                            End If
                            Btn.Text = POS_Rec.ButtonsText(j - 1)
                            ToolTip1.SetToolTip(Btn, POS_Rec.ButtonsText(j - 1))
                            If POS_Rec.Buttons(j - 1) Then
                                Btn.Top = BtnTop
                                BtnTop = BtnTop + 44
                                ' A one-character shortcut is shown as "ALT+X". Longer shortcut
                                ' text is appended after a dash, and an empty one adds nothing.
                                If Len(POS_Rec.ButtonsShort(j - 1)) = 1 Then
                                    ToolTip1.SetToolTip(Btn, ToolTip1.GetToolTip(Btn) & " ALT+" & POS_Rec.ButtonsShort(j - 1))
                                ElseIf Len(POS_Rec.ButtonsShort(j - 1)) > 1 Then
                                    ToolTip1.SetToolTip(Btn, ToolTip1.GetToolTip(Btn) & " - " & POS_Rec.ButtonsShort(j - 1))
                                End If
                                Btn.ForeColor = Color.FromArgb(POS_Rec.ButtonsFColor(j - 1).Substring(0, 3), POS_Rec.ButtonsFColor(j - 1).Substring(5, 3), POS_Rec.ButtonsFColor(j - 1).Substring(10, 3))
                                Btn.BackColor = Color.FromArgb(POS_Rec.ButtonsBColor(j - 1).Substring(0, 3), POS_Rec.ButtonsBColor(j - 1).Substring(5, 3), POS_Rec.ButtonsBColor(j - 1).Substring(10, 3))
                                Btn.Font = New Font("Tahoma", POS_Rec.ButtonsFSize(j - 1))
                            Else
                                ' Hidden buttons are parked at the top and do not advance BtnTop.
                                Btn.Top = 0
                            End If
                            Exit For
                        End If
                    Next
                    Exit For
                End If
            Next
        Next
        ' Every Panel3 control is widened by 16 pixels only when the stacked buttons fit in the
        ' panel's height.
        If Not Panel3.Height < BtnTop Then
            For Each Ctrl As Control In Panel3.Controls
                Ctrl.Width = Ctrl.Width + 16
            Next
        End If
        Get_Fields()
        GroupClick = POS_Rec.SGroup
        ' With no default group, the group box is hidden and the grid grows leftward into its
        ' space, including the 4-pixel gap.
        If POS_Rec.SGroup = "" Then
            GroupBox1.Visible = False
            DG1.Width = DG1.Width + GroupBox1.Width + 4
            DG1.Left = DG1.Left - GroupBox1.Width - 4
        End If
    End Sub

    ''' <summary>
    ''' Only when there is no default group, the grid is refitted to GroupBox4's top and width, with
    ''' its height taken from GroupBox1 less 8.
    ''' </summary>
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If GroupClick = "" Then
            DG1.Top = GroupBox4.Top + 7
            DG1.Width = GroupBox4.Width - 1
            DG1.Height = GroupBox1.Height - 8
        End If
    End Sub

    Private Sub Open_Pole()
        ' Any failure here, such as a missing or busy port, is skipped. Execution goes on at the
        ' next statement, so the writes after a failed Open also fail silently.
        On Error Resume Next
        If Users_Check(37) And Users_ComPort <> "" Then
            Dim PoleText As String = ""
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate
            ' Parity codes 0 to 4 map to None, Odd, Even, Mark and Space. Any other code leaves
            ' the port's current parity unchanged.
            If Users_ComParity = 0 Then
                Pole.Parity = IO.Ports.Parity.None
            ElseIf Users_ComParity = 1 Then
                Pole.Parity = IO.Ports.Parity.Odd
            ElseIf Users_ComParity = 2 Then
                Pole.Parity = IO.Ports.Parity.Even
            ElseIf Users_ComParity = 3 Then
                Pole.Parity = IO.Ports.Parity.Mark
            ElseIf Users_ComParity = 4 Then
                Pole.Parity = IO.Ports.Parity.Space
            End If
            Pole.DataBits = Users_ComDataBits
            ' Codes 0 and 1 both give one stop bit. An unmapped code leaves the current setting in
            ' place.
            If Users_ComStopBits = 0 Then
                Pole.StopBits = IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 1 Then
                Pole.StopBits = IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 2 Then
                Pole.StopBits = IO.Ports.StopBits.Two
            ElseIf Users_ComStopBits = 3 Then
                Pole.StopBits = IO.Ports.StopBits.OnePointFive
            End If
            If Not Pole.IsOpen Then
                Pole.Open()
            End If
            If Users_ScreenType = 0 Then
                ' Centres the welcome text on a line Users_MaxChar wide. With a width of 20 and a
                ' text of 8 characters, Int(12 / 2) = 6, so the text is padded left to 14 and the
                ' loop adds 6 spaces after it. A full width of spaces is then sent.
                PoleText = Users_WelcomeText.PadLeft(CInt(Users_MaxChar - Int((Users_MaxChar - Users_WelcomeText.Length) / 2)), " "c)
                For K As Integer = 1 To Users_MaxChar - Len(PoleText)
                    PoleText &= " "
                Next
                Pole.Write(PoleText)
                Pole.Write("".PadLeft(Users_MaxChar, " "c))
            Else
                ' For other screen types, the welcome text is read as a numeric character code and
                ' that single character is sent; text that is not a number gives code 0.
                Pole.Write(Convert.ToString(ChrW(CInt(Val(Users_WelcomeText)))))
            End If
        End If
        ' The second screen is used whenever setting 37 is on and more than one monitor exists,
        ' whether or not a COM port is set.
        If Users_Check(37) And Screen.AllScreens.Length > 1 Then
            My.Forms.Second_Screen.SSet_Size(1)
            My.Forms.Second_Screen.Set_Item(Users_WelcomeText, Users_Title1, DG1, SolNet.Text)
        End If
    End Sub

    Private Sub Close_Pole()
        On Error Resume Next
        Pole.Close()
        Pole.Dispose()
    End Sub

    Private Sub Read_Groups()
        Dim Y, X As Integer
        ' Loads, ordered by Code, only the group rows that have a non-empty UserName into the
        ' shared DS.
        Read_To_DataSet("SELECT * FROM [Stock_W] Where [UserName] <> '' Order By [Code]", "Stock_W", DS)
        Y = 2
        X = Panel2.Width - 14
        If DS.Tables("Stock_W").Rows.Count > 0 Then
            ' Splits Panel2's height less 9 evenly among the rows. A height of 409 with 4 rows
            ' gives 100 per button. The zero-row case never reaches this division.
            Dim BtnHeight As Integer = CInt((Panel2.Height - 9) / DS.Tables("Stock_W").Rows.Count)
            For K As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
                Dim ButtonN As New Button
                ButtonN.Width = X
                ButtonN.Height = BtnHeight
                ButtonN.Location = New Point(7, Y)
                ButtonN.Name = "btn_Group"
                ButtonN.Text = DS.Tables("Stock_W").Rows(K).Item("Name").ToString
                Panel2.Controls.Add(ButtonN)
                ' GroupList(K) below is the button just added only if GroupList was empty when
                ' this method started.
                GroupList.Add(ButtonN)
                AddHandler ButtonN.Click, AddressOf ButtonHandler
                GroupList(K).ForeColor = Color.FromArgb(POS_Rec.ItemButtonFColor.Substring(0, 3), POS_Rec.ItemButtonFColor.Substring(5, 3), POS_Rec.ItemButtonFColor.Substring(10, 3))
                GroupList(K).BackColor = Color.FromArgb(POS_Rec.ItemButtonBColor.Substring(0, 3), POS_Rec.ItemButtonBColor.Substring(5, 3), POS_Rec.ItemButtonBColor.Substring(10, 3))
                ' A non-empty Note that names an existing file under Users_ImageFolder becomes a
                ' zoomed background image, with the caption moved to the bottom.
                If IO.File.Exists(Users_ImageFolder & DS.Tables("Stock_W").Rows(K).Item("Note").ToString) And DS.Tables("Stock_W").Rows(K).Item("Note").ToString <> "" Then
                    GroupList(K).TextAlign = ContentAlignment.BottomCenter
                    GroupList(K).BackgroundImageLayout = ImageLayout.Zoom
                    GroupList(K).BackgroundImage = Image.FromFile(Users_ImageFolder & DS.Tables("Stock_W").Rows(K).Item("Note").ToString)
                Else
                    ' Otherwise, a 13-character Note with ';' at positions 3 and 8 is read as an
                    ' "RRR;xGGG;xBBB" colour and overrides the default back colour.
                    If DS.Tables("Stock_W").Rows(K).Item("Note").ToString.Length = 13 Then  'نص من قاعده البيانات 13 حرف
                        If DS.Tables("Stock_W").Rows(K).Item("Note").ToString.Substring(3, 1) = ";" And _
                           DS.Tables("Stock_W").Rows(K).Item("Note").ToString.Substring(8, 1) = ";" Then
                            GroupList(K).BackColor = Color.FromArgb(DS.Tables("Stock_W").Rows(K).Item("Note").ToString.Substring(0, 3), DS.Tables("Stock_W").Rows(K).Item("Note").ToString.Substring(5, 3), DS.Tables("Stock_W").Rows(K).Item("Note").ToString.Substring(10, 3))
                        End If
                        GroupList(K).TextAlign = ContentAlignment.MiddleCenter
                        GroupList(K).Font = New Font("Tahoma", POS_Rec.ItemButtonFSize, FontStyle.Bold)
                    Else
                        GroupList(K).TextAlign = ContentAlignment.MiddleCenter
                        GroupList(K).Font = New Font("Tahoma", POS_Rec.ItemButtonFSize, FontStyle.Bold)
                    End If
                End If
                Y = Y + BtnHeight
                GroupList(K).Cursor = Cursors.Hand
                ' Tag keeps the back colour chosen above, the default or the per-row colour, for
                ' this button.
                GroupList(K).Tag = GroupList(K).BackColor
                ToolTip1.SetToolTip(GroupList(K), ButtonN.Text)
                ' Lets the form process pending messages while the buttons are added.
                Application.DoEvents()
            Next
        End If
        ' Empties every table in DS before the default group's items are read.
        DS.Clear()
        Read_Items(POS_Rec.SGroup, False)
    End Sub

End Class
