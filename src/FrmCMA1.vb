Imports System.Data.SqlClient

''' <summary>
''' The list of database branches (parts) that the general constants (FrmCNA1/FrmCNE1) offer in
''' PartCode and PartName: ACC_T rows with T_UUID '-111', the branch code in [NumDoc] and its
''' name in [Note], [NumK] the row order. The caller rereads both lists after this closes.
''' </summary>
Public Class FrmCMA1
    Dim DS As New DataSet
    Dim IsChanged As Boolean = False

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Fill_DG()
        CmdSave.Enabled = False
    End Sub

    Private Sub Fill_DG()
        DG.Rows.Clear()
        Read_To_DataSet("SELECT * FROM [ACC_T] Where [T_UUID] = '-111' Order By [NumK], [Id]", "ACC_T", DS)
        For I As Integer = 0 To DS.Tables("ACC_T").Rows.Count - 1
            DG.Rows.Add(DS.Tables("ACC_T").Rows(I)("NumDoc").ToString, DS.Tables("ACC_T").Rows(I)("Note").ToString)
        Next
        DS.Clear()
        IsChanged = False
    End Sub

    ''' <summary>
    ''' Runs one statement with its values as parameters on the open company database.
    ''' </summary>
    Private Sub Run_Command(ByVal SCommand As String, ByVal ParamArray Values() As Object)
        If DatabaseType = DatabaseTypeEnum.Access Then
            Using C As New OleDb.OleDbCommand(SCommand, AccessConnection)
                For I As Integer = 0 To Values.Length - 1
                    C.Parameters.AddWithValue("@P" & I, Values(I))
                Next
                C.ExecuteNonQuery()
            End Using
        Else
            Using C As New SqlCommand(SCommand, GSQLConnection)
                For I As Integer = 0 To Values.Length - 1
                    C.Parameters.AddWithValue("@P" & I, Values(I))
                Next
                ' SqlClient names its parameters, so each "?" becomes @P0, @P1 ... in order.
                Dim K As Integer = 0
                Dim S As String = ""
                For Each Ch As Char In SCommand
                    If Ch = "?"c Then S &= "@P" & K : K += 1 Else S &= Ch
                Next
                C.CommandText = S
                C.ExecuteNonQuery()
            End Using
        End If
    End Sub

    Private Function S_Save() As Boolean
        DG.EndEdit()
        Dim Codes As New List(Of String)
        For Each R As DataGridViewRow In DG.Rows
            If R.IsNewRow Then Continue For
            Dim C As String = Trim(CStr(If(R.Cells(0).Value, "")))
            Dim N As String = Trim(CStr(If(R.Cells(1).Value, "")))
            If C = "" And N = "" Then Continue For
            If C = "" Or N = "" Then
                MsgBox("أدخل رمز الفرع واسمه في كل سطر", MsgBoxStyle.Exclamation, STitle)
                DG.CurrentCell = R.Cells(If(C = "", 0, 1))
                Return False
            End If
            If Codes.Contains(C) Then
                MsgBox("رمز الفرع مكرر : " & C, MsgBoxStyle.Exclamation, STitle)
                DG.CurrentCell = R.Cells(0)
                Return False
            End If
            Codes.Add(C)
        Next
        Try
            Cursor = Cursors.WaitCursor
            Run_Command("Delete From [ACC_T] Where [T_UUID] = ?", "-111")
            Dim NumK As Integer = 0
            For Each R As DataGridViewRow In DG.Rows
                If R.IsNewRow Then Continue For
                Dim C As String = Trim(CStr(If(R.Cells(0).Value, "")))
                Dim N As String = Trim(CStr(If(R.Cells(1).Value, "")))
                If C = "" Then Continue For
                NumK += 1
                Run_Command("Insert Into [ACC_T] ([T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]) Values (?, ?, ?, ?, ?, ?)", "-111", 0, NumK, C, 0, N)
            Next
            Cursor = Cursors.Default
        Catch ex As Exception
            Cursor = Cursors.Default
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, STitle)
            Return False
        End Try
        IsChanged = False
        CmdSave.Enabled = False
        Return True
    End Function

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        If S_Save() Then
            Fill_DG()
            MsgBox("تم الحفظ", MsgBoxStyle.Information, STitle)
        End If
    End Sub

    Private Sub CmdDelete_Click(sender As Object, e As EventArgs) Handles CmdDelete.Click
        If DG.CurrentRow Is Nothing Then Exit Sub
        If DG.CurrentRow.IsNewRow Then Exit Sub
        DG.Rows.Remove(DG.CurrentRow)
        IsChanged = True
        CmdSave.Enabled = True
    End Sub

    Private Sub CmdExit_Click(sender As Object, e As EventArgs) Handles CmdExit.Click
        Close()
    End Sub

    Private Sub DG_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DG.CellValueChanged
        If e.RowIndex < 0 Then Exit Sub
        IsChanged = True
        CmdSave.Enabled = True
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not IsChanged Then Exit Sub
        Select Case MsgBox("حفظ التعديلات ؟", MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, STitle)
            Case MsgBoxResult.Yes
                If Not S_Save() Then e.Cancel = True
            Case MsgBoxResult.Cancel
                e.Cancel = True
        End Select
    End Sub
End Class
