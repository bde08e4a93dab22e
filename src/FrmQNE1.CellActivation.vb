' Handles the voucher form's grid and header: it opens linked stock or account documents from a
' grid row, starts in-place cell editors, loads the voucher header from ACC_D and checks whether
' its receipt number is already used. Grid rows carry their data in fixed columns: 9 must be
' non-blank before a row can be activated, 13 holds the document type code, and 17 holds the
' database name the linked document was last read from. Data reaches the child dialogs through
' shared globals (gStr, tCode, tCodeInv and others), which are set before each dialog is shown.
' The shared DS dataset is refilled by each query and cleared afterwards.
#Region " Imports "
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.DateAndTime
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports ACCOUNT.MdlGeneral
Imports ACCOUNT.MdlDecoration
Imports ACCOUNT.MDI_Acc
Imports ACCOUNT.MDI_Acc.SysText
Imports ACCOUNT.MDI_Acc.ATYPE
Partial Public Class FrmQNE1
    Inherits System.Windows.Forms.Form

#End Region

#Region " Not Activate Form "
    ''' <summary>
    ''' Opens the document dialog that matches the row's type code and, on OK, copies the chosen
    ''' document back into the same grid row. The Row argument is ignored and replaced by the
    ''' current row index.
    ''' </summary>
    Private Sub Activation_FrmSL1(ByVal SNumInv As String, ByVal Row As Integer)
        On Error Resume Next
        ' Blank rows and history mode never open a dialog. Any runtime error skips only the
        ' failing statement, because of On Error Resume Next.
        If DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        Row = DG.CurrentRow.Index
        ' These globals are how the dialog learns the caller's document number and the row's item,
        ' group, reference and type before it is shown.
        gStr = SNumInv : tCode = DG.Item(2, Row).Value : tName = DG.Item(3, Row).Value
        tGroup = DG.Item(4, Row).Value : tCodeR = DG.Item(5, Row).Value
        tNoInv = DG.Item(15, Row).Value : tCodeInv = Val(DG.Item(13, Row).Value)
        ' The value in column 13 picks the dialog, and each branch also needs its own user
        ' permission. For example, 1 or 3 opens FrmSLE11, 0 or 2 opens FrmSLE12, 4 to 6 opens
        ' FrmSLE13, and 24 opens FrmSLE61. A code outside every range, or a failed permission
        ' check, does nothing.
        If (Val(DG.Item(13, Row).Value) = 1 Or Val(DG.Item(13, Row).Value) = 3) And Users_CheckL(61) Then
            Dim aName As New FrmSLE11 With {.Tag = DG.Item(17, Row).Value.ToString}
            ' On OK, the UUID in column 0 of the dialog's selected row is looked up in Stock_F,
            ' with single quotes doubled, and the row is refilled from it. If the dialog reports
            ' no last database, column 17 is cleared. Otherwise the main connection is reopened on
            ' DataName and column 17 stores that database name.
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS) : Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
            aName.Dispose()
        ElseIf (Val(DG.Item(13, Row).Value) = 0 Or Val(DG.Item(13, Row).Value) = 2) And Users_CheckL(51) Then
            Dim aName As New FrmSLE12 With {.Tag = DG.Item(17, Row).Value.ToString}
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS) : Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
            aName.Dispose()
        ElseIf (Val(DG.Item(13, Row).Value) >= 4 And Val(DG.Item(13, Row).Value) <= 6) And Users_CheckL(71) Then
            Dim aName As New FrmSLE13 With {.Tag = DG.Item(17, Row).Value.ToString}
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS) : Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
            aName.Dispose()
        ElseIf (Val(DG.Item(13, Row).Value) >= 23 And Val(DG.Item(13, Row).Value) <= 26) And Users_CheckL(121) Then
            Dim aName As New FrmSLE61 With {.Tag = DG.Item(17, Row).Value.ToString}
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS) : Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
            aName.Dispose()
        ElseIf (Val(DG.Item(13, Row).Value) >= 33 And Val(DG.Item(13, Row).Value) <= 37) And Users_CheckL(121) Then
            Dim aName As New FrmSLE70 With {.Tag = DG.Item(17, Row).Value.ToString}
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [Stock_F] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_F", DS) : Read_From_Invoices_Documents(DG, Row, DS, "Stock_F", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
            aName.Dispose()
        ElseIf (Val(DG.Item(13, Row).Value) >= 51 And Val(DG.Item(13, Row).Value) <= 52) And Users_EmpChk(81) Then
            ' Type codes 51 and 52 are rebased before the dialog opens, so 51 gives tCodeInv 0 and
            ' 52 gives 1. This branch checks Users_EmpChk rather than Users_CheckL.
            Dim aName As New FrmSLE80 : tCodeInv = Val(DG.Item(13, Row).Value) - 51 : aName.Tag = DG.Item(17, Row).Value.ToString
            ' Same return path as the other branches, but the selected UUID is read from Stock_L
            ' instead of Stock_F.
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [Stock_L] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "Stock_L", DS) : Read_From_Invoices_Documents(DG, Row, DS, "Stock_L", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
            aName.Dispose()
        End If : DS.Clear()
    End Sub
    ''' <summary>
    ''' Opens the FrmQLE5 account dialog for the current row and, on OK, refills the row from ACC_K.
    ''' tCode and tName are sent empty, and columns 2 and 3 go out as tMensure and tColor instead.
    ''' </summary>
    Private Sub Activation_FrmQL5(ByVal SNumDoc As String, ByVal Row As Integer)
        On Error Resume Next
        If DG.Item(9, DG.CurrentRow.Index).Value = "" Or OpenHistory Then Exit Sub
        If Users_CheckL(41) Then
            Dim aName As New FrmQLE5 : Row = DG.CurrentRow.Index
            gStr = SNumDoc : tCode = "" : tName = "" : tMensure = DG.Item(2, Row).Value : tColor = DG.Item(3, Row).Value
            ' The type code is rebased by 44, so a row coded 45 sends tCodeInv 1. FoFo is set to 1
            ' just before the dialog opens.
            tGroup = DG.Item(4, Row).Value : tCodeR = DG.Item(5, Row).Value : tNoInv = DG.Item(15, Row).Value : tCodeInv = Val(DG.Item(13, Row).Value) - 44
            FoFo = 1 : aName.Tag = DG.Item(17, Row).Value.ToString
            If aName.ShowDialog(Me) = DialogResult.OK Then SomethingChanged() : Read_To_DataSet("SELECT * FROM [ACC_K] Where [UUID] = '" & Replace(aName.DG.Item(0, aName.DG.CurrentRow.Index).Value & "", "'", "''") & "'", "ACC_K", DS) : Read_From_Invoices_Documents(DG, Row, DS, "ACC_K", Val(SolM.Text), 0, 3) : If aName.LastDataBase.Text = "" Then DG.Item(17, Row).Value = "" Else GeneralConnection(DataName, False) : DG.Item(17, Row).Value = aName.LastDataBase.Text
        End If
    End Sub
#End Region
#Region " Rename Function "
    ''' <summary>
    ''' Starts the in-place editor for grid cell (Col, Row). Columns 6, 7, 9 and 11 get ACombo1
    ''' filled from their own list source, column 12 gets the TDate picker, and every other column
    ''' gets Text1.
    ''' </summary>
    Private Sub pEditGrid(ByVal KeyCode As Char, ByVal Col As Integer, ByVal Row As Integer)
        On Error Resume Next
        ' Enter and Escape never open an editor.
        If Not Asc(KeyCode) = 13 And Not Asc(KeyCode) = 27 Then
            ' Code 0 (F2 from DG_KeyDown) opens the editor holding the cell's current value. Any other key opens it
            ' empty and replays that key into it.
            If Asc(KeyCode) = 0 Then
                ' Each list column fills ACombo1 first, then shows the editor, then puts the cell
                ' text in. Column 9 uses the combo only when Users_Check(15) passes; otherwise it
                ' falls through to the plain Text1 editor.
                If Col = 6 Then
                    Read_Text(Me.ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 7 Then
                    Read_SMoney(Me.ACombo1) : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 9 And Users_Check(15) Then
                    Read_SNoInv(Me.ACombo1, ArNoInv, LCodeInv, 3) : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 11 Then
                    Read_Text(Me.ACombo1, "ACC_E", "RMoney") : Activation_Item(1) : ACombo1.Text = DG.Item(Col, Row).Value
                ElseIf Col = 12 Then
                    ' A blank date cell starts the picker at the voucher date in SDate. The picker
                    ' also skips the {End} key sent to the text editors.
                    Activation_Item(3) : If DG.Item(Col, Row).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2) : Text1.Text = DG.Item(Col, Row).Value
                End If : If Not Col = 12 Then SendKeys.Send("{End}")
            Else
                If Col = 6 Then
                    Read_Text(Me.ACombo1, "ACC_X", "Note") : Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 7 Then
                    Read_SMoney(Me.ACombo1) : Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 9 And Users_Check(15) Then
                    Read_SNoInv(Me.ACombo1, ArNoInv, LCodeInv, 3) : Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 11 Then
                    Read_Text(Me.ACombo1, "ACC_E", "RMoney") : Activation_Item(1) : ACombo1.Text = "" : SendKeys.Send(Key_Text(KeyCode))
                ElseIf Col = 12 Then
                    ' For the date column the typed key is not replayed, so the picker only opens,
                    ' at the cell's date or at SDate.
                    Activation_Item(3) : If DG.Item(Col, Row).Value = "" Then TDate.Value = SDate.Value Else TDate.Value = DG.Item(Col, Row).Value
                Else
                    Activation_Item(2) : Text1.Text = "" : SendKeys.Send(Key_Text(KeyCode)) : SendKeys.Send("{End}")
                End If
            End If
        End If
    End Sub
