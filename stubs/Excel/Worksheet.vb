' Stands in for the Excel object library's Worksheet, Range and Font (Microsoft.Office.Interop.Excel),
' which can't be had here: a sheet is a table of cells in memory, with the little formatting the
' program sets (bold, font colour index, a border, the number format).
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576
        Friend Const MaxCol As Integer = 16384

        Private ReadOnly _Book As Workbook
        Friend ReadOnly CellsData As New Dictionary(Of Long, CellData)
        Friend ReadOnly ColumnFormats As New Dictionary(Of Integer, String)

        Friend Sub New(book As Workbook, name As String)
            _Book = book
            Me.Name = name
        End Sub

        Public Property Name As String

        Public ReadOnly Property Parent As Workbook
            Get
                Return _Book
            End Get
        End Property

        ''' <summary>All cells of the sheet; Cells(row, column) is one cell.</summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRow, MaxCol)
            End Get
        End Property

        ''' <summary>A range by address ("B2", "A1:C10") or by its two corners.</summary>
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim R1 As Range = ToRange(Cell1)
                If Cell2 Is Nothing OrElse TypeOf Cell2 Is System.Reflection.Missing Then Return R1
                Dim R2 As Range = ToRange(Cell2)
                Return New Range(Me, Math.Min(R1.Row1, R2.Row1), Math.Min(R1.Col1, R2.Col1), Math.Max(R1.Row2, R2.Row2), Math.Max(R1.Col2, R2.Col2))
            End Get
        End Property

        ''' <summary>The same as Range(Cell1, Cell2).</summary>
        Default Public ReadOnly Property Item(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Return Range(Cell1, Cell2)
            End Get
        End Property

        ''' <summary>The smallest block holding every cell that has a value (A1 when none has).</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim R1 As Integer = Integer.MaxValue, C1 As Integer = Integer.MaxValue, R2 As Integer = 0, C2 As Integer = 0
                For Each Pair In CellsData
                    If Pair.Value.IsEmpty Then Continue For
                    Dim R As Integer = CInt(Pair.Key >> 16), C As Integer = CInt(Pair.Key And &HFFFFL)
                    R1 = Math.Min(R1, R) : C1 = Math.Min(C1, C) : R2 = Math.Max(R2, R) : C2 = Math.Max(C2, C)
                Next
                If R2 = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, R1, C1, R2, C2)
            End Get
        End Property

        ''' <summary>Saves the workbook that holds this sheet.</summary>
        Public Sub SaveAs(Filename As String, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing)
            _Book.SaveAs(Filename, FileFormat)
        End Sub

        Friend Shared Function Key(row As Integer, col As Integer) As Long
            Return (CLng(row) << 16) Or col
        End Function

        Friend Function GetCell(row As Integer, col As Integer, create As Boolean) As CellData
            Dim Cell As CellData = Nothing
            If CellsData.TryGetValue(Key(row, col), Cell) Then Return Cell
            If Not create Then Return Nothing
            Cell = New CellData
            CellsData(Key(row, col)) = Cell
            Return Cell
        End Function

        Private Function ToRange(cell As Object) As Range
            If TypeOf cell Is Range Then Return DirectCast(cell, Range)
            Dim Parts() As String = CStr(cell).Split(":"c)
            Dim R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer
            ParseAddress(Parts(0), R1, C1)
            If Parts.Length > 1 Then ParseAddress(Parts(1), R2, C2) Else R2 = R1 : C2 = C1
            Return New Range(Me, Math.Min(R1, R2), Math.Min(C1, C2), Math.Max(R1, R2), Math.Max(C1, C2))
        End Function

        ''' <summary>"AB12" (any case, "$" allowed) gives row 12, column 28.</summary>
        Friend Shared Sub ParseAddress(address As String, ByRef row As Integer, ByRef col As Integer)
            Dim A As String = address.Replace("$", "").Trim().ToUpperInvariant()
            Dim I As Integer = 0
            col = 0
            Do While I < A.Length AndAlso A(I) >= "A"c AndAlso A(I) <= "Z"c
                col = col * 26 + (AscW(A(I)) - 64)
                I += 1
            Loop
            If col = 0 OrElse col > MaxCol OrElse Not Integer.TryParse(A.Substring(I), row) OrElse row < 1 OrElse row > MaxRow Then
                Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
            End If
        End Sub

        ''' <summary>Column 28 gives "AB".</summary>
        Friend Shared Function ColumnName(col As Integer) As String
            Dim S As String = ""
            Do While col > 0
                Dim M As Integer = (col - 1) Mod 26
                S = ChrW(65 + M) & S
                col = (col - 1) \ 26
            Loop
            Return S
        End Function
    End Class

    ''' <summary>One cell's value and format.</summary>
    Friend Class CellData
        Public Value As Object
        Public Bold As Boolean
        Public ColorIndex As Integer
        Public NumberFormat As String
        Public Border As Boolean

        Public ReadOnly Property IsEmpty As Boolean
            Get
                Return Value Is Nothing OrElse (TypeOf Value Is String AndAlso CStr(Value) = "")
            End Get
        End Property
    End Class

    Public Class Range
        Implements IEnumerable

        Private Enum CountBy
            Cells
            Rows
            Columns
        End Enum

        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer
        Private ReadOnly _CountBy As CountBy

        Friend Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer)
            Me.New(sheet, row1, col1, row2, col2, CountBy.Cells)
        End Sub

        Private Sub New(sheet As Worksheet, row1 As Integer, col1 As Integer, row2 As Integer, col2 As Integer, by As CountBy)
            Me.Sheet = sheet
            Me.Row1 = row1 : Me.Col1 = col1 : Me.Row2 = row2 : Me.Col2 = col2
            _CountBy = by
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return Row1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Col1
            End Get
        End Property

        ''' <summary>One cell, counted from the range's top left corner (1-based); with one number,
        ''' the n-th cell row by row. Setting it sets that cell's value.</summary>
        Default Public Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Object
            Get
                Return CellAt(RowIndex, ColumnIndex)
            End Get
            Set(value As Object)
                CellAt(RowIndex, ColumnIndex).Value2 = value
            End Set
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2, CountBy.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Row1, Col1, Row2, Col2, CountBy.Columns)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, 1, Col1, Worksheet.MaxRow, Col2)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case _CountBy
                    Case CountBy.Rows : Return Row2 - Row1 + 1
                    Case CountBy.Columns : Return Col2 - Col1 + 1
                    Case Else : Return (Row2 - Row1 + 1) * (Col2 - Col1 + 1)
                End Select
            End Get
        End Property

        ''' <summary>A single cell's value; for a block, a 1-based two-dimensional array.
        ''' Setting a two-dimensional array fills the block from its top left corner; a one-dimensional
        ''' array fills each row from the left; any other value goes into every cell.</summary>
        Public Property Value2 As Object
            Get
                If Row1 = Row2 AndAlso Col1 = Col2 Then
                    Dim Cell As CellData = Sheet.GetCell(Row1, Col1, False)
                    Return If(Cell Is Nothing, Nothing, Cell.Value)
                End If
                Dim A As Object(,) = DirectCast(Array.CreateInstance(GetType(Object), New Integer() {Row2 - Row1 + 1, Col2 - Col1 + 1}, New Integer() {1, 1}), Object(,))
                For R As Integer = Row1 To Row2
                    For C As Integer = Col1 To Col2
                        Dim Cell As CellData = Sheet.GetCell(R, C, False)
                        If Cell IsNot Nothing Then A(R - Row1 + 1, C - Col1 + 1) = Cell.Value
                    Next
                Next
                Return A
            End Get
            Set(value As Object)
                If TypeOf value Is Array AndAlso DirectCast(value, Array).Rank = 2 Then
                    Dim A As Array = DirectCast(value, Array)
                    Dim B0 As Integer = A.GetLowerBound(0), B1 As Integer = A.GetLowerBound(1)
                    For R As Integer = Row1 To Row2
                        For C As Integer = Col1 To Col2
                            Dim I As Integer = B0 + R - Row1, J As Integer = B1 + C - Col1
                            If I <= A.GetUpperBound(0) AndAlso J <= A.GetUpperBound(1) Then
                                SetValue(R, C, A.GetValue(I, J))
                            Else
                                SetValue(R, C, "#N/A")
                            End If
                        Next
                    Next
                ElseIf TypeOf value Is Array AndAlso DirectCast(value, Array).Rank = 1 Then
                    Dim A As Array = DirectCast(value, Array)
                    For R As Integer = Row1 To Row2
                        For C As Integer = Col1 To Col2
                            Dim J As Integer = A.GetLowerBound(0) + C - Col1
                            SetValue(R, C, If(J <= A.GetUpperBound(0), A.GetValue(J), "#N/A"))
                        Next
                    Next
                Else
                    For R As Integer = Row1 To Row2
                        For C As Integer = Col1 To Col2
                            SetValue(R, C, value)
                        Next
                    Next
                End If
            End Set
        End Property

        ''' <summary>As Value2, but a number in a cell with a date or time format is that Date (a time alone on
        ''' 30/12/1899, Excel's day 0).</summary>
        Public Property Value(Optional RangeValueDataType As Object = Nothing) As Object
            Get
                Dim V As Object = Value2
                Dim A As Object(,) = TryCast(V, Object(,))
                If A Is Nothing Then Return AsDate(V, Row1, Col1)
                For R As Integer = Row1 To Row2
                    For C As Integer = Col1 To Col2
                        A(R - Row1 + 1, C - Col1 + 1) = AsDate(A(R - Row1 + 1, C - Col1 + 1), R, C)
                    Next
                Next
                Return A
            End Get
            Set(value As Object)
                Value2 = value
            End Set
        End Property

        Public ReadOnly Property Text As String
            Get
                Dim V As Object = Value2
                Return If(V Is Nothing OrElse TypeOf V Is Array, "", CStr(V))
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>The number format of the top left cell; set on whole columns it holds for
        ''' every cell of them.</summary>
        Public Property NumberFormat As Object
            Get
                Dim Cell As CellData = Sheet.GetCell(Row1, Col1, False)
                If Cell IsNot Nothing AndAlso Cell.NumberFormat IsNot Nothing Then Return Cell.NumberFormat
                Dim F As String = Nothing
                If Sheet.ColumnFormats.TryGetValue(Col1, F) Then Return F
                Return "General"
            End Get
            Set(value As Object)
                If Row1 = 1 AndAlso Row2 = Worksheet.MaxRow Then
                    For C As Integer = Col1 To Col2
                        Sheet.ColumnFormats(C) = CStr(value)
                    Next
                Else
                    ForEachCell(Sub(Cell) Cell.NumberFormat = CStr(value))
                End If
            End Set
        End Property

        ''' <summary>Draws a border round the range (kept as a border on its cells).</summary>
        Public Function BorderAround(Optional LineStyle As Object = Nothing, Optional Weight As Object = Nothing,
                                     Optional ColorIndex As Object = Nothing, Optional Color As Object = Nothing) As Object
            ForEachCell(Sub(Cell) Cell.Border = True)
            Return True
        End Function

        Friend Sub ForEachCell(action As Action(Of CellData))
            For R As Integer = Row1 To Row2
                For C As Integer = Col1 To Col2
                    action(Sheet.GetCell(R, C, True))
                Next
            Next
        End Sub

        Private Function AsDate(v As Object, r As Integer, c As Integer) As Object
            If Not WorkbookFile.IsNumber(v) OrElse Not WorkbookFile.IsDateFormat(WorkbookFile.NumberFormatOf(Sheet, Worksheet.Key(r, c))) Then Return v
            Dim D As Double = Convert.ToDouble(v)
            Return If(D >= 0 AndAlso D < 2958466, CObj(Date.FromOADate(D)), v)
        End Function

        Private Sub SetValue(r As Integer, c As Integer, v As Object)
            If v Is Nothing OrElse TypeOf v Is DBNull Then
                Dim Cell As CellData = Sheet.GetCell(r, c, False)
                If Cell IsNot Nothing Then Cell.Value = Nothing
            Else
                Sheet.GetCell(r, c, True).Value = v
            End If
        End Sub

        Private Function CellAt(rowIndex As Object, columnIndex As Object) As Range
            Dim R As Integer, C As Integer
            If columnIndex Is Nothing OrElse TypeOf columnIndex Is System.Reflection.Missing Then
                Dim N As Integer = CInt(rowIndex) - 1
                Dim W As Integer = Col2 - Col1 + 1
                R = Row1 + N \ W
                C = Col1 + N Mod W
            Else
                R = Row1 + CInt(rowIndex) - 1
                C = Col1 + CInt(columnIndex) - 1
            End If
            If R < 1 OrElse C < 1 OrElse R > Worksheet.MaxRow OrElse C > Worksheet.MaxCol Then
                Throw New COMException("Exception from HRESULT: 0x800A03EC", &H800A03EC)
            End If
            Return New Range(Sheet, R, C, R, C)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim List As New List(Of Range)
            For R As Integer = Row1 To Math.Min(Row2, Row1 + 100000)
                For C As Integer = Col1 To Col2
                    List.Add(New Range(Sheet, R, C, R, C))
                Next
            Next
            Return List.GetEnumerator()
        End Function
    End Class

    ''' <summary>The font of a range: setting a member sets it on every cell of the range.</summary>
    Public Class Font
        Private ReadOnly _Range As Range

        Friend Sub New(range As Range)
            _Range = range
        End Sub

        Public Property Bold As Object
            Get
                Dim Cell As CellData = _Range.Sheet.GetCell(_Range.Row1, _Range.Col1, False)
                Return Cell IsNot Nothing AndAlso Cell.Bold
            End Get
            Set(value As Object)
                _Range.ForEachCell(Sub(Cell) Cell.Bold = CBool(value))
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Dim Cell As CellData = _Range.Sheet.GetCell(_Range.Row1, _Range.Col1, False)
                If Cell Is Nothing OrElse Cell.ColorIndex = 0 Then Return XlColorIndex.xlColorIndexAutomatic
                Return Cell.ColorIndex
            End Get
            Set(value As Object)
                _Range.ForEachCell(Sub(Cell) Cell.ColorIndex = CInt(value))
            End Set
        End Property
    End Class

End Namespace
