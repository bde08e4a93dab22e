' Menu click handlers on the main form that open query, card, report and tool forms. Most handlers
' branch on xLang: 0 opens the form whose name carries A after the letter group, and any other
' value opens the E counterpart. Where Users_Check(10) is tested, true opens the form modeless
' with Show(Me) and false opens it modal with ShowDialog(Me). The tag-driven handlers copy the
' clicked item's caption and Tag fields into the shared globals gStr, tNoInv, tColor and tCodeInv
' before the form exists. Several handlers also fill a New_Edit slot or clear T_UUID, so the
' opened form works from that shared state rather than from constructor arguments.
Imports Microsoft.SqlServer.Server
Imports Newtonsoft.Json
Imports System.Text.Json


Partial Public Class FrmMain
    Inherits Form


    ''' <summary>
    ''' Opens one of two forms depending on Users_CheckL(29). Unlike the tag-driven handlers it
    ''' never writes gStr, tNoInv, tColor or tCodeInv, so those keep whatever the last tag-driven
    ''' click stored.
    ''' </summary>
    Private Sub MenuQ1_Click(sender As Object, e As EventArgs) Handles MenuQ1.Click
        If xLang = 0 Then
            ' Users_CheckL(29) picks the list FrmQAA1; otherwise a new journal voucher opens with
            ' right 23 in New_Edit(10), the same pairing as the invoice handlers.
            If Users_CheckL(29) Then
                Dim x As New FrmQAA1
                ' Users_Check(10) sets the window mode. Show(Me) returns at once and leaves the
                ' main form usable, with the new form owned by it. ShowDialog(Me) blocks this
                ' handler until the form closes.
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNA1
                ' T_UUID and New_Edit(10) are assigned after the form object is constructed but
                ' before it is shown. The constructor therefore sees the old values, while Load
                ' and everything later sees the new ones. Moving these lines below ShowDialog
                ' would give a modal form stale values, since the assignments would only run after
                ' it closed.
                T_UUID = ""
                New_Edit(10) = Users_CheckL(23)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(29) Then
                Dim x As New FrmQAE1
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNE1
                T_UUID = ""
                New_Edit(10) = Users_CheckL(23)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is no Handles clause, so this runs only for items attached to it with AddHandler or
    ''' when it is called directly. sender is late-bound, and its Tag must expose NoInv, tColor and
    ''' CodeInv or the reads below fail at run time. A Tag of Nothing raises NullReferenceException.
    ''' </summary>
    Private Sub MenuQ2_Click(sender As Object, e As EventArgs)
        ' Click_Type chooses which caption becomes gStr: ToolTipText when true, Text otherwise.
        If Click_Type Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        ' The three Tag values are copied before any form is built, so every branch below opens
        ' with the same globals already set.
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' Right 39 picks the list FrmQAA2 and right 33 goes into New_Edit(11).
            If Users_CheckL(39) Then
                Dim x As New FrmQAA2
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNA2
                T_UUID = ""
                New_Edit(11) = Users_CheckL(33)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(39) Then
                Dim x As New FrmQAE2
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNE2
                T_UUID = ""
                New_Edit(11) = Users_CheckL(33)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as MenuQ2_Click, using slot 12. Example: xLang = 1, Users_CheckL(39)
    ''' false and Users_Check(10) true lead to a FrmQNE3 shown modeless, with T_UUID cleared and
    ''' New_Edit(12) holding Users_CheckL(33).
    ''' </summary>
    Private Sub MenuQ3_Click(sender As Object, e As EventArgs)
        If Click_Type Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' Receipts share rights 31 to 40 with the cash vouchers: right 39 picks the list
            ' FrmQAA3 and right 33 goes into New_Edit(12).
            If Users_CheckL(39) Then
                Dim x As New FrmQAA3
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNA3
                T_UUID = ""
                New_Edit(12) = Users_CheckL(33)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(39) Then
                Dim x As New FrmQAE3
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNE3
                T_UUID = ""
                New_Edit(12) = Users_CheckL(33)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' There is no rights switch and no globals are written, so each language always gets the same
    ''' form.
    ''' </summary>
    Private Sub MenuQ4_Click(sender As Object, e As EventArgs) Handles MenuQ4.Click
        ' The daily movement of accounts is a report with no card of its own.
        If xLang = 0 Then
            Dim x As New FrmQAA4
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If
        Else
            Dim x As New FrmQAE4
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the MenuQ2_Click pattern with rights 49 and 43. The New_Edit slots written in this
    ''' file are 10, 11, 12, 14, 20 and 32, one per handler, so a new handler that reuses one would
    ''' overwrite another menu's value.
    ''' </summary>
    Private Sub MenuQ5_Click(sender As Object, e As EventArgs)
        If Click_Type Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' Right 49 picks the list FrmQAA5 and right 43 goes into New_Edit(14).
            If Users_CheckL(49) Then
                Dim x As New FrmQAA5
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNA5
                T_UUID = ""
                New_Edit(14) = Users_CheckL(43)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(49) Then
                Dim x As New FrmQAE5
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            Else
                Dim x As New FrmQNE5
                T_UUID = ""
                New_Edit(14) = Users_CheckL(43)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Records the caption and Tag values like the other tag-driven handlers, but opens one form
    ''' per language with no rights switch. It also changes neither New_Edit nor T_UUID, so the
    ''' opened form sees T_UUID as the previous handler left it.
    ''' </summary>
    Private Sub MenuQ6_Click(sender As Object, e As EventArgs)
        If Click_Type Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            Dim x As New FrmQAA6
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If

        Else
            Dim x As New FrmQAE6
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If


        End If
    End Sub
    ''' <summary>
    ''' Sets New_Edit(20) from the same right 23 that MenuQ1_Click puts into New_Edit(10). It reads
    ''' no Tag and leaves T_UUID untouched.
    ''' </summary>
    Private Sub MenuQ7_Click(sender As Object, e As EventArgs) Handles MenuQ7.Click

        If xLang = 0 Then
            Dim x As New FrmQAA7
            ' The slot is written after construction and before display, matching the order in
            ' MenuQ1_Click.
            New_Edit(20) = Users_CheckL(23)
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If

        Else
            Dim x As New FrmQAE7
            New_Edit(20) = Users_CheckL(23)
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Branches on Users_EmpChk instead of Users_CheckL. Neither branch clears T_UUID before its
    ''' form opens.
    ''' </summary>
    Private Sub MenuQ8_Click(sender As Object, e As EventArgs)
        If Click_Type Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' Users_EmpChk(99) picks which query form opens: FrmQAA8 when true, FrmQNA8 otherwise;
            ' only the second path sets New_Edit(32).
            If Users_EmpChk(99) Then
                Dim x As New FrmQAA8
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If

            Else
                Dim x As New FrmQNA8
                New_Edit(32) = Users_EmpChk(93)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If

            End If
        Else
            ' The FrmQAE8 branch leaves New_Edit(32) at its previous value, so that slot reflects
            ' the last click that went through the other branch.
            If Users_EmpChk(99) Then
                Dim x As New FrmQAE8
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If

            Else
                Dim x As New FrmQNE8
                New_Edit(32) = Users_EmpChk(93)
                If Users_Check(10) Then
                    x.Show(Me)
                Else
                    x.ShowDialog(Me)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Shell starts the calculator minimized with focus and returns without waiting, because its
    ''' Wait argument defaults to False. The returned process id is discarded.
    ''' </summary>
    Private Sub MenuZ10_Click(sender As Object, e As EventArgs) Handles MenuZ10.Click
        Shell("Calc.exe", AppWinStyle.MinimizedFocus)
    End Sub

    ''' <summary>
    ''' FrmStrA and FrmStrE are used through their default instances and are always modal, whatever
    ''' Users_Check(10) returns. A form closed after ShowDialog is hidden rather than disposed, so
    ''' the same instance, with its field values, comes back on the next click.
    ''' </summary>
    Private Sub MenuZ20_Click(sender As Object, e As EventArgs) Handles MenuZ20.Click
        If xLang = 0 Then
            FrmStrA.ShowDialog(Me)
        Else
            FrmStrE.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same default-instance, always-modal pattern as MenuZ20_Click.
    ''' </summary>
    Private Sub MenuZ21_Click(sender As Object, e As EventArgs) Handles MenuZ21.Click
        If xLang = 0 Then
            FrmSycAA.ShowDialog(Me)
        Else
            FrmSycEA.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same default-instance, always-modal pattern, with the FrmHis pair.
    ''' </summary>
    Private Sub MenuZ22_Click(sender As Object, e As EventArgs) Handles MenuZ22.Click
        If xLang = 0 Then
            FrmHisAA.ShowDialog(Me)
        Else
            FrmHisEA.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same default-instance, always-modal pattern, with the receipt pair.
    ''' </summary>
    Private Sub MenuZ30_Click(sender As Object, e As EventArgs) Handles MenuZ30.Click
        If xLang = 0 Then
            FrmReceiptA.ShowDialog(Me)
        Else
            FrmReceiptE.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' Builds a fresh form on each click, so nothing carries over between openings. Users_Check(10)
    ''' chooses modeless or modal display, and no globals are touched.
    ''' </summary>
    Private Sub MenuZ40_Click(sender As Object, e As EventArgs) Handles MenuZ40.Click
        If xLang = 0 Then
            Dim x As New FrmZAA40
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If

        Else
            Dim x As New FrmZAE40
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Always opens a new instance modally. Because ShowDialog blocks, Majeda and then UnMajeda run
    ''' only after the form closes, and they run however it was closed, since no DialogResult is
    ''' checked.
    ''' </summary>
    Private Sub MenuZ501_Click(sender As Object, e As EventArgs) Handles MenuZ501.Click
        If xLang = 0 Then
            Dim x As New FrmZNA501
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE501
            x.ShowDialog(Me)

        End If
        ' All ten Z50x handlers call Majeda before UnMajeda, each only after its own dialog has
        ' returned.
        Majeda()
        UnMajeda()
    End Sub

    Private Sub MenuZ502_Click(sender As Object, e As EventArgs) Handles MenuZ502.Click
        If xLang = 0 Then
            Dim x As New FrmZNA502
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE502
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    ''' <summary>
    ''' Follows the same modal, then Majeda, then UnMajeda sequence as MenuZ501_Click, with its own
    ''' form pair.
    ''' </summary>
    Private Sub MenuZ503_Click(sender As Object, e As EventArgs) Handles MenuZ503.Click
        If xLang = 0 Then
            Dim x As New FrmZNA503
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE503
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    Private Sub MenuZ504_Click(sender As Object, e As EventArgs) Handles MenuZ504.Click
        If xLang = 0 Then
            Dim x As New FrmZNA504
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE504
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    ''' <summary>
    ''' Follows the same sequence. Opening this form modeless would let Majeda and UnMajeda run
    ''' while the form is still open.
    ''' </summary>
    Private Sub MenuZ505_Click(sender As Object, e As EventArgs) Handles MenuZ505.Click
        If xLang = 0 Then
            Dim x As New FrmZNA505
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE505
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    Private Sub MenuZ506_Click(sender As Object, e As EventArgs) Handles MenuZ506.Click
        If xLang = 0 Then
            Dim x As New FrmZNA506
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE506
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    Private Sub MenuZ507_Click(sender As Object, e As EventArgs) Handles MenuZ507.Click
        If xLang = 0 Then
            Dim x As New FrmZNA507
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE507
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    ''' <summary>
    ''' Follows the same sequence, with FrmZNA508 or FrmZNE508.
    ''' </summary>
    Private Sub MenuZ508_Click(sender As Object, e As EventArgs) Handles MenuZ508.Click
        If xLang = 0 Then
            Dim x As New FrmZNA508
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE508
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    Private Sub MenuZ509_Click(sender As Object, e As EventArgs) Handles MenuZ509.Click
        If xLang = 0 Then
            Dim x As New FrmZNA509
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE509
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    ''' <summary>
    ''' This is the last Z50x handler and follows the same sequence as the nine before it.
    ''' </summary>
    Private Sub MenuZ510_Click(sender As Object, e As EventArgs) Handles MenuZ510.Click
        If xLang = 0 Then
            Dim x As New FrmZNA510
            x.ShowDialog(Me)
        Else
            Dim x As New FrmZNE510
            x.ShowDialog(Me)

        End If
        Majeda()
        UnMajeda()
    End Sub

    ''' <summary>
    ''' Like MenuZ40_Click, it creates a fresh instance, takes its display mode from Users_Check(10)
    ''' and writes no shared globals.
    ''' </summary>
    Private Sub MenuZ60_Click(sender As Object, e As EventArgs) Handles MenuZ60.Click
        If xLang = 0 Then
            Dim x As New FrmZAA60
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If
        Else
            Dim x As New FrmZAE60
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Follows the same shape as MenuZ60_Click, with the FrmZ70 pair.
    ''' </summary>
    Private Sub MenuZ70_Click(sender As Object, e As EventArgs) Handles MenuZ70.Click
        If xLang = 0 Then
            Dim x As New FrmZAA70
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If
        Else
            Dim x As New FrmZAE70
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Follows the same shape as MenuZ60_Click, with the FrmZ80 pair.
    ''' </summary>
    Private Sub MenuZ80_Click(sender As Object, e As EventArgs) Handles MenuZ80.Click
        If xLang = 0 Then
            Dim x As New FrmZAA80
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If
        Else
            Dim x As New FrmZAE80
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If


        End If
    End Sub

    ''' <summary>
    ''' Follows the same shape as MenuZ60_Click, with the FrmZ90 pair.
    ''' </summary>
    Private Sub MenuZ90_Click(sender As Object, e As EventArgs) Handles MenuZ90.Click
        If xLang = 0 Then
            Dim x As New FrmZAA90
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If
        Else
            Dim x As New FrmZAE90
            If Users_Check(10) Then
                x.Show(Me)
            Else
                x.ShowDialog(Me)
            End If


        End If
    End Sub

    ''' <summary>
    ''' FrmAbout is a default instance shown modally, so Check_Version runs only after the About box
    ''' closes.
    ''' </summary>
    Private Sub MenuAbout_Click(sender As Object, e As EventArgs) Handles MenuAbout.Click
        FrmAbout.ShowDialog(Me)
        Check_Version()
        ' Panel_Open is computed after Check_Version returns, so it reflects IsDemo as it stands
        ' at that point. Each visit to About therefore also refreshes Panel_Open.
        Panel_Open = Not IsDemo
    End Sub


End Class