#End Region
#Region " Filling Function "
    ''' <summary>
    ''' Loads the voucher header for UUID into the form, or prepares a new one when no ACC_D row
    ''' exists. When MR is True, NameD and SMoney first take the user's defaults, and the grid is
    ''' refreshed as well.
    ''' </summary>
    Private Sub Fill_Card(ByVal MR As Boolean)
        On Error Resume Next
        If MR Then NameD.Text = Users_PartName : SMoney.Text = Users_LMoney
        ' Defaults are applied first, so any field missing from a found record keeps these values.
        SP.Checked = Users_Check(19) : Audit.Checked = False : BCode = 0 : NoInv = OperationType1(0) : NumInv = 0 : Note.Text = ""
        Send.Checked = Users_Check(12) : SDate.Value = Now.Date : NumB.Text = "" : NumRec = 0
        ' In history mode the whole ACC_D table of the history store is read, and its first row is
        ' used.
        If Not OpenHistory Then Read_To_DataSet("SELECT * FROM [ACC_D] Where [UUID] = '" & Replace(UUID, "'", "''") & "'", "ACC_D", DS) Else Read_To_His_DataSet("SELECT * FROM ACC_D", "ACC_D", DS)
        If DS.Tables("ACC_D").Rows.Count > 0 Then
            BCode = DS.Tables("ACC_D").Rows(0).Item("Code").ToString
            NoInv = DS.Tables("ACC_D").Rows(0).Item("NoInv").ToString
            NumRec = DS.Tables("ACC_D").Rows(0).Item("Number").ToString
            NumInv = DS.Tables("ACC_D").Rows(0).Item("NumInv").ToString
            NumB.Text = DS.Tables("ACC_D").Rows(0).Item("NumB").ToString
            NumCodeD = DS.Tables("ACC_D").Rows(0).Item("NumCodeD").ToString
            SNumRec.Text = DS.Tables("ACC_D").Rows(0).Item("NumRec").ToString
            NameD.Text = DS.Tables("ACC_D").Rows(0).Item("NameD").ToString
            SDate.Value = DS.Tables("ACC_D").Rows(0).Item("Date").ToString
            SMoney.Text = DS.Tables("ACC_D").Rows(0).Item("Money").ToString
            SolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString : LSolM.Text = DS.Tables("ACC_D").Rows(0).Item("SolM").ToString
            Note.Text = DS.Tables("ACC_D").Rows(0).Item("Note").ToString
            Maden.Text = DS.Tables("ACC_D").Rows(0).Item("Maden").ToString
            Daen.Text = DS.Tables("ACC_D").Rows(0).Item("Daen").ToString
            Betwen.Text = DS.Tables("ACC_D").Rows(0).Item("Betwen").ToString
            SP.Checked = DS.Tables("ACC_D").Rows(0).Item("SP").ToString
            Audit.Checked = DS.Tables("ACC_D").Rows(0).Item("Audit").ToString
            Send.Checked = DS.Tables("ACC_D").Rows(0).Item("Send").ToString
            Me.Text = TVoucher01(20) & " / " & DS.Tables("ACC_D").Rows(0).Item("UserName").ToString & " - " & Format(CDate(DS.Tables("ACC_D").Rows(0).Item("LastDate").ToString), R_Date)
        Else
            ' With no stored record, Read_NumB_ACC_D supplies the next voucher number into i and
            ' the numbering code into NumCodeD. The title then shows the current user instead of
            ' the last editor.
            Read_NumB_ACC_D(0, NoInv, "", "000000", i, NumCodeD, SNumRec.Text) : NumB.Text = i : Me.Text = TVoucher01(20) & " / " & Users_UserName & " - " & LCommand(2)
        End If : DS.Clear()
        ' In this single-line If, SumNumbers runs only together with Ref, when MR is True or
        ' Users_Check(24) fails.
        If MR Or Not Users_Check(24) Then Ref() : SumNumbers(False)
        ' BCode 0 marks a voucher owned by this form: Check_For_Edit decides NewEdit and Save is
        ' shown. A non-zero BCode belongs to another document, so only CmdMaster is shown,
        ' captioned with NoInv, and editing is turned off.
        If BCode = 0 Then NewEdit = Check_For_Edit("ACC_D", NumRec, NewEdit, True, SDate.Value, Tag, 0, Send.Checked, NameD.Text, True) : CmdMaster.Visible = False : CmdSave.Visible = True Else CmdMaster.Visible = True : CmdSave.Visible = False : NewEdit = False : CmdMaster.Text = NoInv
        IsChanged = False : Majed()
    End Sub
    ''' <summary>
    ''' Sets Ok to show whether SNumRec can be kept: it is True when no Code-0 voucher uses that
    ''' receipt number, or when the first match is this voucher itself.
    ''' </summary>
    Private Sub Is_Older()
        On Error Resume Next
        Read_To_DataSet("Select [Number] From [ACC_D] Where [Code] = " & 0 & " And [NumRec] = '" & Replace(SNumRec.Text, "'", "''") & "'", "ACC_D", DS)
        ' Example: if NumRec is 15 and the first match has Number 15, Ok is True. If the first
        ' match has Number 22, Ok is False. Only the first returned row is compared.
        If DS.Tables("ACC_D").Rows.Count = 0 Then Ok = True Else If DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then Ok = True Else If Not DS.Tables("ACC_D").Rows(0).Item("Number").ToString = NumRec Then Ok = False
        DS.Tables("ACC_D").Clear()
    End Sub
#End Region

End Class
