' Builds, in a per-run table of a local Jet database, the ACC_A rows of one chosen NameKh group
' with their Maden and Daen amounts, adds balancing rows, and then opens FrmAN4 with the chosen
' options. Khetam runs the steps in a fixed order. Write_ACC_A copies every account and its SolM
' factor into the table. Make_ACC_D_E rebuilds the amounts from ACC_D_E rows when the dates differ
' from the load-time ones. Make_Jared totals Stock_F_G values into SumJ through query text that
' Jared builds. The recordset TDataRc, the tables DT1 and DT2 and the counter CN are shared by all
' these steps.
Imports System.Data.OleDb

Public Class FrmAA4
    ''' <summary>
    ''' Running count of processed rows, shown in the window title as progress. Khetam resets it to
    ''' zero before each run, and every later step keeps adding to it.
    ''' </summary>
    Dim CN As Integer
    ''' <summary>
    ''' Holds the rows read by Write_ACC_A. It is cleared once they are copied, so a second run does
    ''' not load them on top of the first.
    ''' </summary>
    Dim DT1 As New DataTable
    ''' <summary>
    ''' Holds the grouped ACC_D_E rows for one side at a time. Make_ACC_D_E clears it after each
    ''' Add_to_ACC_A pass, so the second query does not append to the first.
    ''' </summary>
    Dim DT2 As New DataTable
    ''' <summary>
    ''' tSolM is the per-row scale factor chosen in Khetam. SumJ is the total built by Make_Jared
    ''' and consumed by Khetam.
    ''' </summary>
    Dim tSolM, SumJ As Double
    ''' <summary>
    ''' Copies of FDate and TDate taken right after loading. Make_ACC_D_E compares against them to
    ''' decide whether to rebuild the amounts, and Make_Jared uses F_Date1 as the start of its first
    ''' window.
    ''' </summary>
    Dim F_Date1, T_Date1 As Date
    ''' <summary>
    ''' Hidden lists kept index-aligned with SMoney: item n holds the RMoney and SolM values for the
    ''' nth SMoney item. SMoney_SelectedIndexChanged copies them into the text boxes.
    ''' </summary>
    Dim LRMoney As New ListBox, LSolM As New ListBox
    ''' <summary>
    ''' One recordset reused by every step. Each Open_Rec call on it reopens it, so a step must be
    ''' finished with the current rows before the next open.
    ''' </summary>
    Dim TDataRc As New ADODB.Recordset
    ''' <summary>
    ''' Copies every ACC_A row joined to its ACC_Y row into the table named by TTi, one new record
    ''' per account. Maden and Daen are copied as stored. The stored Rased value goes into RMaden
    ''' when Maden exceeds Daen, into RDaen when Daen exceeds Maden, and into neither when they are
    ''' equal. Money, RMoney and the ACC_Y SolM are copied too, so later steps can scale amounts.
    ''' This must run first, because the later steps only update or append rows in this table.
    ''' </summary>
    Private Sub Write_ACC_A()

        ' Under On Error Resume Next a failing statement is skipped and execution continues, so
        ' one bad field does not stop the copy of the remaining rows.
        On Error Resume Next

        ' DatabaseType True selects the SqlClient connection and False the OleDb one; both
        ' branches run the same join and fill DT1. Jared later only sets CommandText on GSQLCmd or
        ' AccessCmd, so it needs the command object created here to exist.
        If DatabaseType = True Then
            GSQLCmd = New SqlClient.SqlCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKh AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", GSQLConnection)
            GDR = GSQLCmd.ExecuteReader
            DT1.Load(GDR)
            GDR.Close()
        Else
            AccessCmd = New OleDbCommand("Select ACC_A.Number AS SNumber, ACC_A.Code AS SCode, ACC_A.Name AS SName, ACC_A.CodeR AS SCodeR, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM, ACC_A.Maden AS SMaden, ACC_A.Daen AS SDaen, ACC_A.Rased AS TRased, ACC_A.NameKh AS SNameKh, ACC_A.NoName AS SNoName FROM ACC_Y INNER JOIN ACC_A ON ACC_Y.Money = ACC_A.Money", AccessConnection)
            AccessDR = AccessCmd.ExecuteReader
            DT1.Load(AccessDR)
            AccessDR.Close()
        End If

        ' Opens the whole table so AddNew appends to it. The table name in TTi is set by Khetam
        ' before this step runs.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "]")

        For i As Integer = 0 To DT1.Rows.Count - 1
            TDataRc.AddNew()
            CN = CN + 1
            TDataRc.Fields.Item("Number").Value = DT1.Rows(i).Item("SNumber").ToString
            TDataRc.Fields.Item("Code").Value = DT1.Rows(i).Item("SCode").ToString
            TDataRc.Fields.Item("Name").Value = DT1.Rows(i).Item("SName").ToString
            TDataRc.Fields.Item("CodeR").Value = DT1.Rows(i).Item("SCodeR").ToString
            TDataRc.Fields.Item("NameKh").Value = DT1.Rows(i).Item("SNameKh").ToString
            TDataRc.Fields.Item("Maden").Value = DT1.Rows(i).Item("SMaden").ToString
            TDataRc.Fields.Item("Daen").Value = DT1.Rows(i).Item("SDaen").ToString
            ' Both remainder columns start at zero, so only the larger side receives the Rased
            ' value. For example, Maden 100, Daen 40 and Rased 60 give RMaden 60 and RDaen 0.
            TDataRc.Fields.Item("RMaden").Value = 0
            TDataRc.Fields.Item("RDaen").Value = 0
            If TDataRc.Fields.Item("Maden").Value > TDataRc.Fields.Item("Daen").Value Then
                TDataRc.Fields.Item("RMaden").Value = DT1.Rows(i).Item("TRased").ToString
            ElseIf TDataRc.Fields.Item("Maden").Value < TDataRc.Fields.Item("Daen").Value Then
                TDataRc.Fields.Item("RDaen").Value = DT1.Rows(i).Item("TRased").ToString
            End If
            TDataRc.Fields.Item("Money").Value = DT1.Rows(i).Item("SMoney").ToString
            TDataRc.Fields.Item("RMoney").Value = DT1.Rows(i).Item("SRMoney").ToString
            TDataRc.Fields.Item("SolM").Value = DT1.Rows(i).Item("SSolM").ToString
            ' The NoName text is converted to a Boolean here. Khetam leaves rows with NoName True
            ' out of the group sums and may delete them at the end.
            TDataRc.Fields.Item("NoName").Value = CBool(DT1.Rows(i).Item("SNoName").ToString)
            Me.Text = "الحسابات الختامية ..." & CN
            ' Each record is written before the next AddNew. DoEvents lets the title count repaint
            ' during long copies.
            TDataRc.Update()
            Application.DoEvents()
        Next
        ' Clearing DT1 keeps a second press of OK from loading the accounts into it twice.
        DT1.Clear()
        TDataRc.Close()

    End Sub
    ''' <summary>
    ''' Adds each grouped row in DT2 to the table row with the same Code, then recomputes that row's
    ''' RMaden and RDaen as the gap between Maden and Daen. When CheckBox4 is checked, the same
    ''' amounts are also added to each row reached by following CodeR upward. Make_ACC_D_E calls
    ''' this twice, once per side, so the amounts in DT2 must already be oriented for the side being
    ''' posted.
    ''' </summary>
    Private Sub Add_to_ACC_A()

        On Error Resume Next

        For i As Integer = 0 To DT2.Rows.Count - 1

            ' Quotes in the code are doubled so that a code containing an apostrophe still
            ' matches.
            Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(DT2.Rows(i).Item("SCode").ToString, "'", "''") & "'")

            ' When the entry's S_Money differs from the row's Money, the amount is scaled by
            ' S_SolM over SSolM. For example, SMaden 50 with S_SolM 2 and SSolM 4 adds 25. When
            ' the Money values are equal, the amount is added unchanged.
            If TDataRc.Fields.Item("Money").Value <> DT2.Rows(i).Item("S_Money").ToString Then
                TDataRc.Fields.Item("Maden").Value = Math.Round(TDataRc.Fields.Item("Maden").Value + (Val(DT2.Rows(i).Item("SMaden").ToString) * Val(DT2.Rows(i).Item("S_SolM").ToString)) / Val(DT2.Rows(i).Item("SSolM").ToString), Users_Digits)
                TDataRc.Fields.Item("Daen").Value = Math.Round(TDataRc.Fields.Item("Daen").Value + (Val(DT2.Rows(i).Item("SDaen").ToString) * Val(DT2.Rows(i).Item("S_SolM").ToString)) / Val(DT2.Rows(i).Item("SSolM").ToString), Users_Digits)
            Else
                TDataRc.Fields.Item("Maden").Value = Math.Round(TDataRc.Fields.Item("Maden").Value + Val(DT2.Rows(i).Item("SMaden").ToString), Users_Digits)
                TDataRc.Fields.Item("Daen").Value = Math.Round(TDataRc.Fields.Item("Daen").Value + Val(DT2.Rows(i).Item("SDaen").ToString), Users_Digits)
            End If

            ' The remainders are rebuilt from scratch after each addition, so at most one of them
            ' is nonzero. Maden 100 and Daen 130 give RDaen 30, and equal sides leave both at
            ' zero.
            TDataRc.Fields.Item("RMaden").Value = 0
            TDataRc.Fields.Item("RDaen").Value = 0

            If TDataRc.Fields.Item("Maden").Value > TDataRc.Fields.Item("Daen").Value Then
                TDataRc.Fields.Item("RMaden").Value = Math.Round(TDataRc.Fields.Item("Maden").Value - TDataRc.Fields.Item("Daen").Value, Users_Digits)
            ElseIf TDataRc.Fields.Item("Maden").Value < TDataRc.Fields.Item("Daen").Value Then
                TDataRc.Fields.Item("RDaen").Value = Math.Round(TDataRc.Fields.Item("Daen").Value - TDataRc.Fields.Item("Maden").Value, Users_Digits)
            End If

            TDataRc.Update()

            ' Parent roll-up. Each pass opens the row whose Code is tCode, adds the entry amounts,
            ' and moves tCode to that row's CodeR. The loop stops when no row matches, which sets
            ' tCode to empty, or when a row's CodeR is empty.
            If CheckBox4.Checked Then
                tCode = DT2.Rows(i).Item("SCodeR").ToString
                Do
                    ' A return value above zero from Open_Rec is taken as a found row; any other
                    ' value ends the walk.
                    If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(tCode, "'", "''") & "'") > 0 Then
                        If TDataRc.Fields.Item("Money").Value <> DT2.Rows(i).Item("S_Money").ToString Then
                            ' Here the divisor is the parent row's own SolM rather than the SSolM
                            ' of the entry's account, so each level is scaled by its own factor.
                            TDataRc.Fields.Item("Maden").Value = Math.Round(TDataRc.Fields.Item("Maden").Value + (Val(DT2.Rows(i).Item("SMaden").ToString) * Val(DT2.Rows(i).Item("S_SolM").ToString)) / TDataRc.Fields.Item("SolM").Value, Users_Digits)
                            TDataRc.Fields.Item("Daen").Value = Math.Round(TDataRc.Fields.Item("Daen").Value + (Val(DT2.Rows(i).Item("SDaen").ToString) * Val(DT2.Rows(i).Item("S_SolM").ToString)) / TDataRc.Fields.Item("SolM").Value, Users_Digits)
                        Else
                            TDataRc.Fields.Item("Maden").Value = Math.Round(TDataRc.Fields.Item("Maden").Value + Val(DT2.Rows(i).Item("SMaden").ToString), Users_Digits)
                            TDataRc.Fields.Item("Daen").Value = Math.Round(TDataRc.Fields.Item("Daen").Value + Val(DT2.Rows(i).Item("SDaen").ToString), Users_Digits)
                        End If
                        TDataRc.Fields.Item("RMaden").Value = 0
                        TDataRc.Fields.Item("RDaen").Value = 0
                        If TDataRc.Fields.Item("Maden").Value > TDataRc.Fields.Item("Daen").Value Then
                            TDataRc.Fields.Item("RMaden").Value = Math.Round(TDataRc.Fields.Item("Maden").Value - TDataRc.Fields.Item("Daen").Value, Users_Digits)
                        ElseIf TDataRc.Fields.Item("Maden").Value < TDataRc.Fields.Item("Daen").Value Then
                            TDataRc.Fields.Item("RDaen").Value = Math.Round(TDataRc.Fields.Item("Daen").Value - TDataRc.Fields.Item("Maden").Value, Users_Digits)
                        End If
                        TDataRc.Update()
                        tCode = TDataRc.Fields.Item("CodeR").Value
                    Else
                        tCode = ""
                    End If
                    Application.DoEvents()
                    ' CN grows once for each parent visited as well as once per entry, so the
                    ' title count reflects every update.
                    CN = CN + 1
                    Me.Text = "الحسابات الختامية ..." & CN
                Loop Until tCode = ""
            End If
            Application.DoEvents()
            CN = CN + 1
            Me.Text = "الحسابات الختامية ..." & CN
        Next
        ' A single close after the loop is enough, because each iteration reopens TDataRc through
        ' Open_Rec.
        TDataRc.Close()

    End Sub
    ''' <summary>
    ''' Rebuilds the table's amounts from ACC_D_E rows between FDate and TDate, but only when either
    ''' date differs from the load-time values; otherwise the stored amounts copied by Write_ACC_A
    ''' stand. It zeroes every amount column and then posts through Add_to_ACC_A twice. The first
    ''' pass groups by E_Code with Maden and Daen as entered. The second groups by CodeD with the
    ''' two sums swapped, so the second account of each row receives the opposite side.
    ''' </summary>
    Private Sub Make_ACC_D_E()

        On Error Resume Next

        If FDate.Value <> F_Date1 Or TDate.Value <> T_Date1 Then
            Dim SSend As String = ""

            ' Zeroing first is required because Add_to_ACC_A only adds to existing values. Without
            ' it, the totals copied by Write_ACC_A would be counted again together with the
            ' entries.
            dbTemp.Execute("UPDATE [" & TTi & "] SET Maden = 0, Daen = 0, RMaden = 0, RDaen = 0")

            ' With CheckBox6 unchecked, only rows whose SSend equals the given value are included.
            ' With it checked, the condition is left out and every row in the range counts.
            If CheckBox6.Checked = False Then
                SSend = " And [SSend] = 'مرحل'"
            End If

            ' Rows are grouped by E_Money, E_RMoney, E_SolM, NumCode and account, so rows with
            ' different Money or SolM stay separate and Add_to_ACC_A scales each by its own
            ' S_SolM. SqlClient gets quoted dates and OleDb gets dates between # signs, both in
            ' the R_Date format.
            If DatabaseType = True Then
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(Me.FDate.Value, R_Date) & "' And E_Date <= '" & Format(Me.TDate.Value, R_Date) & "'" & SSend & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()
            Else
                AccessCmd = New OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCode AS SNumCode, ACC_D_E.E_Code AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SMaden, Sum(ACC_D_E.E_Daen) AS SDaen, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.E_Code) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(Me.FDate.Value, R_Date) & "# And E_Date <= #" & Format(Me.TDate.Value, R_Date) & "#" & SSend & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCode, ACC_D_E.E_Code, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()
            End If

            ' The first pass must finish and DT2 must be cleared before the second query.
            ' Otherwise Load would add the CodeD rows to the E_Code rows and post them twice.
            Add_to_ACC_A()
            DT2.Clear()

            If DatabaseType = True Then
                ' In this query Sum(E_Maden) is aliased SDaen and Sum(E_Daen) is aliased SMaden.
                ' An amount of 80 on the Maden side of E_Code therefore lands as 80 on the Daen
                ' side of CodeD.
                GSQLCmd = New SqlClient.SqlCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= '" & Format(Me.FDate.Value, R_Date) & "' And E_Date <= '" & Format(Me.TDate.Value, R_Date) & "'" & SSend & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", GSQLConnection)
                GDR = GSQLCmd.ExecuteReader
                DT2.Load(GDR)
                GDR.Close()
            Else
                AccessCmd = New OleDbCommand("Select ACC_D_E.E_Money AS S_Money, ACC_D_E.E_RMoney AS SR_Money, ACC_D_E.E_SolM AS S_SolM, ACC_D_E.NumCodeD AS SNumCode, ACC_D_E.CodeD AS SCode, ACC_A.CodeR AS SCodeR, Sum(ACC_D_E.E_Maden) AS SDaen, Sum(ACC_D_E.E_Daen) AS SMaden, ACC_A.Money AS SMoney, ACC_A.RMoney AS SRMoney, ACC_Y.SolM AS SSolM FROM ACC_Y INNER JOIN (ACC_A INNER JOIN ACC_D_E ON ACC_A.Code = ACC_D_E.CodeD) ON ACC_Y.Money = ACC_A.Money WHERE E_Date >= #" & Format(Me.FDate.Value, R_Date) & "# And E_Date <= #" & Format(Me.TDate.Value, R_Date) & "#" & SSend & " GROUP BY ACC_D_E.E_Money, ACC_D_E.E_RMoney, ACC_D_E.E_SolM, ACC_D_E.NumCodeD, ACC_D_E.CodeD, ACC_A.CodeR, ACC_Y.SolM, ACC_A.Money, ACC_A.RMoney", AccessConnection)
                AccessDR = AccessCmd.ExecuteReader
                DT2.Load(AccessDR)
                AccessDR.Close()
            End If

            ' Second pass, for the CodeD side. DT2 is cleared afterwards so nothing carries into
            ' the next run.
            Add_to_ACC_A()
            DT2.Clear()
        End If

    End Sub
    ''' <summary>
    ''' Only sets the command text for a summed total; Make_Jared executes it. TSale.Text picks a
    ''' pair of columns: rows whose Type equals Type1 use the first, and rows whose Type equals
    ''' Type2 use the second. Each row adds (QtyIn − QtyOut) × column × ACC_Y.SolM / Val(SolM.Text).
    ''' For example, QtyIn 10, QtyOut 4, column 5, ACC_Y.SolM 2 and SolM 4 give 15. The FROM and
    ''' WHERE part comes from gStr, which must be set before the call.
    ''' </summary>
    Private Sub Jared()

        On Error Resume Next
        Select Case TSale.Text
            Case "جملة"
                If DatabaseType = True Then
                    ' SqlClient uses CASE WHEN and OleDb uses IIf for the same expression. Every
                    ' case is therefore written twice, and both forms must be changed together.
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Sale01] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Sale11] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Sale01] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Sale11] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "نصف جملة"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Sale02] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Sale12] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Sale02] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Sale12] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "موزع"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Sale03] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Sale13] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Sale03] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Sale13] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "تصدير"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Sale04] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Sale14] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Sale04] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Sale14] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "مفرق"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Sale05] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Sale15] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Sale05] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Sale15] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "المستهلك"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Sale06] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Sale16] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Sale06] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Sale16] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "آخر سعر مبيع"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [LSale1] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [LSale2] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [LSale1] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [LSale2] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "أعلى سعر مبيع"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [OSale1] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [OSale2] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [OSale1] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [OSale2] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "أدنى سعر مبيع"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [WSale1] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [WSale2] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [WSale1] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [WSale2] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "وسطي سعر المبيع"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [ASale1] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [ASale2] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [ASale1] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [ASale2] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "آخر سعر شراء"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Pur01] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Pur11] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Pur01] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Pur11] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "آخر سعر تكلفة"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Pur02] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Pur12] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Pur02] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Pur12] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "أعلى سعر تكلفة"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Pur03] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Pur13] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Pur03] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Pur13] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "وسطي التكلفة"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Pur04] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Pur14] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Pur04] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Pur14] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "أدنى سعر تكلفة"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Pur05] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Pur15] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Pur05] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Pur15] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            Case "سعر تكلفة ثابت"
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [Type] = [Type1] THEN ([QtyIn] - [QtyOut]) * [Pur06] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [Type] = [Type2] THEN ([QtyIn] - [QtyOut]) * [Pur16] * ACC_Y.SolM / " & Val(SolM.Text) & " ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([Type] = [Type1], ([QtyIn] - [QtyOut]) * [Pur06] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0) + IIf([Type] = [Type2], ([QtyIn] - [QtyOut]) * [Pur16] * ACC_Y.SolM / " & Val(SolM.Text) & ", 0)) AS SumJ" & gStr
                End If
            ' Any TSale text not listed above falls here and sums GG_Total from Stock_F_G instead.
            ' Rows with NoInv equal to the given value add GG_Total, and so do other rows with
            ' QtyOut 0. Other rows with QtyIn 0 subtract GG_Total less G_SolRet. Every term is
            ' scaled by Stock_F_G.SolM over Val(SolM.Text). For example, a row with QtyIn 0,
            ' GG_Total 100 and G_SolRet 30, at equal SolM, subtracts 70.
            Case Else
                If DatabaseType = True Then
                    GSQLCmd.CommandText = "Select Sum(CASE WHEN [NoInv] = 'أول المدة' THEN [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END + CASE WHEN [NoInv] <> 'أول المدة' And [QtyOut] = 0 THEN [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & " ELSE 0 END - CASE WHEN [NoInv] <> 'أول المدة' And [QtyIn] = 0 THEN ([GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ") - ([G_SolRet] * Stock_F_G.SolM / " & Val(SolM.Text) & ") ELSE 0 END) AS SumJ" & gStr
                Else
                    AccessCmd.CommandText = "Select Sum(IIf([NoInv] = 'أول المدة', [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ", 0) + IIf([NoInv] <> 'أول المدة' And [QtyOut] = 0, [GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ", 0) - IIf([NoInv] <> 'أول المدة' And [QtyIn] = 0, ([GG_Total] * Stock_F_G.SolM / " & Val(SolM.Text) & ") - ([G_SolRet] * Stock_F_G.SolM / " & Val(SolM.Text) & "), 0)) AS SumJ" & gStr
                End If
        End Select

    End Sub
    ''' <summary>
    ''' Computes SumJ with two queries through Jared and adds the results. The second window takes
    ''' FDate through TDate with Between, which includes both ends, so a row dated FDate is counted
    ''' in the second window only. Both windows drop rows whose NoInv is either of the two listed
    ''' values, keep only NoPec equal to the given value, and exclude CodeInv 4.
    ''' </summary>
    Private Sub Make_Jared()

        On Error Resume Next

        '---------------------------------------------------------------
        If DatabaseType = True Then
            ' This window takes movements on or after the load-time start date and strictly
            ' before the chosen start date. Together with the second window, stock moves from the
            ' default start still count when a later start date is picked. While FDate is still
            ' the load-time date this window is empty.
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
"Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' " & _
" And [CodeInv] <> 4 And [Date] >= '" & Format(F_Date1, R_Date) & "' And [Date] < '" & Format(FDate.Value, R_Date) & "'"
        Else
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
"Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' " & _
" And [CodeInv] <> 4 And [Date] >= #" & Format(F_Date1, R_Date) & "# And [Date] < #" & Format(FDate.Value, R_Date) & "#"
        End If

        Jared()

        ' SumJ is reset so that a previous run's total never leaks in. If reading the sum below
        ' fails, On Error Resume Next skips the assignment and SumJ stays 0.
        SumJ = 0

        If DatabaseType = True Then
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                SumJ = Math.Round(GDR.Item("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            GDR.Close()
        Else
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                SumJ = Math.Round(AccessDR.Item("SumJ"), Users_Digits)
            Else
                SumJ = 0
            End If
            AccessDR.Close()
        End If
        '--------------------------------------------------------------------
        If DatabaseType = True Then
            ' Second window, covering the chosen FDate through TDate.
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
"Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' " & _
" And [CodeInv] <> 4 And [Date] Between '" & Format(Me.FDate.Value, R_Date) & "' And '" & Format(Me.TDate.Value, R_Date) & "'"
        Else
            gStr = " FROM (Stock_F_G INNER JOIN Stock_A ON Stock_F_G.G_Code = Stock_A.Code) INNER JOIN ACC_Y ON Stock_A.Money = ACC_Y.Money " & _
"Where [NoInv] <> 'نموذج صنع' And [NoInv] <> 'تصحيح' And [NoPec] = 'مخزنية' " & _
" And [CodeInv] <> 4 And [Date] Between #" & Format(Me.FDate.Value, R_Date) & "# And #" & Format(Me.TDate.Value, R_Date) & "#"
        End If
        '-------------------------------------------------------------------------------------------
        Jared()

        ' Adds the second window's sum to the first and rounds again to Users_Digits. When the
        ' reader has no row, SumJ keeps the first window's value.
        If DatabaseType = True Then
            GDR = GSQLCmd.ExecuteReader
            GDR.Read()
            If GDR.HasRows Then
                SumJ = Math.Round(SumJ + GDR.Item("SumJ"), Users_Digits)
            End If
            GDR.Close()
        Else
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If AccessDR.HasRows Then
                SumJ = Math.Round(SumJ + AccessDR.Item("SumJ"), Users_Digits)
            End If
            AccessDR.Close()
        End If

    End Sub
    ''' <summary>
    ''' Per-group totals of the scaled remainders. Suffix 1 collects NameKh "التشغيل", 2 "المتاجرة",
    ''' 3 "الأرباح والخسائر" and 4 "الميزانية". Khetam folds lower groups into higher ones when the
    ''' selected group needs their net.
    ''' </summary>
    Dim Maden1, Daen1, Rased1, Maden2, Daen2, Rased2 As Double
    Dim Maden3, Daen3, Rased3, Maden4, Daen4, Rased4 As Double
    ''' <summary>
    ''' Main routine behind OK. It opens the temp database, creates a fresh table, and runs
    ''' Write_ACC_A, Make_ACC_D_E and Make_Jared in that order, since each builds on the rows of the
    ''' one before. It then walks every row once, summing the four NameKh groups and rewriting rows
    ''' of the selected group. Finally it appends that group's balancing rows and deletes the rows
    ''' the report should not show.
    ''' </summary>
    Private Sub Khetam()

        On Error Resume Next

        Cursor = Cursors.WaitCursor

        ' All twelve totals are fields, so they must be reset here; otherwise a second run would
        ' add to the first.
        Maden1 = 0 : Daen1 = 0 : Rased1 = 0
        Maden2 = 0 : Daen2 = 0 : Rased2 = 0
        Maden3 = 0 : Daen3 = 0 : Rased3 = 0
        Maden4 = 0 : Daen4 = 0 : Rased4 = 0

        CN = 0

        ' State 1 is the open state in ADO. Closing first lets the open below succeed when a
        ' previous run left the connection open.
        If dbTemp.State = 1 Then dbTemp.Close()
        dbTemp.Open("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Application.StartupPath & "\Temp\Temp.mdb")

        ' TTi names the table used by every step of this run, so it is set before Create_Tables
        ' and the three build steps.
        TTi = Get_TableName()

        ' The table named by TTi must exist before Write_ACC_A opens it through Open_Rec.
        Create_Tables(TTi, 4)

        Write_ACC_A()
        Make_ACC_D_E()
        Make_Jared()

        ' tCodeR becomes the CodeR of the row whose Code is Users_Code2. That parent row later
        ' receives SumJ in place of its own amounts.
        If Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Where [Code] = '" & Replace(Users_Code2, "'", "''") & "'") > 0 Then
            tCodeR = TDataRc.Fields.Item("CodeR").Value
        Else
            tCodeR = ""
        End If

        ' The whole table is walked, every group included, because all four totals are needed
        ' whichever group is selected.
        Open_Rec(dbTemp, TDataRc, "Select * From [" & TTi & "] Order By [Code]")
        With TDataRc
            Do While Not .EOF

                ' tSolM scales a row's amounts to the chosen SMoney. With the extra choice added
                ' at load, each row uses its own SolM. A row whose Money already equals the choice
                ' uses 1. Otherwise the factor is the row's SolM over the chosen SolM, rounded to
                ' five places; for example, row SolM 2 and chosen SolM 4 give 0.5.
                If SMoney.Text = "مختلفة" Then
                    tSolM = .Fields.Item("SolM").Value
                ElseIf .Fields.Item("Money").Value = SMoney.Text Then
                    tSolM = 1
                Else
                    tSolM = Math.Round(.Fields.Item("SolM").Value / Val(SolM.Text), 5)
                End If

                ' Only rows with NoName False count. Each adds its RMaden or, when RMaden is 0,
                ' its RDaen, always as a positive amount scaled by tSolM.
                If .Fields.Item("NameKh").Value = "التشغيل" And Not .Fields.Item("NoName").Value Then
                    If .Fields.Item("RMaden").Value <> 0 Then
                        Maden1 = Maden1 + Math.Abs(.Fields.Item("RMaden").Value * tSolM)
                    Else
                        Daen1 = Daen1 + Math.Abs(.Fields.Item("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields.Item("NameKh").Value = "المتاجرة" And Not .Fields.Item("NoName").Value Then
                    If .Fields.Item("RMaden").Value <> 0 Then
                        Maden2 = Maden2 + Math.Abs(.Fields.Item("RMaden").Value * tSolM)
                    Else
                        Daen2 = Daen2 + Math.Abs(.Fields.Item("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields.Item("NameKh").Value = "الأرباح والخسائر" And Not .Fields.Item("NoName").Value Then
                    If .Fields.Item("RMaden").Value <> 0 Then
                        Maden3 = Maden3 + Math.Abs(.Fields.Item("RMaden").Value * tSolM)
                    Else
                        Daen3 = Daen3 + Math.Abs(.Fields.Item("RDaen").Value * tSolM)
                    End If
                ElseIf .Fields.Item("NameKh").Value = "الميزانية" And Not .Fields.Item("NoName").Value Then
                    If .Fields.Item("RMaden").Value <> 0 Then
                        Maden4 = Maden4 + Math.Abs(.Fields.Item("RMaden").Value * tSolM)
                    Else
                        Daen4 = Daen4 + Math.Abs(.Fields.Item("RDaen").Value * tSolM)
                    End If
                End If

                ' Only rows of the selected group are rewritten. Rows of other groups feed the
                ' sums above and are deleted at the end.
                If NameKh.Text = .Fields.Item("NameKh").Value Then
                    ' The parent of the Users_Code2 row has its amounts replaced by SumJ. A
                    ' positive total goes to Maden and RMaden, and a negative one goes to Daen and
                    ' RDaen as its absolute value. The row is also set to NoName False, so it
                    ' survives the NoName delete at the end.
                    If .Fields.Item("Code").Value = tCodeR Then
                        .Fields.Item("NoName").Value = False
                        .Fields.Item("Maden").Value = 0
                        .Fields.Item("Daen").Value = 0
                        .Fields.Item("RMaden").Value = 0
                        .Fields.Item("RDaen").Value = 0
                        .Fields.Item("NameKh").Value = NameKh.Text
                        If SumJ > 0 Then
                            .Fields.Item("Maden").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                            .Fields.Item("RMaden").Value = Math.Abs(SumJ)
                        Else
                            .Fields.Item("Daen").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                            .Fields.Item("RDaen").Value = Math.Abs(SumJ)
                        End If
                    Else
                        ' Other rows get Maden and Daen from their remainders times tSolM, so only
                        ' the net side shows. For example, RMaden 60 with tSolM 0.5 gives Maden 30
                        ' and Daen 0.
                        .Fields.Item("Maden").Value = Math.Round(Math.Abs(.Fields.Item("RMaden").Value * tSolM), Users_Digits)
                        .Fields.Item("Daen").Value = Math.Round(Math.Abs(.Fields.Item("RDaen").Value * tSolM), Users_Digits)
                    End If
                    ' When a single SMoney is chosen, each rewritten row is stamped with that
                    ' Money, RMoney and SolM. With the extra choice, rows keep their own values.
                    If SMoney.Text <> "مختلفة" Then
                        .Fields.Item("Money").Value = SMoney.Text
                        .Fields.Item("RMoney").Value = RMoney.Text
                        .Fields.Item("SolM").Value = Val(SolM.Text)
                    End If
                    .Update()
                End If

                CN = CN + 1
                Application.DoEvents()

                .MoveNext()
                Me.Text = "الحسابات الختامية ..." & CN
            Loop

            ' Appends balancing rows for the selected group only. Each one starts with every
            ' amount at zero and NoName False, and then only the larger side is filled.
            Select Case NameKh.Text

                Case "المتاجرة"
                    If Maden1 <> 0 Or Daen1 <> 0 Then
                        .AddNew()
                        .Fields.Item("Number").Value = 0
                        .Fields.Item("Code").Value = ""
                        .Fields.Item("CodeR").Value = ""
                        .Fields.Item("NoName").Value = False
                        .Fields.Item("Maden").Value = 0
                        .Fields.Item("RMaden").Value = 0
                        .Fields.Item("Daen").Value = 0
                        .Fields.Item("RDaen").Value = 0
                        .Fields.Item("NameKh").Value = NameKh.Text
                        ' The net of group 1 goes to the larger side; for example, Maden1 300 and
                        ' Daen1 500 give a Daen row of 200. If both totals are equal and nonzero,
                        ' the row is still added, with zero amounts and no Name.
                        If Maden1 < Daen1 Then
                            .Fields.Item("Name").Value = "من حساب التشغيل"
                            .Fields.Item("Daen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                            .Fields.Item("RDaen").Value = Math.Round(Daen1 - Maden1, Users_Digits)
                        ElseIf Maden1 > Daen1 Then
                            .Fields.Item("Name").Value = "إلى حساب التشغيل"
                            .Fields.Item("Maden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                            .Fields.Item("RMaden").Value = Math.Round(Maden1 - Daen1, Users_Digits)
                        End If
                        If SMoney.Text <> "مختلفة" Then
                            .Fields.Item("Money").Value = SMoney.Text
                            .Fields.Item("RMoney").Value = RMoney.Text
                            .Fields.Item("SolM").Value = Val(SolM.Text)
                        Else
                            .Fields.Item("Money").Value = Users_Money
                            .Fields.Item("RMoney").Value = Users_RmzMoney
                            .Fields.Item("SolM").Value = Users_SolM
                        End If
                        .Update()
                    End If
                    ' The SumJ row takes the side opposite to the one the Users_Code2 parent row
                    ' received above: a positive SumJ lands in Daen here.
                    If SumJ <> 0 Then
                        .AddNew()
                        .Fields.Item("Number").Value = 0
                        .Fields.Item("Code").Value = "Z"
                        .Fields.Item("Name").Value = "رصيد بضاعة آخر المدة"
                        .Fields.Item("NoName").Value = False
                        .Fields.Item("Maden").Value = 0
                        .Fields.Item("RMaden").Value = 0
                        .Fields.Item("Daen").Value = 0
                        .Fields.Item("RDaen").Value = 0
                        .Fields.Item("NameKh").Value = NameKh.Text
                        If SumJ > 0 Then
                            .Fields.Item("Daen").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                            .Fields.Item("RDaen").Value = Math.Abs(SumJ)
                        Else
                            .Fields.Item("Maden").Value = Math.Round(Math.Abs(SumJ), Users_Digits)
                            .Fields.Item("RMaden").Value = Math.Abs(SumJ)
                        End If
                        If SMoney.Text <> "مختلفة" Then
                            .Fields.Item("Money").Value = SMoney.Text
                            .Fields.Item("RMoney").Value = RMoney.Text
                            .Fields.Item("SolM").Value = Val(SolM.Text)
                        Else
                            .Fields.Item("Money").Value = Users_Money
                            .Fields.Item("RMoney").Value = Users_RmzMoney
                            .Fields.Item("SolM").Value = Users_SolM
                        End If
                        .Update()
                    End If

                ' SumJ first joins group 1 on the side opposite to group 4. Group 1 is then folded
                ' into group 2, and the net of group 2 is written as one row.
                Case "الأرباح والخسائر"
                    If SumJ > 0 Then
                        Daen1 = Daen1 + SumJ
                    Else
                        Maden1 = Maden1 + Math.Abs(SumJ)
                    End If
                    Maden2 = Maden2 + Maden1
                    Daen2 = Daen2 + Daen1
                    If Maden2 <> 0 Or Daen2 <> 0 Then
                        .AddNew()
                        .Fields.Item("Number").Value = 0
                        .Fields.Item("Code").Value = ""
                        .Fields.Item("CodeR").Value = ""
                        .Fields.Item("NoName").Value = False
                        .Fields.Item("Maden").Value = 0
                        .Fields.Item("RMaden").Value = 0
                        .Fields.Item("Daen").Value = 0
                        .Fields.Item("RDaen").Value = 0
                        .Fields.Item("NameKh").Value = NameKh.Text
                        If Maden2 < Daen2 Then
                            .Fields.Item("Name").Value = "من المتاجرة"
                            .Fields.Item("Daen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                            .Fields.Item("RDaen").Value = Math.Round(Daen2 - Maden2, Users_Digits)
                        ElseIf Maden2 > Daen2 Then
                            .Fields.Item("Name").Value = "إلى المتاجرة"
                            .Fields.Item("Maden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                            .Fields.Item("RMaden").Value = Math.Round(Maden2 - Daen2, Users_Digits)
                        End If
                        If SMoney.Text <> "مختلفة" Then
                            .Fields.Item("Money").Value = SMoney.Text
                            .Fields.Item("RMoney").Value = RMoney.Text
                            .Fields.Item("SolM").Value = Val(SolM.Text)
                        Else
                            .Fields.Item("Money").Value = Users_Money
                            .Fields.Item("RMoney").Value = Users_RmzMoney
                            .Fields.Item("SolM").Value = Users_SolM
                        End If
                        .Update()
                    End If

                    ' Group 4 takes SumJ on the Maden side when it is positive, then takes the net
                    ' of group 3 after group 2 has been folded in. A row is written only when the
                    ' two sides differ. For example, Maden4 1000, Daen4 900 and SumJ 100 make
                    ' Maden4 1100; Maden3 400 and Daen3 600 then add 200 to Daen4, which also
                    ' reaches 1100, so no row is added.
                    If SumJ > 0 Then
                        Maden4 = Maden4 + SumJ
                    Else
                        Daen4 = Daen4 + Math.Abs(SumJ)
                    End If
                    Maden3 = Maden3 + Maden2
                    Daen3 = Daen3 + Daen2
                    If Maden3 < Daen3 Then
                        Daen4 = Daen4 + Daen3 - Maden3
                    ElseIf Maden3 > Daen3 Then
                        Maden4 = Maden4 + Maden3 - Daen3
                    End If
                    If (Maden4 <> 0 Or Daen4 <> 0) And (Maden4 <> Daen4) Then
                        .AddNew()
                        .Fields.Item("Number").Value = 0
                        .Fields.Item("Code").Value = "Z"
                        .Fields.Item("CodeR").Value = ""
                        .Fields.Item("NoName").Value = False
                        .Fields.Item("Maden").Value = 0
                        .Fields.Item("RMaden").Value = 0
                        .Fields.Item("Daen").Value = 0
                        .Fields.Item("RDaen").Value = 0
                        .Fields.Item("NameKh").Value = NameKh.Text
                        ' A larger Maden4 is written on the Daen side and a larger Daen4 on the
                        ' Maden side, so the row offsets the gap.
                        If Maden4 > Daen4 Then
                            .Fields.Item("Name").Value = "أرباح فروق عملات"
                            .Fields.Item("Daen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                            .Fields.Item("RDaen").Value = Math.Round(Maden4 - Daen4, Users_Digits)
                        ElseIf Maden4 < Daen4 Then
                            .Fields.Item("Name").Value = "خسائر فروق عملات"
                            .Fields.Item("Maden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                            .Fields.Item("RMaden").Value = Math.Round(Daen4 - Maden4, Users_Digits)
                        End If
                        If SMoney.Text <> "مختلفة" Then
                            .Fields.Item("Money").Value = SMoney.Text
                            .Fields.Item("RMoney").Value = RMoney.Text
                            .Fields.Item("SolM").Value = Val(SolM.Text)
                        Else
                            .Fields.Item("Money").Value = Users_Money
                            .Fields.Item("RMoney").Value = Users_RmzMoney
                            .Fields.Item("SolM").Value = Users_SolM
                        End If
                        .Update()
                    End If

                ' After SumJ joins group 1, groups 1 and 2 fold straight into group 3, and no row
                ' is written for group 2. Group 4 takes SumJ and the net of group 3. The net of
                ' group 4 is then moved back into group 3 on the opposite side before group 3's
                ' net is written.
                Case "الميزانية"
                    If SumJ > 0 Then
                        Daen1 = Daen1 + SumJ
                    Else
                        Maden1 = Maden1 + Math.Abs(SumJ)
                    End If
                    Maden3 = Maden3 + Maden2 + Maden1
                    Daen3 = Daen3 + Daen2 + Daen1
                    If SumJ > 0 Then
                        Maden4 = Maden4 + SumJ
                    Else
                        Daen4 = Daen4 + Math.Abs(SumJ)
                    End If
                    If Maden3 < Daen3 Then
                        Daen4 = Daen4 + Daen3 - Maden3
                    ElseIf Maden3 > Daen3 Then
                        Maden4 = Maden4 + Maden3 - Daen3
                    End If
                    ' For example, Maden4 700 and Daen4 500 add 200 to Daen3.
                    If Maden4 > Daen4 Then
                        Daen3 = Daen3 + Maden4 - Daen4
                    ElseIf Maden4 < Daen4 Then
                        Maden3 = Maden3 + Daen4 - Maden4
                    End If
                    ' A larger Daen3 gives a row on the Daen side, and a larger Maden3 gives one
                    ' on the Maden side. Equal nonzero totals add a row with zero amounts and no
                    ' Name.
                    If Maden3 <> 0 Or Daen3 <> 0 Then
                        .AddNew()
                        .Fields.Item("Number").Value = 0
                        .Fields.Item("Code").Value = ""
                        .Fields.Item("CodeR").Value = ""
                        .Fields.Item("NoName").Value = False
                        .Fields.Item("Maden").Value = 0
                        .Fields.Item("RMaden").Value = 0
                        .Fields.Item("Daen").Value = 0
                        .Fields.Item("RDaen").Value = 0
                        .Fields.Item("NameKh").Value = NameKh.Text
                        If Maden3 < Daen3 Then
                            .Fields.Item("Name").Value = "صافي الربح"
                            .Fields.Item("Daen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                            .Fields.Item("RDaen").Value = Math.Round(Daen3 - Maden3, Users_Digits)
                        ElseIf Maden3 > Daen3 Then
                            .Fields.Item("Name").Value = "صافي الخسارة"
                            .Fields.Item("Maden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                            .Fields.Item("RMaden").Value = Math.Round(Maden3 - Daen3, Users_Digits)
                        End If
                        If SMoney.Text <> "مختلفة" Then
                            .Fields.Item("Money").Value = SMoney.Text
                            .Fields.Item("RMoney").Value = RMoney.Text
                            .Fields.Item("SolM").Value = Val(SolM.Text)
                        Else
                            .Fields.Item("Money").Value = Users_Money
                            .Fields.Item("RMoney").Value = Users_RmzMoney
                            .Fields.Item("SolM").Value = Users_SolM
                        End If
                        .Update()
                    End If
            End Select
        End With

        ' The recordset is closed before the bulk deletes run on the same table through
        ' dbTemp.Execute.
        TDataRc.Close()

        ' Rows flagged NoName are dropped unless CheckBox4 is checked. The appended rows were set
        ' to NoName False, so they are kept here.
        If CheckBox4.Checked = False Then
            dbTemp.Execute("Delete From [" & TTi & "] Where [NoName] <> 0")
        End If
        ' Rows whose Maden and Daen are both zero are dropped unless CheckBox5 is checked. This
        ' includes any balancing row that was added with equal totals.
        If CheckBox5.Checked = False Then
            dbTemp.Execute("Delete From [" & TTi & "] Where [Maden] = 0 And [Daen] = 0")
        End If

        ' Always keeps only the selected group, removing the other groups' rows that were needed
        ' only for the sums.
        dbTemp.Execute("Delete From [" & TTi & "] Where [NameKh] <> '" & Replace(NameKh.Text, "'", "''") & "'")

        Me.Text = "الحسابات الختامية ..."

        ' The connection is closed here, and the next run reopens it in Khetam.
        dbTemp.Close()
        Cursor = Cursors.Default

    End Sub
    ''' <summary>
    ''' Fills SMoney and its two hidden lists, then reads the default period into FDate and TDate
    ''' and saves it in F_Date1 and T_Date1. That saved copy lets Make_ACC_D_E skip the rebuild and
    ''' gives Make_Jared the start of its first window.
    ''' </summary>
    Private Sub FrmAA4_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Read_Money(SMoney, LRMoney, LSolM)
        Get_Dates(FDate.Value, TDate.Value, "ACC_E")
        F_Date1 = FDate.Value
        T_Date1 = TDate.Value

        ' An extra SMoney choice is appended, with an empty RMoney and a SolM of 1 in the hidden
        ' lists. This keeps all three lists the same length for the index matching in
        ' SMoney_SelectedIndexChanged.
        SMoney.Items.Add("مختلفة")

        LRMoney.Items.Add("")
        LSolM.Items.Add("1")

        ' NameKh starts from gStr1 and the TSale choice from Users_PurPrice, both set outside this
        ' form.
        SMoney.Text = "مختلفة"
        NameKh.Text = gStr1
        TSale.Text = Users_PurPrice

    End Sub
    ''' <summary>
    ''' Does nothing further while Users_Code2, Users_Code3 or Users_Code13 is empty; in that case
    ''' FrmCN1 is shown as a dialog when Users_CheckL(168) returns True. Otherwise it runs Khetam,
    ''' copies the choices into shared variables, and shows FrmAN4. The form is shown modeless when
    ''' Users_Check(10) is True and modal otherwise.
    ''' </summary>
    Private Sub CmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOk.Click

        If Users_Code2 = "" Or Users_Code3 = "" Or Users_Code13 = "" Then
            If Users_CheckL(168) Then FrmCN1.ShowDialog()
            Exit Sub
        End If

        Dim FRep = New FrmAN4

        Khetam()

        ' The form object is already built, but it is shown only after these shared variables hold
        ' the values used in this run.
        tName = NameKh.Text
        F_Date = FDate.Value
        T_Date = TDate.Value
        CardG_Money = SMoney.Text
        CardG_RMoney = RMoney.Text
        CardG_SolM = Val(SolM.Text)
        CardG_Code = TSale.Text
        If Users_Check(10) Then
            FRep.Show(Me)
        Else
            FRep.ShowDialog(Me)
        End If

    End Sub
    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click

        Me.Close()

    End Sub
    ''' <summary>
    ''' Copies the RMoney and SolM at the same index from the hidden lists. This relies on those
    ''' lists being filled in the same order as SMoney.
    ''' </summary>
    Private Sub SMoney_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SMoney.SelectedIndexChanged

        LRMoney.SelectedIndex = SMoney.SelectedIndex
        LSolM.SelectedIndex = SMoney.SelectedIndex
        SolM.Text = LSolM.Text
        RMoney.Text = LRMoney.Text

    End Sub
    ''' <summary>
    ''' SolM is a divisor in Jared and Khetam, so any text whose Val is 0, including empty or
    ''' non-numeric text, is reset to 1. Setting the text raises this handler again, which then sees
    ''' 1 and stops.
    ''' </summary>
    Private Sub SolM_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolM.TextChanged
        If Val(SolM.Text) = 0 Then SolM.Text = 1
    End Sub
End Class
