' Sets up this form's captions, window size, side buttons, customer pole display and group buttons
' from settings held in POS_Rec, TInvoices04, LCommand and the Users_ values. Auto_Size loads the
' text table and calls C_Labels, then stacks and styles the Panel3 buttons, calls Get_Fields and
' sets GroupClick, which Me_SizeChanged later checks to keep DG1 filling the space. Open_Pole
' configures the serial port Pole, writes a welcome text to it and to a second screen, and
' Close_Pole releases the port. Read_Groups builds one button per Stock_W row into Panel2 and
' GroupList, then calls Read_Items for POS_Rec.SGroup.
Imports System.IO
Imports ACCOUNT.MdlConnection
Imports ACCOUNT.Module01

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    Private Sub C_Labels()
        ' Captions come from TInvoices04 and LCommand by fixed index, so TInvoices04 must already
        ' be loaded; Auto_Size calls Read_TInvoices(4) just before calling this.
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
        ToolTip1.SetToolTip(CmdInsert, LCommand(55))
        ToolTip1.SetToolTip(CmdCopy, LCommand(56))
        ToolTip1.SetToolTip(CmdCut, LCommand(57))
        ToolTip1.SetToolTip(CmdPast, LCommand(58))
        ToolTip1.SetToolTip(CmdDel, LCommand(59))
        ToolTip1.SetToolTip(CmdFind, LCommand(60))
        ToolTip1.SetToolTip(CmdFields, LCommand(63))
        ToolTip1.SetToolTip(CmdRef, LCommand(91))
        ToolTip1.SetToolTip(SolNet, TInvoices04(27))
        NewEdit = New_Edit(18)
    End Sub

    Private Sub Auto_Size()
        ' Point is the top coordinate for the next visible button: it starts at 7 and grows by 44
        ' per visible button, so the third one sits at 95.
        Dim Point As Integer = 7
        '======================================TInvoices====================================
        Read_TInvoices(4)
        C_Labels()
        '==================================================================================
        If Not POS_Rec.Check(25) Then
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            Me.MaximizeBox = True
            Me.Top = 0
            Me.Left = 0
            Me.Size = SystemInformation.PrimaryMonitorSize
            Me.Height = Me.Height - 40
        End If
        ' Colour strings hold three 3-digit numbers at positions 0, 5 and 10, each turned into a
        ' number when passed to FromArgb; "255; 128; 064" gives red 255, green 128, blue 64.
        Panel0.BackColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))
        Label0.ForeColor = Color.FromArgb(POS_Rec.Color2.Substring(0, 3), POS_Rec.Color2.Substring(5, 3), POS_Rec.Color2.Substring(10, 3))

        ' For each display position i, finds the slot j whose ButtonsSort value is i, then the
        ' Panel3 button whose Tag is j. With ButtonsSort {2,1}, the button tagged 2 goes to top 7
        ' and the one tagged 1 to top 51.
        For i = 1 To MaxButtons
            For j = 1 To MaxButtons
                If POS_Rec.ButtonsSort(j - 1) = i Then
                    For Each But As Button In Panel3.Controls
                        If But.Tag = j Then
                            But.Visible = POS_Rec.Buttons(j - 1)
                            If But.Visible Then
                                ' FirstPrinter is set only while it is still 0, so it records
                                ' whichever of CmdPrint1 or CmdPrint3 is visible first in display
                                ' order.
                                If (But.Name = "CmdPrint1" Or But.Name = "CmdPrint3") And FirstPrinter = 0 Then
                                    If But.Name = "CmdPrint1" Then
                                        FirstPrinter = 1
                                    Else
                                        FirstPrinter = 3
                                    End If
                                End If
                            End If
                            But.Text = POS_Rec.ButtonsText(j - 1)
                            ToolTip1.SetToolTip(But, POS_Rec.ButtonsText(j - 1))
                            If POS_Rec.Buttons(j - 1) Then
                                But.Top = Point
                                Point += 44
                                ' A one-character shortcut is shown as " ATL+" plus the key; a
                                ' longer one is appended after " - "; an empty one adds nothing.
                                If Len(POS_Rec.ButtonsShort(j - 1)) = 1 Then
                                    ToolTip1.SetToolTip(But, ToolTip1.GetToolTip(But) & " ATL+" & POS_Rec.ButtonsShort(j - 1))
                                ElseIf Len(POS_Rec.ButtonsShort(j - 1)) > 1 Then
                                    ToolTip1.SetToolTip(But, ToolTip1.GetToolTip(But) & " - " & POS_Rec.ButtonsShort(j - 1))
                                End If
                                But.ForeColor = Color.FromArgb(POS_Rec.ButtonsFColor(j - 1).Substring(0, 3), POS_Rec.ButtonsFColor(j - 1).Substring(5, 3), POS_Rec.ButtonsFColor(j - 1).Substring(10, 3))
                                But.BackColor = Color.FromArgb(POS_Rec.ButtonsBColor(j - 1).Substring(0, 3), POS_Rec.ButtonsBColor(j - 1).Substring(5, 3), POS_Rec.ButtonsBColor(j - 1).Substring(10, 3))
                                But.Font = New Font("Tahoma", POS_Rec.ButtonsFSize(j - 1))
                            Else
                                ' Hidden buttons go to top 0 and do not advance Point.
                                But.Top = 0
                            End If
                            Exit For
                        End If
                    Next
                    ' Leaves the j loop after the first matching slot, so a repeated ButtonsSort
                    ' value places only the lowest such slot.
                    Exit For
                End If
            Next
        Next

        ' Only when Panel3 is at least as tall as the stacked buttons (Height >= Point) is every
        ' control widened by 16 pixels.
        If Panel3.Height < Point Then
        Else
            For Each ctl As Control In Panel3.Controls
                ctl.Width = ctl.Width + 16
            Next
        End If
        Get_Fields()
        ' Me_SizeChanged reads GroupClick, so it must be set here before any later resize.
        GroupClick = POS_Rec.SGroup
        If POS_Rec.SGroup = "" Then
            GroupBox1.Visible = False
            ' DG1 grows leftward to take over the hidden group box's width plus the 4-pixel gap.
            DG1.Width = DG1.Width + GroupBox1.Width + 4
            DG1.Left = DG1.Left - GroupBox1.Width - 4
        End If
    End Sub
    Private Sub Me_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Only with no starting group does DG1 follow the form, taking GroupBox4's width less 1
        ' and GroupBox1's height less 8.
        If GroupClick = "" Then
            DG1.Top = GroupBox4.Top + 7
            DG1.Width = GroupBox4.Width - 1
            DG1.Height = GroupBox1.Height - 8
        End If
    End Sub
    Private Sub Open_Pole()
        ' Any failing statement is skipped and the next one runs, so a port that cannot open does
        ' not stop the form.
        On Error Resume Next
        If Users_Check(37) And Users_ComPort <> "" Then
            Dim PoleText As String = ""
            Pole.PortName = Users_ComPort
            Pole.BaudRate = Users_ComBaudRate
            ' Parity codes 0 to 4 map to None, Odd, Even, Mark and Space; other codes leave the
            ' port's current parity.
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
            ' Codes 0 and 1 both give one stop bit, 2 gives two and 3 gives one and a half.
            If Users_ComStopBits = 0 Then
                Pole.StopBits = IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 1 Then
                Pole.StopBits = IO.Ports.StopBits.One
            ElseIf Users_ComStopBits = 2 Then
                Pole.StopBits = IO.Ports.StopBits.Two
            ElseIf Users_ComStopBits = 3 Then
                Pole.StopBits = IO.Ports.StopBits.OnePointFive
            End If
            If Not Pole.IsOpen Then Pole.Open()
            If Users_ScreenType = 0 Then
                ' Centers the text within Users_MaxChar: with 20 characters and "HELLO", Int(15 /
                ' 2) = 7, so it pads left to 13 (8 spaces), then the loop pads right to 20.
                PoleText = Users_WelcomeText.PadLeft(Users_MaxChar - Int((Users_MaxChar - Users_WelcomeText.Length) / 2), " ")
                For i = 1 To Users_MaxChar - Len(PoleText)
                    PoleText = PoleText & " "
                Next
                Pole.Write(PoleText)
                Pole.Write("".PadLeft(Users_MaxChar, " "))
            Else
                ' For other screen types the welcome text is read as a number by Val and sent as
                ' the single character with that code.
                Pole.Write(Convert.ToString(ChrW(Val(Users_WelcomeText))))
            End If
        End If

        ' The second screen needs the same setting and more than one monitor, but does not depend
        ' on a COM port being set.
        If Users_Check(37) And Screen.AllScreens.Length > 1 Then
            Second_Screen.SSet_Size(1)
            Second_Screen.Set_Item(Users_WelcomeText, Users_Title1, DG1, SolNet.Text)
        End If
    End Sub
    Private Sub Close_Pole()
        On Error Resume Next
        Pole.Close()
        Pole.Dispose()
    End Sub


    Private Sub Read_Groups()

        ' Loads only rows with a non-empty UserName, ordered by Code, into DS table Stock_W.
        Read_To_DataSet("SELECT * FROM [Stock_W] Where [UserName] <> '' Order By [Code]", "Stock_W", DS)

        Dim DWidth As Integer
        Dim DHeight As Integer
        Dim Top As Integer = 2
        DWidth = Panel2.Width - 14

        If DS.Tables("Stock_W").Rows.Count > 0 Then
            ' Splits Panel2's height less 9 evenly between rows; a height of 409 with 4 rows gives
            ' 100 each. With no rows nothing is built.
            DHeight = (Panel2.Height - 9) / DS.Tables("Stock_W").Rows.Count
            For n As Integer = 0 To DS.Tables("Stock_W").Rows.Count - 1
                Dim Butn As New Button
                Butn.Width = DWidth
                Butn.Height = DHeight
                Butn.Location = New Point(7, Top)
                Butn.Name = "btn_Group"
                Butn.Text = DS.Tables("Stock_W").Rows(n).Item("Name").ToString
                Panel2.Controls.Add(Butn)
                ' GroupList(n) below means this new button only while GroupList was empty when the
                ' loop began.
                GroupList.Add(Butn)
                AddHandler Butn.Click, AddressOf ButtonHandler
                GroupList(n).ForeColor = Color.FromArgb(POS_Rec.ItemButtonFColor.Substring(0, 3), POS_Rec.ItemButtonFColor.Substring(5, 3), POS_Rec.ItemButtonFColor.Substring(10, 3))
                GroupList(n).BackColor = Color.FromArgb(POS_Rec.ItemButtonBColor.Substring(0, 3), POS_Rec.ItemButtonBColor.Substring(5, 3), POS_Rec.ItemButtonBColor.Substring(10, 3))
                ' Note is an image file name under Users_ImageFolder; if it names an existing
                ' file, the image fills the button with the text at the bottom.
                If File.Exists(Users_ImageFolder & DS.Tables("Stock_W").Rows(n).Item("Note").ToString) And DS.Tables("Stock_W").Rows(n).Item("Note").ToString <> "" Then
                    GroupList(n).TextAlign = ContentAlignment.BottomCenter
                    GroupList(n).BackgroundImageLayout = ImageLayout.Zoom
                    GroupList(n).BackgroundImage = Image.FromFile(Users_ImageFolder & DS.Tables("Stock_W").Rows(n).Item("Note").ToString)
                Else
                    ' Otherwise a 13-character Note with ';' at positions 3 and 8 overrides the
                    ' back colour, read like the POS_Rec colour strings.
                    If DS.Tables("Stock_W").Rows(n).Item("Note").ToString.Length = 13 Then
                        If DS.Tables("Stock_W").Rows(n).Item("Note").ToString.Substring(3, 1) = ";" And DS.Tables("Stock_W").Rows(n).Item("Note").ToString.Substring(8, 1) = ";" Then
                            GroupList(n).BackColor = Color.FromArgb(DS.Tables("Stock_W").Rows(n).Item("Note").ToString.Substring(0, 3), DS.Tables("Stock_W").Rows(n).Item("Note").ToString.Substring(5, 3), DS.Tables("Stock_W").Rows(n).Item("Note").ToString.Substring(10, 3))
                        End If
                        GroupList(n).TextAlign = ContentAlignment.MiddleCenter
                        GroupList(n).Font = New Font("Tahoma", POS_Rec.ItemButtonFSize, FontStyle.Bold)
                    Else
                        GroupList(n).TextAlign = ContentAlignment.MiddleCenter
                        GroupList(n).Font = New Font("Tahoma", POS_Rec.ItemButtonFSize, FontStyle.Bold)
                    End If
                End If
                Top += DHeight
                GroupList(n).Cursor = Cursors.Hand
                ' Tag keeps the final back colour, including any override from Note.
                GroupList(n).Tag = GroupList(n).BackColor
                ToolTip1.SetToolTip(GroupList(n), Butn.Text)
                ' Lets the form process pending events so each button can be drawn as it is added.
                Application.DoEvents()
            Next
        End If
        ' Empties the data set before Read_Items loads the starting group's items.
        DS.Clear()
        Read_Items(POS_Rec.SGroup, False)
    End Sub

End Class
