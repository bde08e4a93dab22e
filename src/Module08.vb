' Helpers for Windows Forms entry screens: Enter is turned into Tab, typed characters are filtered
' by each field's AccessibleDescription code, text is prepared for SendKeys and SQL, and grid
' columns are walked in display order or sized from a list. No helper reads or writes state shared
' with the others.
Partial Module Module08


    Dim DS As New DataSet

    Public Sub Field_KeyDown(sender As Object, e As KeyEventArgs)

        ' Sending TAB moves focus to the next control in tab order, so Enter advances through the
        ' fields.
        If e.KeyCode = Keys.Enter Then SendKeys.Send("{TAB}")

    End Sub

    ''' <summary>A typed character as SendKeys text: the characters SendKeys reads as keys or modifiers
    ''' (+ ^ % ~ ( ) { } [ ]) are braced, so that the character itself is sent.</summary>
    Public Function Key_Text(K As Char) As String
        If "+^%~(){}[]".IndexOf(K) >= 0 Then Return "{" & K & "}"
        Return K.ToString
    End Function

    ''' <summary>SText with OldText replaced by NewText only outside '...' literals; a doubled apostrophe stays
    ''' inside the literal (FrmChangeA/FrmChangeE).</summary>
    Public Function Prefix_Outside_Quotes(ByVal SText As String, ByVal OldText As String, ByVal NewText As String) As String
        Dim Result As String = ""
        Dim InQuote As Boolean = False
        Dim I As Integer = 1
        Do While I <= Len(SText)
            If Mid(SText, I, 1) = "'" Then
                InQuote = Not InQuote
                Result &= "'"
                I += 1
            ElseIf Not InQuote And Mid(SText, I, Len(OldText)) = OldText Then
                Result &= NewText
                I += Len(OldText)
            Else
                Result &= Mid(SText, I, 1)
                I += 1
            End If
        Loop
        Return Result
    End Function

    ''' <summary>True for a table name of letters, digits and underscores only, as the history screens
    ''' (FrmHisAA/FrmHisEA) put the table box's text into their SQL.</summary>
    Public Function Plain_Table(ByVal S As String) As Boolean
        If S = "" Then Return False
        For Each C As Char In S
            If Not (Char.IsLetterOrDigit(C) OrElse C = "_"c) Then Return False
        Next
        Return True
    End Function

    Public Sub Field_KeyPress(sender As Object, e As KeyPressEventArgs)

        ' Codes 8, 45 and 48–57 are backspace, minus and the digits; "R" also allows 46, the
        ' period, while "S" allows everything but apostrophes and square brackets; any other
        ' description blocks every key.
        If (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) And sender.AccessibleDescription = "N" Then
            e.Handled = False
        ElseIf (Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 45 Or Asc(e.KeyChar) = 46 Or (Asc(e.KeyChar) >= 48 And Asc(e.KeyChar) <= 57)) And sender.AccessibleDescription = "R" Then
            e.Handled = False

        ElseIf (e.KeyChar <> "'") And (e.KeyChar <> "[") And (e.KeyChar <> "]") And sender.AccessibleDescription = "S" Then
            e.Handled = False
        Else
            e.Handled = True
        End If

    End Sub

    Public Sub SetDoubleBuffered(ctrl As Control)

        Dim t As Type = ctrl.[GetType]()
        Dim p As Reflection.PropertyInfo
        ' DoubleBuffered is protected on Control, so it is reached by reflection with NonPublic.
        p = t.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        If p IsNot Nothing Then p.SetValue(ctrl, True, Nothing)

    End Sub

    Public Function CCell(DG As DataGridView, XX As Integer) As Integer

        ' The search starts after this column's display position, or at position 0 when XX is -1,
        ' and returns the index of the first visible column found, else -1.
        If XX > -1 Then XX = DG.Columns(XX).DisplayIndex

        For I = XX + 1 To DG.ColumnCount - 1
            For J = 0 To DG.ColumnCount - 1
                If DG.Columns(J).DisplayIndex = I And DG.Columns(J).Visible = True Then Return J
            Next
        Next

        Return -1

    End Function

    Public Sub CCel_Size(ByRef DG As DataGridView, Width_List As System.Windows.Forms.ListBox)

        On Error Resume Next

        For I = 0 To Width_List.Items.Count - 1
            If Width_List.Items(I) = 0 Then
                DG.Columns(I).Visible = False
            ElseIf Width_List.Items(I) <> 1 Then
                DG.Columns(I).Visible = True
                DG.Columns(I).Width = Width_List.Items(I)
            Else
                DG.Columns(I).Visible = True
                DG.Columns(I).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End If
        Next

    End Sub

End Module
