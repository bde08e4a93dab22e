''' <summary>
''' Lets the user pick which of the 21 item buttons are shown, set their order and give each button
''' its own font size, shortcut text and colours, all stored in Temp_POS_Rec. Me_Load splits the
''' buttons by their Buttons flag into List2 (shown) and List1 (hidden), each in ButtonsSort order.
''' Selecting an entry loads that button's settings into the editors, and the editor handlers write
''' changes straight back to the matching slot, so those edits stay in place even after Cancel. OK
''' then renumbers ButtonsSort from the list order, saves the shared button size and colours, and
''' sets PassGo.
''' </summary>
Public Class FrmButtonA
    ''' <summary>
    ''' True when List2 had the last selection change and False when List1 did. Set only by
    ''' List_SelectedIndexChanged; the editor and move handlers use it to pick which list to act on.
    ''' </summary>
    Dim ListActive As Boolean
    Dim MaxButtons As Byte = 21
    Private Sub C_Labels()
        ' Captions come from TAdditional06 entries 0 to 10. Group titles get a space on each side
        ' and labels get a trailing " : ".
        Me.Text = TAdditional06(0)
        Me.GroupBox2.Text = " " & TAdditional06(1) & " "
        Me.GroupBox1.Text = " " & TAdditional06(2) & " "

        Me.Label4.Text = TAdditional06(3) & " : "
        Me.Label1.Text = TAdditional06(4) & " : "
        Me.Label71.Text = TAdditional06(5) & " : "

        Me.Label3.Text = TAdditional06(6) & " : "
        Me.Label2.Text = TAdditional06(7) & " : "

        Me.Label9.Text = TAdditional06(8) & " : "
        Me.Label8.Text = TAdditional06(9) & " : "
        Me.Label7.Text = TAdditional06(10) & " : "

        Me.CmdOk.Text = LCommand(37)
        Me.CmdCancel.Text = LCommand(9)
    End Sub
    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        Dim I, J As Integer
        ' Ranks start at 1 and run across both lists. With 3 shown and 18 hidden buttons, List2
        ' gets ranks 1 to 3 and List1 gets 4 to 21.
        Dim iSort As Byte = 1
        For I = 0 To Me.List2.Items.Count - 1
            For J = 1 To MaxButtons
                ' Buttons are matched by caption, so if two slots share a text, only the first of
                ' them is updated.
                If Me.List2.Items(I) = Temp_POS_Rec.ButtonsText(J - 1) Then
                    Temp_POS_Rec.ButtonsSort(J - 1) = iSort
                    iSort = iSort + 1
                    Temp_POS_Rec.Buttons(J - 1) = True
                    Exit For
                End If
            Next J
        Next I
        For I = 0 To Me.List1.Items.Count - 1
            For J = 1 To MaxButtons
                If Me.List1.Items(I) = Temp_POS_Rec.ButtonsText(J - 1) Then
                    Temp_POS_Rec.ButtonsSort(J - 1) = iSort
                    iSort = iSort + 1
                    Temp_POS_Rec.Buttons(J - 1) = False
                    Exit For
                End If
            Next J
        Next I

        ' Val turns non-numeric text into 0 instead of raising an error.
        Temp_POS_Rec.ItemButtonH = Val(Me.H.Text)
        Temp_POS_Rec.ItemButtonW = Val(Me.W.Text)
        Temp_POS_Rec.ItemButtonBColor = CType(Me.BColor2.Tag, String)
        Temp_POS_Rec.ItemButtonFColor = CType(Me.FColor2.Tag, String)
        Temp_POS_Rec.ItemButtonFSize = Val(Me.FSize2.Text)

        Me.Close()
        ' PassGo is cleared on load and set only here, so closing by Cancel or the window box
        ' leaves it False.
        PassGo = True
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Me.Close()
    End Sub
    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If a stored colour tag is malformed, the error is skipped and loading carries on.
        On Error Resume Next
        Call Read_TAdditional(6)
        Call C_Labels()
        Me.BColor1.BackColor = Color.White
        Me.FColor1.BackColor = Color.Black
        PassGo = False

        Me.FSize1.Text = 8
        Me.H.Text = Temp_POS_Rec.ItemButtonH
        Me.W.Text = Temp_POS_Rec.ItemButtonW

        Me.List1.Items.Clear()
        Me.List2.Items.Clear()

        Me.FSize2.Text = Temp_POS_Rec.ItemButtonFSize
        Me.BColor2.Tag = Temp_POS_Rec.ItemButtonBColor
        Me.FColor2.Tag = Temp_POS_Rec.ItemButtonFColor

        ' Colour tags are laid out as "RRR; GGG; BBB". For "255; 000; 012", Substring(0,3), (5,3)
        ' and (10,3) give 255, 0 and 12.
        Me.BColor2.BackColor = Color.FromArgb(CInt(Me.BColor2.Tag.Substring(0, 3)), CInt(Me.BColor2.Tag.Substring(5, 3)), CInt(Me.BColor2.Tag.Substring(10, 3)))
        Me.FColor2.BackColor = Color.FromArgb(CInt(Me.FColor2.Tag.Substring(0, 3)), CInt(Me.FColor2.Tag.Substring(5, 3)), CInt(Me.FColor2.Tag.Substring(10, 3)))

        Dim I, J As Integer
        ' Walks the ranks 1 to 21 and adds, for each rank, the first slot with that ButtonsSort
        ' value. A slot whose rank is outside 1 to 21 is not listed, and if two slots share a
        ' rank, only the first is listed.
        For I = 1 To MaxButtons
            For J = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsSort(J - 1) = I Then
                    If Temp_POS_Rec.Buttons(J - 1) Then
                        Me.List2.Items.Add(Temp_POS_Rec.ButtonsText(J - 1))
                    Else
                        Me.List1.Items.Add(Temp_POS_Rec.ButtonsText(J - 1))
                    End If
                    Exit For
                End If
            Next J
        Next I

        ' Clearing both selections here also raises List_SelectedIndexChanged, which updates
        ' ListActive.
        Me.List1.SelectedIndex = -1
        Me.List2.SelectedIndex = -1

    End Sub
    Private Sub SColors_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BColor1.Click, FColor1.Click, BColor2.Click, FColor2.Click
        On Error Resume Next
        If ColorDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Builds a tag in the same zero-padded "RRR; GGG; BBB" form that Me_Load and
            ' List_SelectedIndexChanged slice by position. For example, R=7, G=128, B=0 gives
            ' "007; 128; 000".
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(CInt(ColorDialog1.Color.R), CInt(ColorDialog1.Color.G), CInt(Format(ColorDialog1.Color.B, "")))

            ' Only BColor1 and FColor1 edit the selected button's own slot. BColor2 and FColor2
            ' change only their own Tag, which OK_Click saves as the shared item-button colours.
            If sender.Name = "BColor1" And ListActive = True And Me.List2.Items.Count > 0 Then
                Dim J As Integer
                For J = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(J - 1) = Me.List2.SelectedItem Then
                        Temp_POS_Rec.ButtonsBColor(J - 1) = Me.BColor1.Tag
                        Exit For
                    End If
                Next J
            ElseIf sender.Name = "FColor1" And ListActive = True And Me.List2.Items.Count > 0 Then
                Dim J As Integer
                For J = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(J - 1) = Me.List2.SelectedItem Then
                        Temp_POS_Rec.ButtonsFColor(J - 1) = Me.FColor1.Tag
                        Exit For
                    End If
                Next J
            ElseIf sender.Name = "BColor1" And Me.List1.Items.Count > 0 Then
                Dim J As Integer
                For J = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(J - 1) = Me.List1.SelectedItem Then
                        Temp_POS_Rec.ButtonsBColor(J - 1) = Me.BColor1.Tag
                        Exit For
                    End If
                Next J
            ElseIf sender.Name = "FColor1" And Me.List1.Items.Count > 0 Then
                Dim J As Integer
                For J = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(J - 1) = Me.List1.SelectedItem Then
                        Temp_POS_Rec.ButtonsFColor(J - 1) = Me.FColor1.Tag
                        Exit For
                    End If
                Next J
            End If
        End If
    End Sub
    Private Sub FSize1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FSize1.SelectedIndexChanged
        On Error Resume Next
        ' Writes the chosen size to the slot of the item selected in the list named by ListActive.
        ' It falls back to List1 when List2 is empty.
        If ListActive = True And Me.List2.Items.Count > 0 Then
            Dim J As Integer
            For J = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(J - 1) = Me.List2.SelectedItem Then
                    Temp_POS_Rec.ButtonsFSize(J - 1) = Val(Me.FSize1.Text)
                    Exit For
                End If
            Next J
        ElseIf Me.List1.Items.Count > 0 Then
            Dim J As Integer
            For J = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(J - 1) = Me.List1.SelectedItem Then
                    Temp_POS_Rec.ButtonsFSize(J - 1) = Val(Me.FSize1.Text)
                    Exit For
                End If
            Next J
        End If
    End Sub
    Private Sub Short1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Short1.SelectedIndexChanged
        On Error Resume Next
        ' Uses the same list choice as FSize1, but stores the combo text as the button's shortcut.
        If ListActive = True And Me.List2.Items.Count > 0 Then
            Dim J As Integer
            For J = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(J - 1) = Me.List2.SelectedItem Then
                    Temp_POS_Rec.ButtonsShort(J - 1) = Me.Short1.Text
                    Exit For
                End If
            Next J
        ElseIf Me.List1.Items.Count > 0 Then
            Dim J As Integer
            For J = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(J - 1) = Me.List1.SelectedItem Then
                    Temp_POS_Rec.ButtonsShort(J - 1) = Me.Short1.Text
                    Exit For
                End If
            Next J
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        ' Moves the selected entry from the shown list to the end of the hidden list. Its rank and
        ' flag are fixed only when OK is pressed.
        If Me.List2.Items.Count > 0 Then
            Me.List1.Items.Add(Me.List2.Items(Me.List2.SelectedIndex))
            Me.List2.Items.RemoveAt(Me.List2.SelectedIndex)
            Me.List1.SelectedIndex = -1
            Me.List2.SelectedIndex = -1
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next
        If Me.List1.Items.Count > 0 Then
            ' Does the reverse of Button1: the selected hidden entry is appended to the shown
            ' list.
            Me.List2.Items.Add(Me.List1.Items(Me.List1.SelectedIndex))
            Me.List1.Items.RemoveAt(Me.List1.SelectedIndex)
            Me.List2.SelectedIndex = -1
            Me.List1.SelectedIndex = -1
        End If
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        ' Moves the selected entry up one place in the list named by ListActive. The first entry
        ' (index 0) cannot move up.
        If ListActive = False And Me.List1.Items.Count > 1 And Me.List1.SelectedIndex > 0 Then
            Dim TempI As String = Me.List1.SelectedItem
            Dim TempL As String = Me.List1.SelectedIndex
            ' TempL holds the index as a String and is converted back when used. If entry 2 is
            ' selected, it is removed and re-inserted at 1, and the selection follows it.
            Me.List1.Items.RemoveAt(TempL)
            Me.List1.Items.Insert(TempL - 1, TempI)
            Me.List1.SelectedIndex = TempL - 1
        ElseIf ListActive = True And Me.List2.Items.Count > 1 And Me.List2.SelectedIndex > 0 Then
            Dim TempI As String = Me.List2.SelectedItem
            Dim TempL As String = Me.List2.SelectedIndex
            Me.List2.Items.RemoveAt(TempL)
            Me.List2.Items.Insert(TempL - 1, TempI)
            Me.List2.SelectedIndex = TempL - 1
        End If
    End Sub
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        ' Moves the selected entry down one place. The guard stops at the last index, Count - 1.
        If ListActive = False And Me.List1.Items.Count > 1 And Me.List1.SelectedIndex < Me.List1.Items.Count - 1 Then
            Dim TempI As String = Me.List1.SelectedItem
            Dim TempL As String = Me.List1.SelectedIndex
            Me.List1.Items.RemoveAt(TempL)
            Me.List1.Items.Insert(TempL + 1, TempI)
            Me.List1.SelectedIndex = TempL + 1
        ElseIf ListActive = True And Me.List2.Items.Count > 1 And Me.List2.SelectedIndex < Me.List2.Items.Count - 1 Then
            Dim TempI As String = Me.List2.SelectedItem
            Dim TempL As String = Me.List2.SelectedIndex
            Me.List2.Items.RemoveAt(TempL)
            Me.List2.Items.Insert(TempL + 1, TempI)
            Me.List2.SelectedIndex = TempL + 1
        End If
    End Sub

    Private Sub List_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles List2.SelectedIndexChanged, List1.SelectedIndexChanged
        On Error Resume Next
        ' Decides from the sender's name which list ListActive points to.
        If sender.Name = "List1" Then
            ListActive = False
        Else
            ListActive = True
        End If
        Dim J As Integer
        For J = 1 To MaxButtons
            ' Loads the matching slot's size, shortcut and colour tags into the editors. The
            ' colour swatches are rebuilt from the tag positions 0, 5 and 10.
            If Temp_POS_Rec.ButtonsText(J - 1) = sender.SelectedItem Then
                Me.FSize1.Text = Temp_POS_Rec.ButtonsFSize(J - 1)
                Me.Short1.Text = Temp_POS_Rec.ButtonsShort(J - 1)

                Me.BColor1.Tag = Temp_POS_Rec.ButtonsBColor(J - 1)
                Me.FColor1.Tag = Temp_POS_Rec.ButtonsFColor(J - 1)

                Me.BColor1.BackColor = Color.FromArgb(CInt(Me.BColor1.Tag.Substring(0, 3)), CInt(Me.BColor1.Tag.Substring(5, 3)), CInt(Me.BColor1.Tag.Substring(10, 3)))
                Me.FColor1.BackColor = Color.FromArgb(CInt(Me.FColor1.Tag.Substring(0, 3)), CInt(Me.FColor1.Tag.Substring(5, 3)), CInt(Me.FColor1.Tag.Substring(10, 3)))
                Exit For
            End If
        Next J
    End Sub
End Class
