' Opens the child forms behind the main window's A, B and C menu entries. Every handler branches
' on xLang: a value of 0 opens the form whose name has A in the third letter, and any other value
' opens the matching E form. Handlers that build a new form then ask Users_Check(10) whether to
' open it modeless with Show or modal with ShowDialog, with this window as owner either way. Some
' handlers first reset or fill shared fields (T_UUID, tCodeR, tGroup, tCode, tColor, New_Edit,
' tNoInv, tCodeInv), which the opened form can read once it is shown. The C handlers reuse default
' form instances instead, and C1 and C2 then call Majeda and UnMajeda after the dialog closes.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Users_EmpChk(68) chooses between two screens. When it is True, the FrmAA?03 form opens and
    ''' no shared field is touched. Otherwise the FrmAN?03 form opens after T_UUID is cleared,
    ''' tCodeR is set from Users_CSupplier and New_Edit(5) is refreshed from Users_EmpChk(63).
    ''' </summary>
    Private Sub MenuA03_Click(sender As Object, e As EventArgs) Handles MenuA03.Click


        ' Only the exact value 0 takes this branch; 1, 2 or a negative value all fall to the E
        ' forms below.
        If xLang = 0 Then
            If Users_EmpChk(68) = True Then
                Dim Frm As New FrmAAA03
                ' When True, Show returns at once and the handler ends, so repeated clicks can
                ' leave several copies of the form open. When False, ShowDialog blocks this
                ' handler until the user closes the form.
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                ' The form is constructed before the shared values below are assigned, so its
                ' constructor still sees whatever T_UUID and tCodeR held before the click. Only
                ' code that runs once the form is shown, such as its Load event, sees the new
                ' values.
                Dim Frm As New FrmANA03
                ' New_Edit(5) is re-read from Users_EmpChk(63) on every open, so the slot holds
                ' the result of the check at the moment of this click rather than an earlier one.
                New_Edit(5) = Users_EmpChk(63)
                ' Emptying T_UUID on each open stops a value left by another screen from carrying
                ' into this one.
                T_UUID = ""
                ' Unlike MenuA04, which empties tCodeR, this entry preloads it with
                ' Users_CSupplier before the form appears.
                tCodeR = Users_CSupplier
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If

        Else
            ' This mirrors the branch above with the same check numbers 68 and 63, so a change to
            ' either index must be made in both branches or the two xLang settings will disagree.
            If Users_EmpChk(68) = True Then
                Dim Frm As New FrmAAE03
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                Dim Frm As New FrmANE03
                New_Edit(5) = Users_EmpChk(63)
                T_UUID = ""
                tCodeR = Users_CSupplier
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Has the same two-screen shape as MenuA03 but uses Users_EmpChk(78) to pick the screen,
    ''' Users_EmpChk(73) for the flag, and New_Edit slot 1.
    ''' </summary>
    Private Sub MenuA04_Click(sender As Object, e As EventArgs) Handles MenuA04.Click


        If xLang = 0 Then
            If Users_EmpChk(78) = True Then
                Dim Frm As New FrmAAA04
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                Dim Frm As New FrmANA04
                T_UUID = ""
                ' tCodeR is emptied here rather than filled, so a supplier code left behind by
                ' MenuA03 never reaches the FrmAN?04 forms.
                tCodeR = ""
                ' Slot 1 is separate from slot 5 used by MenuA03, so the two screens keep
                ' independent flags in the shared New_Edit array.
                New_Edit(1) = Users_EmpChk(73)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If

        Else
            ' Repeats the xLang = 0 logic with identical indexes 78 and 73; keep both branches in
            ' step when changing them.
            If Users_EmpChk(78) = True Then
                Dim Frm As New FrmAAE04
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                Dim Frm As New FrmANE04
                T_UUID = ""
                tCodeR = ""
                New_Edit(1) = Users_EmpChk(73)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If


        End If

    End Sub

    ''' <summary>
    ''' Clears tCode once, before the xLang test, so both FrmAAA11 and FrmAAE11 start from an empty
    ''' value no matter which screen set it last.
    ''' </summary>
    Private Sub MenuA11_Click(sender As Object, e As EventArgs) Handles MenuA11.Click

        ' The reset comes before the form is constructed, so even the new form's constructor sees
        ' the empty tCode.
        tCode = ""

        If xLang = 0 Then
            Dim Frm As New FrmAAA11
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE11
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as MenuA11: tCode is shared with MenuA11 and MenuB44 and is reset first, so
    ''' whichever variant opens starts from an empty tCode.
    ''' </summary>
    Private Sub MenuA12_Click(sender As Object, e As EventArgs) Handles MenuA12.Click
        tCode = ""
        If xLang = 0 Then
            Dim Frm As New FrmAAA12
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE12
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Unlike MenuA11 and MenuA12, this handler leaves tCode and every other shared field as they
    ''' are, so FrmAAA13 or FrmAAE13 opens with whatever values earlier screens left.
    ''' </summary>
    Private Sub MenuA13_Click(sender As Object, e As EventArgs) Handles MenuA13.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA13
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE13
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Simple pair FrmAAA21/FrmAAE21 with no shared state prepared; only xLang and Users_Check(10)
    ''' decide what opens and how.
    ''' </summary>
    Private Sub MenuA21_Click(sender As Object, e As EventArgs) Handles MenuA21.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA21
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE21
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA22 or FrmAAE22. A new instance is created per click, so with the modeless
    ''' setting each click adds another window.
    ''' </summary>
    Private Sub MenuA22_Click(sender As Object, e As EventArgs) Handles MenuA22.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA22
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE22
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA23 or FrmAAE23 with nothing reset beforehand; any state the form needs must
    ''' already be in place.
    ''' </summary>
    Private Sub MenuA23_Click(sender As Object, e As EventArgs) Handles MenuA23.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA23
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE23
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA30 or FrmAAE30. In the modal case control returns here only after the form
    ''' closes, and nothing further runs after it.
    ''' </summary>
    Private Sub MenuA30_Click(sender As Object, e As EventArgs) Handles MenuA30.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA30
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE30
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA41 or FrmAAE41 without touching any shared field.
    ''' </summary>
    Private Sub MenuA41_Click(sender As Object, e As EventArgs) Handles MenuA41.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA41
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE41
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA42 or FrmAAE42. The owner passed is always this main window, so the child stays
    ''' above it in either show mode.
    ''' </summary>
    Private Sub MenuA42_Click(sender As Object, e As EventArgs) Handles MenuA42.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA42
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE42
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA43 or FrmAAE43 using the same Users_Check(10) switch as every other constructed
    ''' form in this class.
    ''' </summary>
    Private Sub MenuA43_Click(sender As Object, e As EventArgs) Handles MenuA43.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA43
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE43
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub


    ''' <summary>
    ''' Opens FrmAAA44 or FrmAAE44 with no preparation of shared fields.
    ''' </summary>
    Private Sub MenuA44_Click(sender As Object, e As EventArgs) Handles MenuA44.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA44
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE44
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Opens FrmAAA45 or FrmAAE45; last of the A-group handlers, following the plain two-way
    ''' pattern.
    ''' </summary>
    Private Sub MenuA45_Click(sender As Object, e As EventArgs) Handles MenuA45.Click
        If xLang = 0 Then
            Dim Frm As New FrmAAA45
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        Else
            Dim Frm As New FrmAAE45
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Users_CheckL(20), not Users_EmpChk, picks the screen here. True opens FrmBA?1 untouched.
    ''' False opens FrmBN?1 after clearing T_UUID and tGroup and refreshing New_Edit(3) from
    ''' Users_CheckL(13).
    ''' </summary>
    Private Sub MenuB1_Click(sender As Object, e As EventArgs) Handles MenuB1.Click


        If xLang = 0 Then
            If Users_CheckL(20) = True Then
                Dim Frm As New FrmBAA1
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else

                ' As in MenuA03, construction happens before the resets below, so the constructor
                ' sees the old T_UUID and tGroup.
                Dim Frm As New FrmBNA1
                T_UUID = ""
                tGroup = ""
                ' Slot 3 of New_Edit belongs to this entry, distinct from slots 1, 2 and 5 used by
                ' MenuA04, MenuB3 and MenuA03.
                New_Edit(3) = Users_CheckL(13)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If
        Else
            ' Same checks 20 and 13 as the xLang = 0 branch; edit both branches together.
            If Users_CheckL(20) = True Then
                Dim Frm As New FrmBAE1
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            Else
                Dim Frm As New FrmBNE1

                T_UUID = ""
                tGroup = ""
                New_Edit(3) = Users_CheckL(13)
                If Users_Check(10) = True Then
                    Frm.Show(Me)
                Else
                    Frm.ShowDialog(Me)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA2 or FrmBAE2 with no shared state set, even though MenuB1 resets several fields.
    ''' </summary>
    Private Sub MenuB2_Click(sender As Object, e As EventArgs) Handles MenuB2.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA2
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE2
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prepares all shared values before the xLang test and before any form is constructed, so both
    ''' variants, including their constructors, see the same tNoInv, tCodeInv, T_UUID and
    ''' New_Edit(2).
    ''' </summary>
    Private Sub MenuB3_Click(sender As Object, e As EventArgs) Handles MenuB3.Click


        ' The same fixed Arabic literal is stored whatever xLang is, so the E variant receives it
        ' too.
        tNoInv = "أول المدة"
        ' tCodeInv is always 10 on this entry point; other entry points that set it are not shown
        ' here.
        tCodeInv = 10
        T_UUID = ""
        ' New_Edit(2) is taken from Users_CheckL(53) on every click, so the value reflects the
        ' check at that moment.
        New_Edit(2) = Users_CheckL(53)

        If xLang = 0 Then
            Dim Frm As New FrmBNA3
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBNE3
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA41 or FrmBAE41 with no shared fields prepared.
    ''' </summary>
    Private Sub MenuB41_Click(sender As Object, e As EventArgs) Handles MenuB41.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA41
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE41
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA42 or FrmBAE42; the handler does nothing after showing it.
    ''' </summary>
    Private Sub MenuB42_Click(sender As Object, e As EventArgs) Handles MenuB42.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA42
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE42
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA43 or FrmBAE43 following the plain pattern.
    ''' </summary>
    Private Sub MenuB43_Click(sender As Object, e As EventArgs) Handles MenuB43.Click
        If xLang = 0 Then
            Dim Frm As New FrmBAA43
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE43
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets tGroup, tColor and tCode in all four paths, so the outcome is the same whatever xLang
    ''' and Users_Check(10) return. The resets run after construction but before showing, so only
    ''' code run at show time sees them empty.
    ''' </summary>
    Private Sub MenuB44_Click(sender As Object, e As EventArgs) Handles MenuB44.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA44
            If Users_Check(10) = True Then
                tGroup = ""
                tColor = ""
                tCode = ""
                Frm.Show(Me)
            Else
                tGroup = ""
                tColor = ""
                tCode = ""
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE44
            If Users_Check(10) = True Then
                tGroup = ""
                tColor = ""
                tCode = ""
                Frm.Show(Me)
            Else
                tGroup = ""
                tColor = ""
                tCode = ""
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears only tGroup before either show call; tColor and tCode keep any values MenuB44 or
    ''' another screen left in them.
    ''' </summary>
    Private Sub MenuB45_Click(sender As Object, e As EventArgs) Handles MenuB45.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA45
            If Users_Check(10) = True Then
                tGroup = ""
                Frm.Show(Me)
            Else
                tGroup = ""
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE45
            If Users_Check(10) = True Then
                tGroup = ""
                Frm.Show(Me)
            Else
                tGroup = ""
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same as MenuB45: tGroup is emptied in every path just before FrmBAA46 or FrmBAE46 appears.
    ''' </summary>
    Private Sub MenuB46_Click(sender As Object, e As EventArgs) Handles MenuB46.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA46
            If Users_Check(10) = True Then
                tGroup = ""
                Frm.Show(Me)
            Else
                tGroup = ""
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE46
            If Users_Check(10) = True Then
                tGroup = ""
                Frm.Show(Me)
            Else
                tGroup = ""
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBAA47 or FrmBAE47. Unlike its neighbours B45 and B46, it leaves tGroup untouched.
    ''' </summary>
    Private Sub MenuB47_Click(sender As Object, e As EventArgs) Handles MenuB47.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA47
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE47
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBAA48 or FrmBAE48 with no preparation.
    ''' </summary>
    Private Sub MenuB48_Click(sender As Object, e As EventArgs) Handles MenuB48.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA48
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE48
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBAA49 or FrmBAE49 following the plain pattern.
    ''' </summary>
    Private Sub MenuB49_Click(sender As Object, e As EventArgs) Handles MenuB49.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA49
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE49
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBAA4A or FrmBAE4A; the menu and form suffix use a letter after 49 rather than a
    ''' number.
    ''' </summary>
    Private Sub MenuB4A_Click(sender As Object, e As EventArgs) Handles MenuB4A.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA4A
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE4A
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens FrmBAA4B or FrmBAE4B with no shared state set.
    ''' </summary>
    Private Sub MenuB4B_Click(sender As Object, e As EventArgs) Handles MenuB4B.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA4B
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE4B
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Opens FrmBAA51 or FrmBAE51.
    ''' </summary>
    Private Sub MenuB51_Click(sender As Object, e As EventArgs) Handles MenuB51.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA51
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE51
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA52 or FrmBAE52.
    ''' </summary>
    Private Sub MenuB52_Click(sender As Object, e As EventArgs) Handles MenuB52.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA52
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE52
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA53 or FrmBAE53; nothing runs after the form is shown.
    ''' </summary>
    Private Sub MenuB53_Click(sender As Object, e As EventArgs) Handles MenuB53.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA53
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE53
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens FrmBAA54 or FrmBAE54.
    ''' </summary>
    Private Sub MenuB54_Click(sender As Object, e As EventArgs) Handles MenuB54.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA54
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE54
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA61 or FrmBAE61. No handler for a B62 entry appears in this class.
    ''' </summary>
    Private Sub MenuB61_Click(sender As Object, e As EventArgs) Handles MenuB61.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA61
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE61
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA63 or FrmBAE63.
    ''' </summary>
    Private Sub MenuB63_Click(sender As Object, e As EventArgs) Handles MenuB63.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA63
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE63
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA64 or FrmBAE64.
    ''' </summary>
    Private Sub MenuB64_Click(sender As Object, e As EventArgs) Handles MenuB64.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA64
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE64
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If


    End Sub
    ''' <summary>
    ''' Opens FrmBAA65 or FrmBAE65.
    ''' </summary>
    Private Sub MenuB65_Click(sender As Object, e As EventArgs) Handles MenuB65.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA65
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE65
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA66 or FrmBAE66.
    ''' </summary>
    Private Sub MenuB66_Click(sender As Object, e As EventArgs) Handles MenuB66.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA66
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE66
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Opens FrmBAA67 or FrmBAE67.
    ''' </summary>
    Private Sub MenuB67_Click(sender As Object, e As EventArgs) Handles MenuB67.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA67
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE67
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA71 or FrmBAE71.
    ''' </summary>
    Private Sub MenuB71_Click(sender As Object, e As EventArgs) Handles MenuB71.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA71
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE71
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Opens FrmBAA72 or FrmBAE72.
    ''' </summary>
    Private Sub MenuB72_Click(sender As Object, e As EventArgs) Handles MenuB72.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA72
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE72
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens FrmBAA73 or FrmBAE73.
    ''' </summary>
    Private Sub MenuB73_Click(sender As Object, e As EventArgs) Handles MenuB73.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA73
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE73
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The menu is named B8, but the forms it opens are FrmBAA81 and FrmBAE81, so searching by the
    ''' menu name alone will not find them.
    ''' </summary>
    Private Sub MenuB8_Click(sender As Object, e As EventArgs) Handles MenuB8.Click


        If xLang = 0 Then
            Dim Frm As New FrmBAA81
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        Else
            Dim Frm As New FrmBAE81
            If Users_Check(10) = True Then
                Frm.Show(Me)
            Else
                Frm.ShowDialog(Me)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Uses the default instances FrmCNA1 and FrmCNE1 rather than creating a new form, and always
    ''' shows them modally whatever Users_Check(10) returns. ShowDialog blocks, so Majeda and then
    ''' UnMajeda run only after the dialog closes, in that order.
    ''' </summary>
    Private Sub MenuC1_Click(sender As Object, e As EventArgs) Handles MenuC1.Click
        If xLang = 0 Then
            FrmCNA1.ShowDialog(Me)
        Else
            FrmCNE1.ShowDialog(Me)
        End If
        ' This runs even if the user cancels or closes the dialog without acting, since the dialog
        ' result is never checked.
        Majeda()
        UnMajeda()
    End Sub

    ''' <summary>
    ''' Follows the same pattern as MenuC1 with the default instances FrmCNA2 and FrmCNE2, and the
    ''' same Majeda-then-UnMajeda sequence after the dialog closes.
    ''' </summary>
    Private Sub MenuC2_Click(sender As Object, e As EventArgs) Handles MenuC2.Click

        If xLang = 0 Then
            FrmCNA2.ShowDialog(Me)
        Else
            FrmCNE2.ShowDialog(Me)
        End If
        Majeda()
        UnMajeda()

    End Sub
    ''' <summary>
    ''' Shows the default instance FrmCAA3 or FrmCAE3 modally. Unlike C1 and C2, nothing runs after
    ''' it closes.
    ''' </summary>
    Private Sub MenuC3_Click(sender As Object, e As EventArgs) Handles MenuC3.Click

        If xLang = 0 Then
            FrmCAA3.ShowDialog(Me)
        Else
            FrmCAE3.ShowDialog(Me)
        End If

    End Sub

End Class
