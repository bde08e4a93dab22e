''' <summary>
''' Edits the button layout held in Temp_POS_Rec. List2 shows the buttons marked on and List1 those
''' marked off, each in the order of its sort value. Selecting an entry in either list loads that
''' button's font size, Short1 value and colours into the editors. Changing an editor writes
''' straight back into the record's per-button arrays, matched by button text, so those edits stay
''' even when Cancel closes the form. On OK the list order becomes new sort numbers and on/off
''' flags, the shared item button size, colours and font size are stored, and PassGo is set.
''' </summary>
Public Class FrmButtonE
    ''' <summary>
    ''' True when List2 raised the last selection change, so the editors apply to List2's selected
    ''' entry. False sends them to List1.
    ''' </summary>
    Dim ListActive As Boolean
    ''' <summary>
    ''' Count of button slots walked in every loop. Slot J is array index J - 1, so indexes 0 to 20
    ''' are used.
    ''' </summary>
    Dim MaxButtons As Byte = 21

    ''' <summary>
    ''' Fills captions from the TAdditional06 and LCommand text tables. Me_Load calls
    ''' Read_TAdditional(6) just before this.
    ''' </summary>
    Private Sub C_Labels()
        Text = TAdditional06(0)
        GroupBox2.Text = " " & TAdditional06(1) & " "
        GroupBox1.Text = " " & TAdditional06(2) & " "

        Label4.Text = TAdditional06(3) & " : "
        Label1.Text = TAdditional06(4) & " : "
        Label71.Text = TAdditional06(5) & " : "
        Label3.Text = TAdditional06(6) & " : "
        Label2.Text = TAdditional06(7) & " : "
        Label9.Text = TAdditional06(8) & " : "
        Label8.Text = TAdditional06(9) & " : "
        Label7.Text = TAdditional06(10) & " : "

        CmdOk.Text = LCommand(37)
        CmdCancel.Text = LCommand(9)
    End Sub

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click
        ' Sort numbers are handed out from 1, to List2 entries first in list order and then to
        ' List1 entries, so on buttons sort ahead of off buttons. For example, two entries in
        ' List2 and three in List1 get 1, 2, then 3, 4, 5.
        Dim Nout As Byte = 1
        Dim I, J As Integer

        For I = 0 To List2.Items.Count - 1
            For J = 1 To MaxButtons
               ' Matching is by text, so the first slot with that text wins. An entry with no
               ' matching slot gets no number and does not advance Nout.
               If List2.Items(I) = Temp_POS_Rec.ButtonsText(J - 1) Then
                    Temp_POS_Rec.ButtonsSort(J - 1) = Nout
                    Nout = Nout + 1
                    Temp_POS_Rec.Buttons(J - 1) = True
                    Exit For
                End If
            Next
        Next
        For I = 0 To List1.Items.Count - 1
            For J = 1 To MaxButtons
               If List1.Items(I) = Temp_POS_Rec.ButtonsText(J - 1) Then
                    Temp_POS_Rec.ButtonsSort(J - 1) = Nout
                    Nout = Nout + 1
                    Temp_POS_Rec.Buttons(J - 1) = False
                    Exit For
                End If
            Next
        Next
        ' Val turns blank or non-numeric text into 0.
        Temp_POS_Rec.ItemButtonH = Val(H.Text)
        Temp_POS_Rec.ItemButtonW = Val(W.Text)
        ' The colour tags hold the "RRR; GGG; BBB" text built in SColors_Click or copied in at
        ' load.
        Temp_POS_Rec.ItemButtonBColor = BColor2.Tag
        Temp_POS_Rec.ItemButtonFColor = FColor2.Tag
        Temp_POS_Rec.ItemButtonFSize = Val(FSize2.Text)
        Close()
        ' Set only here, so the caller can tell OK from Cancel, which leaves the False set in
        ' Me_Load.
        PassGo = True
    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        Close()
    End Sub

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' With Resume Next, any failing line, such as a colour tag too short to cut, is skipped
        ' and loading goes on.
        On Error Resume Next
        Read_TAdditional(6)
        C_Labels()
        BColor1.BackColor = Color.White
        FColor1.BackColor = Color.Black
        PassGo = False
        'bind the form
        FSize1.Text = 8
        H.Text = Temp_POS_Rec.ItemButtonH
        W.Text = Temp_POS_Rec.ItemButtonW
        List1.Items.Clear()
        List2.Items.Clear()
        FSize2.Text = Temp_POS_Rec.ItemButtonFSize
        BColor2.Tag = Temp_POS_Rec.ItemButtonBColor
        FColor2.Tag = Temp_POS_Rec.ItemButtonFColor
        ' The tag is cut at fixed places. For "012; 200; 045", characters 0-2 give 12, 5-7 give
        ' 200 and 10-12 give 45, each converted to an integer for FromArgb.
        BColor2.BackColor = Color.FromArgb(BColor2.Tag.Substring(0, 3), BColor2.Tag.Substring(5, 3), BColor2.Tag.Substring(10, 3))
        FColor2.BackColor = Color.FromArgb(FColor2.Tag.Substring(0, 3), FColor2.Tag.Substring(5, 3), FColor2.Tag.Substring(10, 3))
        Dim I, J As Integer
        ' Lists are filled by sort value 1 to 21. A slot whose value lies outside that range is
        ' never listed, and when two slots share a value only the lower index appears.
        For I = 1 To MaxButtons
            For J = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsSort(J - 1) = I Then
                    If Temp_POS_Rec.Buttons(J - 1) = True Then
                        List2.Items.Add(Temp_POS_Rec.ButtonsText(J - 1))
                    Else
                        List1.Items.Add(Temp_POS_Rec.ButtonsText(J - 1))
                    End If
                    Exit For
                End If
            Next
        Next
        ' Nothing starts selected, so the per-button editors show their load-time values until an
        ' entry is picked.
        List1.SelectedIndex = -1
        List2.SelectedIndex = -1
    End Sub

    ''' <summary>
    ''' Shared by all four swatches: each stores the picked colour as zero-padded text in its Tag
    ''' and shows it as BackColor. BColor2 and FColor2 are only read back in OK_Click, while BColor1
    ''' and FColor1 are written at once to the selected button.
    ''' </summary>
    Private Sub SColors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BColor1.Click, FColor1.Click, FColor2.Click, BColor2.Click

        On Error Resume Next
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Format with "000" pads each channel to three digits, e.g. R=5, G=128, B=255 gives
            ' "005; 128; 255", the layout the Substring calls in Me_Load and
            ' List_SelectedIndexChanged depend on.
            sender.Tag = Format(ColorDialog1.Color.R, "000") & "; " & Format(ColorDialog1.Color.G, "000") & "; " & Format(ColorDialog1.Color.B, "000")
            sender.BackColor = Color.FromArgb(ColorDialog1.Color.R, ColorDialog1.Color.G, Format(ColorDialog1.Color.B))
            Dim I As Integer
            ' ListActive picks List2's selection. The List1 branches below are reached only when
            ' ListActive is False and List1 has entries.
            If sender.Name = "BColor1" And ListActive Then
                For I = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(I - 1) = List2.SelectedItem Then
                        Temp_POS_Rec.ButtonsBColor(I - 1) = BColor1.Tag
                        Exit For
                    End If
                Next
            ElseIf sender.Name = "FColor1" And ListActive Then
                For I = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(I - 1) = List2.SelectedItem Then
                        Temp_POS_Rec.ButtonsFColor(I - 1) = FColor1.Tag
                        Exit For
                    End If
                Next
            ElseIf sender.Name = "BColor1" And List1.Items.Count > 0 Then
                For I = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(I - 1) = List1.SelectedItem Then
                        Temp_POS_Rec.ButtonsBColor(I - 1) = BColor1.Tag
                        Exit For
                    End If
                Next
            ElseIf sender.Name = "FColor1" And List1.Items.Count > 0 Then
                For I = 1 To MaxButtons
                    If Temp_POS_Rec.ButtonsText(I - 1) = List1.SelectedItem Then
                        Temp_POS_Rec.ButtonsFColor(I - 1) = FColor1.Tag
                        Exit For
                    End If
                Next

            End If

        End If
    End Sub

    Private Sub FSize1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FSize1.SelectedIndexChanged
        On Error Resume Next
        Dim I As Integer
        ' Same target choice as the colour swatches: List2's selection when ListActive is True,
        ' otherwise List1's.
        If ListActive Then
            For I = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(I - 1) = List2.SelectedItem Then
                    Temp_POS_Rec.ButtonsFSize(I - 1) = Val(FSize1.Text)
                    Exit For
                End If
            Next
        ElseIf List1.Items.Count > 0 Then
            For I = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(I - 1) = List1.SelectedItem Then
                    Temp_POS_Rec.ButtonsFSize(I - 1) = Val(FSize1.Text)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes Short1.Text to the selected button's ButtonsShort slot, choosing the list the same
    ''' way as FSize1_SelectedIndexChanged.
    ''' </summary>
    Private Sub Short1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Short1.SelectedIndexChanged
        On Error Resume Next
        Dim I As Integer
        If ListActive Then
            For I = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(I - 1) = List2.SelectedItem Then
                    Temp_POS_Rec.ButtonsShort(I - 1) = Short1.Text
                    Exit For
                End If
            Next
        ElseIf List1.Items.Count > 0 Then
            For I = 1 To MaxButtons
                If Temp_POS_Rec.ButtonsText(I - 1) = List1.SelectedItem Then
                    Temp_POS_Rec.ButtonsShort(I - 1) = Short1.Text
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next

        ' Moves List2's selected entry to the end of List1. The new order only reaches the record
        ' when OK_Click renumbers the sort values.
        If List2.Items.Count > 0 Then
            List1.Items.Add(List2.Items(List2.SelectedIndex))
            List2.Items.RemoveAt(List2.SelectedIndex)
            List1.SelectedIndex = -1
            List2.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Reverse of Button1_Click: List1's selected entry is appended to List2.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        On Error Resume Next

        If List1.Items.Count > 0 Then
            List2.Items.Add(List1.Items(List1.SelectedIndex))
            List1.Items.RemoveAt(List1.SelectedIndex)
            List2.SelectedIndex = -1
            List1.SelectedIndex = -1
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        On Error Resume Next
        Dim t As String
        Dim Index As String
        ' Moves the selected entry of the active list up one place. Index is a String but is
        ' converted for the arithmetic: selected index 3 is removed, reinserted at 2 and
        ' reselected, which reloads the editors through List_SelectedIndexChanged.
        If ListActive = False And List1.Items.Count > 1 And List1.SelectedIndex > 0 Then
            t = List1.SelectedItem
            Index = List1.SelectedIndex
            List1.Items.RemoveAt(Index)
            List1.Items.Insert(Index - 1, t)
            List1.SelectedIndex = Index - 1
        ElseIf ListActive = True And List2.Items.Count > 1 And List2.SelectedIndex > 0 Then
            t = List2.SelectedItem
            Index = List2.SelectedIndex
            List2.Items.RemoveAt(Index)
            List2.Items.Insert(Index - 1, t)
            List2.SelectedIndex = Index - 1
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        On Error Resume Next
        Dim t As String
        Dim Index As String
        ' Down-move twin of Button3_Click. The last entry, at Count - 1, cannot move further.
        If ListActive = False And List1.Items.Count > 1 And List1.SelectedIndex < List1.Items.Count - 1 Then
            t = List1.SelectedItem
            Index = List1.SelectedIndex
            List1.Items.RemoveAt(Index)
            List1.Items.Insert(Index + 1, t)
            List1.SelectedIndex = Index + 1
        ElseIf ListActive = True And List2.Items.Count > 1 And List2.SelectedIndex < List2.Items.Count - 1 Then
            t = List2.SelectedItem
            Index = List2.SelectedIndex
            List2.Items.RemoveAt(Index)
            List2.Items.Insert(Index + 1, t)
            List2.SelectedIndex = Index + 1
        End If
    End Sub

    Private Sub List_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles List1.SelectedIndexChanged, List2.SelectedIndexChanged
        On Error Resume Next
        ' This runs first, even when nothing matches, such as after a selection is cleared, so
        ' ListActive follows the list that raised the event before the editors below are loaded.
        If sender.Name = "List1" Then
            ListActive = False
        Else
            ListActive = True
        End If
        Dim I As Integer
        For I = 1 To MaxButtons
            ' The first slot whose text equals the selected entry supplies the editor values. When
            ' no slot matches, the editors keep their current values.
            If Temp_POS_Rec.ButtonsText(I - 1) = sender.SelectedItem Then

                FSize1.Text = Temp_POS_Rec.ButtonsFSize(I - 1)
                Short1.Text = Temp_POS_Rec.ButtonsShort(I - 1)
                BColor1.Tag = Temp_POS_Rec.ButtonsBColor(I - 1)
                FColor1.Tag = Temp_POS_Rec.ButtonsFColor(I - 1)

                ' Same fixed-position cut as in Me_Load, so a per-button colour tag must keep the
                ' "RRR; GGG; BBB" layout.
                BColor1.BackColor = Color.FromArgb(BColor1.Tag.Substring(0, 3), BColor1.Tag.Substring(5, 3), BColor1.Tag.Substring(10, 3))
                FColor1.BackColor = Color.FromArgb(FColor1.Tag.Substring(0, 3), FColor1.Tag.Substring(5, 3), FColor1.Tag.Substring(10, 3))
                Exit For
            End If
        Next
    End Sub
End Class
