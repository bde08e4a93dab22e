''' <summary>
''' The grid column lists of the list screens, kept per screen number in the List table of POS.dat
''' (the rows that FrmFixedE edits and FrmFilterE filters on).
''' </summary>
Partial Module Module01


    ''' <summary>
    ''' Reads the column rows of list screen Table_Number from the List table of POS.dat in their
    ''' fixed order (Def_Serial_Number), appends field name, both captions, width and the chosen
    ''' display position (Serial_Number) to the caller's lists after the entries it already put
    ''' there, and returns in STable the column list for its SELECT ("[Code], [Name], ...").
    ''' </summary>
    Public Sub Read_Records(ByRef STable As String, ByVal Serial_List As ListBox, ByVal Field_List As ListBox, ByVal Caption1_List As ListBox, ByVal Caption2_List As ListBox, ByVal Width_List As ListBox, ByVal Table_Number As Integer)
        Read_List_Columns(STable, Serial_List, Field_List, Caption1_List, Caption2_List, Width_List, Table_Number, "[Def_Serial_Number]")
    End Sub

    ''' <summary>
    ''' The form without display positions: the columns come in the order the user chose
    ''' (Serial_Number).
    ''' </summary>
    Public Sub Read_Records(ByRef STable As String, ByVal Field_List As ListBox, ByVal Caption1_List As ListBox, ByVal Caption2_List As ListBox, ByVal Width_List As ListBox, ByVal Table_Number As Integer)
        Read_List_Columns(STable, Nothing, Field_List, Caption1_List, Caption2_List, Width_List, Table_Number, "[Serial_Number]")
    End Sub

    Private Sub Read_List_Columns(ByRef STable As String, ByVal Serial_List As ListBox, ByVal Field_List As ListBox, ByVal Caption1_List As ListBox, ByVal Caption2_List As ListBox, ByVal Width_List As ListBox, ByVal Table_Number As Integer, ByVal Order As String)
        Dim DS As New DataSet
        Dim SField As String
        STable = ""
        Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = " & Table_Number & " Order By " & Order, "List", DS)
        With DS.Tables("List")
            For I As Integer = 0 To .Rows.Count - 1
                SField = .Rows(I)("Field_Name").ToString
                If Serial_List IsNot Nothing Then
                    If Order = "[Def_Serial_Number]" Then
                        Serial_List.Items.Add(Val(.Rows(I)("Serial_Number").ToString))
                    Else
                        Serial_List.Items.Add(Serial_List.Items.Count)
                    End If
                End If
                Field_List.Items.Add(SField)
                Caption1_List.Items.Add(.Rows(I)("Field_Caption1").ToString)
                Caption2_List.Items.Add(.Rows(I)("Field_Caption2").ToString)
                Width_List.Items.Add(Val(.Rows(I)("Field_Width").ToString))

                ' Plain column names are bracketed; qualified names and expressions (Stock_D.SolM,
                ' Sum(...)) are passed as written.
                If STable <> "" Then STable &= ", "
                If SField.IndexOfAny({"."c, "("c, "["c, " "c}) >= 0 Then
                    STable &= SField
                Else
                    STable &= "[" & SField & "]"
                End If
            Next
        End With
        DS.Clear()
    End Sub

    ''' <summary>
    ''' For entry grids whose columns are built in the designer: the display position
    ''' (Serial_Number, 1-based), caption and width of each column of list Table_Number in the
    ''' grid's fixed column order.
    ''' </summary>
    Public Sub Read_Flex_Records(ByVal Serial_List As ListBox, ByVal Caption_List As ListBox, ByVal Width_List As ListBox, ByVal Table_Number As Integer)
        Dim DS As New DataSet
        Read_From_POS_To_DataSet("SELECT * FROM [List] Where [Table_Number] = " & Table_Number & " Order By [Def_Serial_Number]", "List", DS)
        With DS.Tables("List")
            For I As Integer = 0 To .Rows.Count - 1
                Serial_List.Items.Add(Val(.Rows(I)("Serial_Number").ToString))
                Caption_List.Items.Add(.Rows(I)("Field_Caption2").ToString)
                Width_List.Items.Add(Val(.Rows(I)("Field_Width").ToString))
            Next
        End With
        DS.Clear()
    End Sub

    ''' <summary>
    ''' Lays out the columns of a grid filled from the SELECT that Read_Records built: column I
    ''' gets header Caption2_List(I) and width Width_List(I) (0 hides it, 1 fills, as CCel_Size),
    ''' the full caption Caption1_List(I) as its tool tip, and, where Order_List holds display
    ''' positions (the Serial_List of Read_Records), that position. Columns past the lists keep
    ''' their layout.
    ''' </summary>
    Public Sub Flex_Size_Caption(ByVal DG As DataGridView, ByVal Order_List As ListBox, ByVal Caption2_List As ListBox, ByVal Width_List As ListBox, Optional ByVal Caption1_List As ListBox = Nothing)
        If DG Is Nothing Then Exit Sub
        Dim N As Integer = Math.Min(DG.ColumnCount, Caption2_List.Items.Count)

        CCel_Size(DG, Width_List)

        For I As Integer = 0 To N - 1
            DG.Columns(I).HeaderText = Caption2_List.Items(I).ToString
            If Caption1_List IsNot Nothing AndAlso I < Caption1_List.Items.Count Then
                If Caption1_List.Items(I).ToString <> "" Then DG.Columns(I).ToolTipText = Caption1_List.Items(I).ToString
            End If
        Next

        ' Display positions are applied in rising order, so each column lands where its number
        ' says whatever the order of the list.
        If Order_List Is Nothing Then Exit Sub
        Dim Positions As New List(Of KeyValuePair(Of Integer, Integer))
        For I As Integer = 0 To Math.Min(N, Order_List.Items.Count) - 1
            Dim S As String = Order_List.Items(I).ToString.Trim
            If S = "" OrElse Not IsNumeric(S) Then Exit Sub
            Positions.Add(New KeyValuePair(Of Integer, Integer)(CInt(Val(S)), I))
        Next
        For Each P In Positions.OrderBy(Function(X) X.Key).ThenBy(Function(X) X.Value)
            If P.Key >= 0 And P.Key < DG.ColumnCount Then DG.Columns(P.Value).DisplayIndex = P.Key
        Next
    End Sub


End Module
