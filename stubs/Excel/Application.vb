' Stands in for the Excel application object (Microsoft.Office.Interop.Excel.Application, ProgID
' "Excel.Application"), which can't be had here. It runs no Excel: its workbooks live in memory,
' SaveAs writes a real spreadsheet file and Workbooks.Open reads one back (see WorkbookFile.vb).
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    <ProgId("Excel.Application")>
    Public Class Application
        Private ReadOnly _Workbooks As Workbooks

        Public Sub New()
            _Workbooks = New Workbooks(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return _Workbooks
            End Get
        End Property

        ''' <summary>The sheets of the workbook added or opened last.</summary>
        Public ReadOnly Property Worksheets As Sheets
            Get
                If _Workbooks.Count = 0 Then Return Nothing
                Return _Workbooks(_Workbooks.Count).Worksheets
            End Get
        End Property

        ''' <summary>The workbook added or opened last.</summary>
        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                If _Workbooks.Count = 0 Then Return Nothing
                Return _Workbooks(_Workbooks.Count)
            End Get
        End Property

        ''' <summary>True when the user, not the program, is to close Excel. No Excel window exists here for
        ''' the user to work in, so a visible application handed to the user is left at once, as Quit does.</summary>
        Public Property UserControl As Boolean
            Get
                Return _UserControl
            End Get
            Set(value As Boolean)
                _UserControl = value
                If value AndAlso Visible Then Quit()
            End Set
        End Property
        Private _UserControl As Boolean

        ''' <summary>No Excel window exists here. A visible application asks on Quit, as Excel does,
        ''' whether to save each new workbook that holds data.</summary>
        Public Property Visible As Boolean

        ''' <summary>Ends this application. Its open workbooks are dropped; when it is visible, each
        ''' new workbook with data is first offered for saving (Yes asks for the file name).</summary>
        Public Sub Quit()
            If Visible Then
                For Each Book As Workbook In _Workbooks.Cast(Of Workbook).ToList()
                    If Book.FullName <> "" OrElse Not Book.HasData Then Continue For
                    If MessageBox.Show("Do you want to save the changes you made to this workbook?", "Microsoft Excel", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Continue For
                    Using Dlg As New SaveFileDialog With {.Filter = "Excel Workbook (*.xlsx)|*.xlsx|XML Spreadsheet 2003 (*.xls)|*.xls|CSV (*.csv)|*.csv", .FileName = "Book1.xlsx"}
                        If Dlg.ShowDialog() = DialogResult.OK Then Book.SaveAs(Dlg.FileName)
                    End Using
                Next
            End If
            _Workbooks.Clear()
        End Sub
    End Class

    Public Class Workbooks
        Implements IEnumerable

        Private ReadOnly _App As Application
        Private ReadOnly _List As New List(Of Workbook)

        Friend Sub New(app As Application)
            _App = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _List.Count
            End Get
        End Property

        ''' <summary>1-based, as in Excel.</summary>
        Default Public ReadOnly Property Item(index As Object) As Workbook
            Get
                Return _List(CInt(index) - 1)
            End Get
        End Property

        ''' <summary>A new workbook with three empty sheets, Sheet1 to Sheet3; the template is not read.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            Dim Book As New Workbook(_App, Me, "")
            For i As Integer = 1 To 3
                Book.Worksheets.AddSheet("Sheet" & i)
            Next
            _List.Add(Book)
            Return Book
        End Function

        ''' <summary>Reads a workbook from the file (xlsx, XML spreadsheet or CSV).</summary>
        Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional Format As Object = Nothing, Optional Password As Object = Nothing) As Workbook
            Dim Book As New Workbook(_App, Me, Filename)
            WorkbookFile.Load(Book, Filename)
            _List.Add(Book)
            Return Book
        End Function

        Friend Sub Remove(book As Workbook)
            _List.Remove(book)
        End Sub

        Friend Sub Clear()
            _List.Clear()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _List.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Private ReadOnly _App As Application
        Private ReadOnly _Owner As Workbooks
        Private ReadOnly _Sheets As Sheets

        Friend Sub New(app As Application, owner As Workbooks, fullName As String)
            _App = app
            _Owner = owner
            _Sheets = New Sheets(Me)
            Me.FullName = fullName
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return _App
            End Get
        End Property

        Public Property FullName As String

        ''' <summary>True when a cell of a sheet holds a value.</summary>
        Friend ReadOnly Property HasData As Boolean
            Get
                For Each Sheet As Worksheet In _Sheets
                    If Sheet.CellsData.Values.Any(Function(c) Not c.IsEmpty) Then Return True
                Next
                Return False
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return _Sheets
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return _Sheets
            End Get
        End Property

        ''' <summary>Writes the workbook to the file: xlExcel5, xlExcel8 or a .xls/.xml name give an XML
        ''' spreadsheet, a .csv name the first sheet as CSV, any other name an xlsx workbook.</summary>
        Public Sub SaveAs(Optional Filename As Object = Nothing, Optional FileFormat As Object = Nothing, Optional Password As Object = Nothing,
                          Optional WriteResPassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing, Optional CreateBackup As Object = Nothing)
            Dim Name As String = If(Filename Is Nothing, FullName, CStr(Filename))
            WorkbookFile.Save(Me, Name, FileFormat)
            FullName = Name
        End Sub

        ''' <summary>Closes the workbook; SaveChanges True writes it back to the file it came from or was saved to.</summary>
        Public Sub Close(Optional SaveChanges As Object = Nothing, Optional Filename As Object = Nothing, Optional RouteWorkbook As Object = Nothing)
            If SaveChanges IsNot Nothing AndAlso Not TypeOf SaveChanges Is System.Reflection.Missing AndAlso CBool(SaveChanges) Then
                Dim Name As String = If(Filename Is Nothing OrElse TypeOf Filename Is System.Reflection.Missing, FullName, CStr(Filename))
                If Name <> "" Then SaveAs(Name)
            End If
            _Owner.Remove(Me)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable

        Private ReadOnly _Book As Workbook
        Private ReadOnly _List As New List(Of Worksheet)

        Friend Sub New(book As Workbook)
            _Book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _List.Count
            End Get
        End Property

        ''' <summary>A sheet by its 1-based number or its name (names compare without case, as in Excel).</summary>
        Default Public ReadOnly Property Item(index As Object) As Worksheet
            Get
                If TypeOf index Is String Then
                    For Each Sheet As Worksheet In _List
                        If String.Equals(Sheet.Name, CStr(index), StringComparison.OrdinalIgnoreCase) Then Return Sheet
                    Next
                    Throw New COMException("Invalid index.", &H8002000B)
                End If
                Dim I As Integer = CInt(index)
                If I < 1 OrElse I > _List.Count Then Throw New COMException("Invalid index.", &H8002000B)
                Return _List(I - 1)
            End Get
        End Property

        ''' <summary>Adds a new sheet after the one given (else at the end) and returns it.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Worksheet
            Dim Sheet As New Worksheet(_Book, "Sheet" & (_List.Count + 1))
            Dim At As Integer = If(TypeOf After Is Worksheet, _List.IndexOf(CType(After, Worksheet)) + 1, _List.Count)
            _List.Insert(If(At <= 0, _List.Count, At), Sheet)
            Return Sheet
        End Function

        Friend Function AddSheet(name As String) As Worksheet
            Dim Sheet As New Worksheet(_Book, name)
            _List.Add(Sheet)
            Return Sheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _List.GetEnumerator()
        End Function
    End Class

End Namespace
