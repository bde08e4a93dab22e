' Stretches this form to fill the main window, shifts its controls to match, and sets the column
' widths and visibility of its two grids. Auto_Size first calls Get_Fields, then stores the form's
' old size, resizes the form and moves or stretches each control by the change in width and
' height. DG_Size(1) reads its widths from Width_List, which Get_Fields refills through
' Read_Records, so Get_Fields must run first. Each method uses On Error Resume Next, so a failing
' step is skipped and the rest still runs.
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient

Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

    Private Sub Auto_Size()
        On Error Resume Next
        Dim X, Y As Integer
        Call Get_Fields()
        Me.Top = 20
        Me.Left = 20
        ' The old size is stored before resizing so the difference can be worked out; for example,
        ' a form 800 wide under a 1240-wide toolstrip becomes 1200 wide, giving X = 400.
        X = Me.Width
        Y = Me.Height
        Me.Width = FrmMain.ToolStrip1.Width - 40
        Me.Height = FrmMain.Height - 40
        ' X and Y now hold how much the form grew, and are negative if it shrank. Controls on the
        ' right edge get Left + X, controls on the bottom edge get Top + Y, and the grids, the tab
        ' control and the text fields grow by the same amounts.
        Y = Me.Height - Y
        X = Me.Width - X
        With GroupBox2
            .Width = .Width + X
        End With
        With Label6
            .Left = .Left + X
        End With

        With SDate
            .Left = .Left + X
        End With

        With Label11
            .Left = .Left + X
        End With
        With SCode
            .Left = .Left + X
        End With
        With Label5
            .Left = .Left + X
        End With
        With SName
            .Width = .Width + X
        End With
        With TabControl1
            .Width = .Width + X
            .Height = .Height + Y
        End With
        With DG1
            .Width = .Width + X
            .Height = .Height + Y
        End With
        ' The bottom-row buttons move down by Y so they stay below the taller grids.
        With CmdFields
            .Top = .Top + Y
        End With
        With CmdXls
            .Top = .Top + Y
        End With

        With CmdXls1
            .Top = .Top + Y
        End With
        With CmdQty
            .Top = .Top + Y
        End With
        With CmdFind
            .Top = .Top + Y
        End With
        With CmdCMoney
            .Top = .Top + Y
        End With
        With CmdDel
            .Top = .Top + Y
        End With
        With CmdPast
            .Top = .Top + Y
        End With
        With CmdCut
            .Top = .Top + Y
        End With
        With CmdCopy
            .Top = .Top + Y
        End With
        With CmdInsert
            .Top = .Top + Y
        End With
        With Total
            .Top = .Top + Y
        End With
        With SumNum
            .Top = .Top + Y
        End With

        ' Total and SumNum are moved both down and right, which keeps them at the bottom-right
        ' corner.
        With Total
            .Left = .Left + X
        End With
        With SumNum
            .Left = .Left + X
        End With
        With DG2
            .Width = .Width + X
            .Height = .Height + Y
        End With
        With Betwen
            .Top = .Top + Y
        End With
        With Maden
            .Top = .Top + Y
        End With
        With Daen
            .Top = .Top + Y
        End With

        With Betwen
            .Left = .Left + X
        End With
        With Maden
            .Left = .Left + X
        End With
        With Daen
            .Left = .Left + X
        End With

        With Label38
            .Top = .Top + Y
        End With
        With Note
            .Top = .Top + Y
            .Width = .Width + X
        End With
        With CmdPrint
            .Top = .Top + Y
        End With
        With CmdSave
            .Top = .Top + Y
        End With
        With CmdMaster
            .Top = .Top + Y
        End With
        With CmdExit
            .Top = .Top + Y
        End With
        ' CmdPrint, CmdSave and CmdMaster also shift right, while CmdExit only moves down.
        With CmdPrint
            .Left = .Left + X
        End With
        With CmdSave
            .Left = .Left + X
        End With
        With CmdMaster
            .Left = .Left + X
        End With

    End Sub

    Private Sub DG_Size(ByVal Index As Integer)
        On Error Resume Next
        ' Index 1 sets up DG1 from the stored widths, Index 2 gives DG2 fixed widths, and any
        ' other value changes nothing.
        Select Case Index
            Case 1
                With DG1
                    .Columns(0).Width = Width_List.Items(0)
                    .Columns(1).Width = Width_List.Items(1)
                    .Columns(2).Width = Width_List.Items(2)
                    ' A stored width of 1 for column 3 is treated as a flag: the column is set to
                    ' Fill and takes up the spare width instead of being 1 pixel wide.
                    If Width_List.Items(3) = 1 Then .Columns(3).AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill Else .Columns(3).Width = Width_List.Items(3)
                    ' For columns 4–7 and 12–14, the stored width is used only when Users_Check
                    ' for the given index is true; otherwise the column is hidden.
                    If Users_Check(8) Then .Columns(4).Width = Width_List.Items(4) Else .Columns(4).Visible = False
                    If Users_Check(7) Then .Columns(5).Width = Width_List.Items(5) Else .Columns(5).Visible = False
                    If Users_Check(25) Then .Columns(6).Width = Width_List.Items(6) Else .Columns(6).Visible = False
                    If Users_Check(26) Then .Columns(7).Width = Width_List.Items(7) Else .Columns(7).Visible = False
                    .Columns(8).Width = Width_List.Items(8)
                    .Columns(9).Width = Width_List.Items(9)
                    .Columns(10).Width = Width_List.Items(10)
                    .Columns(11).Width = Width_List.Items(11)
                    If Users_Check(16) Then .Columns(12).Width = Width_List.Items(12) Else .Columns(12).Visible = False
                    If Users_Check(5) Then .Columns(13).Width = Width_List.Items(13) Else .Columns(13).Visible = False
                    If Users_Check(6) Then .Columns(14).Width = Width_List.Items(14) Else .Columns(14).Visible = False
                End With
            Case 2
                With DG2
                    .Columns(0).Width = 100
                    .Columns(1).Width = 100
                    .Columns(2).Width = 90
                    .Columns(3).Width = 180
                    .Columns(6).Width = 100
                    .Columns(7).Width = 55
                    ' Column 7 is set twice, so it ends up 60 wide.
                    .Columns(7).Width = 60

                    .Columns(5).Visible = False
                    .Columns(8).Visible = False
                    .Columns(9).Visible = False
                    ' Column 4 fills whatever width is left over, and columns 5, 8 and 9 stay
                    ' hidden.
                    .Columns(4).AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
                End With
        End Select
    End Sub
    Private Sub Get_Fields()
        On Error Resume Next
        ' All four lists are cleared before reading, so entries from an earlier call are not kept.
        Field_List.Items.Clear()
        Width_List.Items.Clear()
        Caption1_List.Items.Clear()
        Caption2_List.Items.Clear()
        Dim TN As String = ""
        ' TN is passed empty along with the four lists; DG_Size(1) later takes its column widths
        ' from Width_List by position.
        Read_Records(TN, Field_List, Caption1_List, Caption2_List, Width_List, 4)

    End Sub
End Class
