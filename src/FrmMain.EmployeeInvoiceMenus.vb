Imports System
Imports System.DateTime
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ADODB
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Net.Sockets
Imports System.Management



Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"
#End Region

    ''' <summary>
    ''' The handler shows the VB default instance of FrmCAA4 or FrmCAE4 modally, so the click
    ''' returns only after the dialog closes. Any xLang other than 0, for example 1, takes the Else
    ''' branch. No Users_Check(10) test applies and no New instance is built, so later clicks reuse
    ''' the same form object and whatever state it kept.
    ''' </summary>
    Private Sub MenuC4_Click(sender As Object, e As EventArgs) Handles MenuC4.Click
        If xLang = 0 Then
            FrmCAA4.ShowDialog(Me)
        Else
            FrmCAE4.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' This handler follows the same modal default-instance pattern as MenuC4_Click, using FrmCAA5
    ''' or FrmCAE5.
    ''' </summary>
    Private Sub MenuC5_Click(sender As Object, e As EventArgs) Handles MenuC5.Click
        If xLang = 0 Then
            FrmCAA5.ShowDialog(Me)
        Else
            FrmCAE5.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' This handler follows the same pattern with FrmCAA6 or FrmCAE6. No globals are reset before
    ''' the form is shown.
    ''' </summary>
    Private Sub MenuC6_Click(sender As Object, e As EventArgs) Handles MenuC6.Click
        If xLang = 0 Then
            FrmCAA6.ShowDialog(Me)
        Else
            FrmCAE6.ShowDialog(Me)
        End If
    End Sub
    ''' <summary>
    ''' This handler follows the same pattern with FrmCAA7 or FrmCAE7.
    ''' </summary>
    Private Sub MenuC7_Click(sender As Object, e As EventArgs) Handles MenuC7.Click
        If xLang = 0 Then
            FrmCAA7.ShowDialog(Me)
        Else
            FrmCAE7.ShowDialog(Me)
        End If
    End Sub


    ''' <summary>
    ''' Users_EmpChk(8) chooses FrmEAA1 directly. Otherwise FrmENA1 opens after T_UUID and tCodeR
    ''' are reset and New_Edit(23) is set. Example: xLang 0, right 8 False, right 3 True and
    ''' Users_Check(10) True give a modeless FrmENA1 with New_Edit(23) True.
    ''' </summary>
    Private Sub MenuE1_Click(sender As Object, e As EventArgs) Handles MenuE1.Click
        If xLang = 0 Then
            If Users_EmpChk(8) = True Then
                Dim frm = New FrmEAA1
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                ' The form is constructed before the three assignments below run. Its constructor
                ' therefore still sees the earlier values of T_UUID, tCodeR and New_Edit(23). Code
                ' that runs later, such as on Load during Show, sees the reset values.
                Dim frm = New FrmENA1
                T_UUID = ""
                tCodeR = ""
                New_Edit(23) = Users_EmpChk(3)
                ' When Users_Check(10) is True, Show returns at once and the handler ends, so
                ' several forms opened this way can be open together. When it is False, ShowDialog
                ' blocks here until the form closes.
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' This branch mirrors the xLang = 0 branch with the E-named forms. It uses the same
            ' rights, the same resets and the same New_Edit(23) slot.
            If Users_EmpChk(8) = True Then
                Dim frm = New FrmEAE1
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmENE1
                T_UUID = ""
                tCodeR = ""
                New_Edit(23) = Users_EmpChk(3)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' No permission check chooses between forms here, unlike in MenuE1 and MenuE3. tCode is
    ''' cleared on both paths, whether the form opens modal or modeless.
    ''' </summary>
    Private Sub MenuE2_Click(sender As Object, e As EventArgs) Handles MenuE2.Click
        If xLang = 0 Then
            Dim frm = New FrmEAA2
            If Users_Check(10) = True Then
                ' tCode is cleared after the form is constructed, so only code that runs when the
                ' form is shown sees the empty value.
                tCode = ""
                frm.Show(Me)
            Else
                tCode = ""
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm = New FrmEAE2
            If Users_Check(10) = True Then
                tCode = ""
                frm.Show(Me)
            Else
                tCode = ""
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Users_EmpChk(27) chooses FrmEAA3. Otherwise FrmENA3 opens with T_UUID and tNoInv cleared and
    ''' Users_EmpChk(23) stored in New_Edit(24). Example: xLang 0, right 27 False, right 23 True and
    ''' Users_Check(10) False give a modal FrmENA3 with New_Edit(24) True.
    ''' </summary>
    Private Sub MenuE3_Click(sender As Object, e As EventArgs) Handles MenuE3.Click
        If xLang = 0 Then
            If Users_EmpChk(27) = True Then
                Dim frm = New FrmEAA3
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmENA3
                T_UUID = ""
                tNoInv = ""
                New_Edit(24) = Users_EmpChk(23)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' This branch runs the same rights and resets as the branch above, but uses the
            ' E-named forms.
            If Users_EmpChk(27) = True Then
                Dim frm = New FrmEAE3
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmENE3
                T_UUID = ""
                tNoInv = ""
                New_Edit(24) = Users_EmpChk(23)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' MenuE4 through MenuE6 take no permission branch and reset no globals. They only choose the
    ''' form by xLang and the open mode by Users_Check(10).
    ''' </summary>
    Private Sub MenuE4_Click(sender As Object, e As EventArgs) Handles MenuE4.Click
        If xLang = 0 Then
            Dim frm = New FrmEAA4
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm = New FrmEAE4
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler follows the same plain pattern as MenuE4_Click with FrmEAA5 or FrmEAE5.
    ''' </summary>
    Private Sub MenuE5_Click(sender As Object, e As EventArgs) Handles MenuE5.Click
        If xLang = 0 Then
            Dim frm = New FrmEAA5
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm = New FrmEAE5
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler follows the same plain pattern with FrmEAA6 or FrmEAE6.
    ''' </summary>
    Private Sub MenuE6_Click(sender As Object, e As EventArgs) Handles MenuE6.Click
        If xLang = 0 Then
            Dim frm = New FrmEAA6
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        Else
            Dim frm = New FrmEAE6
            If Users_Check(10) = True Then
                frm.Show(Me)
            Else
                frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Like the C handlers, this shows a default instance modally no matter what Users_Check(10)
    ''' returns.
    ''' </summary>
    Private Sub MenuE7_Click(sender As Object, e As EventArgs) Handles MenuE7.Click
        If xLang = 0 Then
            FrmEAA7.ShowDialog(Me)
        Else
            FrmEAE7.ShowDialog(Me)
        End If
    End Sub

    ''' <summary>
    ''' With no Handles clause, this runs only for the items it is attached to at run time. sender
    ''' is typed Object, so ToolTipText, Text and the Tag members are resolved late, at run time. A
    ''' sender or Tag that lacks one of these members throws at that line.
    ''' </summary>
    Private Sub MenuI11_Click(sender As Object, e As EventArgs)
        ' When Click_Type is True, gStr takes the item's tooltip text; otherwise it takes the
        ' visible text.
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        ' Tag must expose NoInv, tColor and CodeInv. These three globals are written before any
        ' form is created, so every branch below, and the form it builds, works with the clicked
        ' item's values.
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' When Users_CheckL(69) is True, FrmSAA11 opens without touching T_UUID or New_Edit.
            ' Otherwise the handler clears T_UUID and stores Users_CheckL(63) in New_Edit(9)
            ' first. Example: xLang 1, right 69 False, right 63 True and Users_Check(10) True give
            ' a modeless FrmVELLANO11 with New_Edit(9) True.
            If Users_CheckL(69) = True Then
                Dim frm = New FrmSAA11
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA11
                ' Only T_UUID is cleared on this path. tNoInv keeps the Tag value set above,
                ' unlike MenuE3, which clears it.
                T_UUID = ""
                New_Edit(9) = Users_CheckL(63)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            ' This branch uses the same rights as the xLang = 0 branch. The second form here is
            ' FrmVELLANO11, not an E-named form.
            If Users_CheckL(69) = True Then
                Dim frm = New FrmSAE11
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO11
                T_UUID = ""
                New_Edit(9) = Users_CheckL(63)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow as MenuI11_Click. Right 59 picks FrmSAA12 or FrmSAE12, and
    ''' right 53 goes into New_Edit(8).
    ''' </summary>
    Private Sub MenuI12_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            If Users_CheckL(59) = True Then
                Dim frm = New FrmSAA12
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA12
                T_UUID = ""
                New_Edit(8) = Users_CheckL(53)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(59) = True Then
                Dim frm = New FrmSAE12
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO12
                T_UUID = ""
                New_Edit(8) = Users_CheckL(53)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow with rights 79 and 73 and slot New_Edit(7).
    ''' </summary>
    Private Sub MenuI13_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If

        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            If Users_CheckL(79) = True Then
                Dim frm = New FrmSAA13
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA13
                T_UUID = ""
                New_Edit(7) = Users_CheckL(73)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(79) = True Then
                Dim frm = New FrmSAE13
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO13
                T_UUID = ""
                New_Edit(7) = Users_CheckL(73)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow with rights 109 and 103 and slot New_Edit(18).
    ''' </summary>
    Private Sub MenuI20_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            If Users_CheckL(109) = True Then
                Dim frm = New FrmSAA20
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA20
                T_UUID = ""
                New_Edit(18) = Users_CheckL(103)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(109) = True Then
                Dim frm = New FrmSAE20
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO20
                T_UUID = ""
                New_Edit(18) = Users_CheckL(103)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow with Users_CheckL rights 89 and 83 and slot New_Edit(15).
    ''' </summary>
    Private Sub MenuI30_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            If Users_CheckL(89) = True Then
                Dim frm = New FrmSAA30
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA30
                T_UUID = ""
                New_Edit(15) = Users_CheckL(83)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(89) = True Then
                Dim frm = New FrmSAE30
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO30
                T_UUID = ""
                New_Edit(15) = Users_CheckL(83)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow with rights 99 and 93 and slot New_Edit(16).
    ''' </summary>
    Private Sub MenuI40_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            If Users_CheckL(99) = True Then
                Dim frm = New FrmSAA40
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA40
                T_UUID = ""
                New_Edit(16) = Users_CheckL(93)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(99) = True Then
                Dim frm = New FrmSAE40
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO40
                T_UUID = ""
                New_Edit(16) = Users_CheckL(93)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When one handler serves several items, it treats them all identically. Only gStr and the
    ''' three Tag-derived globals differ between them.
    ''' </summary>
    Private Sub MenuI50_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' MenuI51 and MenuI52 both land here; Tag carries the document code. Right 119 picks the
            ' list and right 113 goes into New_Edit(17).
            If Users_CheckL(119) = True Then
                Dim frm = New FrmSAA50
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                ' The New instance built on this path starts fresh on each click, unlike the
                ' default instances used by the C handlers.
                Dim frm = New FrmSNA50
                T_UUID = ""
                New_Edit(17) = Users_CheckL(113)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(119) = True Then
                Dim frm = New FrmSAE50
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO50
                T_UUID = ""
                New_Edit(17) = Users_CheckL(113)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' MenuI61, MenuI63 and MenuI70 differ only in their forms and in the New_Edit slot they write:
    ''' 13 here, 19 in MenuI63 and 31 in MenuI70. Changing rights 129 or 123 therefore changes all
    ''' three menus.
    ''' </summary>
    Private Sub MenuI61_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' MenuI61 and MenuI62 both land here. Right 129 picks the list and right 123 goes into
            ' New_Edit(13); MenuI63 and MenuI70 share the same rights.
            If Users_CheckL(129) = True Then
                Dim frm = New FrmSAA61
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA61
                T_UUID = ""
                New_Edit(13) = Users_CheckL(123)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(129) = True Then
                Dim frm = New FrmSAE61
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO61
                T_UUID = ""
                New_Edit(13) = Users_CheckL(123)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow as MenuI61_Click, but opens the 63 forms and writes
    ''' New_Edit(19).
    ''' </summary>
    Private Sub MenuI63_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' MenuI63 and MenuI64 both land here. Right 129 picks the list and right 123 goes into
            ' New_Edit(19).
            If Users_CheckL(129) = True Then
                Dim frm = New FrmSAA63
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA63
                T_UUID = ""
                New_Edit(19) = Users_CheckL(123)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(129) = True Then
                Dim frm = New FrmSAE63
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO63
                T_UUID = ""
                New_Edit(19) = Users_CheckL(123)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This handler has the same flow as MenuI61_Click, but opens the 70 forms and writes
    ''' New_Edit(31).
    ''' </summary>
    Private Sub MenuI70_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' MenuI71 and MenuI72 both land here. Right 129 picks the list and right 123 goes into
            ' New_Edit(31).
            If Users_CheckL(129) = True Then
                Dim frm = New FrmSAA70
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA70
                T_UUID = ""
                New_Edit(31) = Users_CheckL(123)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_CheckL(129) = True Then
                Dim frm = New FrmSAE70
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmVELLANO70
                T_UUID = ""
                New_Edit(31) = Users_CheckL(123)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub
    Private Sub MenuI80_Click(sender As Object, e As EventArgs)
        If Click_Type = True Then
            gStr = sender.ToolTipText
        Else
            gStr = sender.Text
        End If
        tNoInv = sender.Tag.NoInv
        tColor = sender.Tag.tColor
        tCodeInv = sender.Tag.CodeInv

        If xLang = 0 Then
            ' Contracts use the employee-right table: right 89 picks the list and right 83 goes into
            ' New_Edit(33).
            If Users_EmpChk(89) = True Then
                Dim frm = New FrmSAA80
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                Dim frm = New FrmSNA80
                T_UUID = ""
                ' New_Edit(33) is written only here, from Users_EmpChk(83). In the E handlers,
                ' New_Edit(23) and New_Edit(24) also take their values from Users_EmpChk.
                New_Edit(33) = Users_EmpChk(83)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        Else
            If Users_EmpChk(89) = True Then
                Dim frm = New FrmSAE80
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            Else
                ' The xLang-not-0 path still reads Users_EmpChk. The second form here is
                ' FrmVELLANO80.
                Dim frm = New FrmVELLANO80
                T_UUID = ""
                New_Edit(33) = Users_EmpChk(83)
                If Users_Check(10) = True Then
                    frm.Show(Me)
                Else
                    frm.ShowDialog(Me)
                End If
            End If
        End If
    End Sub

End Class
