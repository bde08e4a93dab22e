' Stands in for the Crystal Reports engine's ReportDocument (CrystalDecisions.CrystalReports.Engine),
' a report renderer that can't be had here. It lays out no .rpt design (the report files are not
' part of the program): it keeps the data source and the parameter values it is given; the viewer
' shows them, and Export writes them to the file named, as PDF (see ReportPages.vb).
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Implements IDisposable

        Private ReadOnly _Parameters As New List(Of KeyValuePair(Of String, Object))

        ''' <summary>The report file given to Load.</summary>
        Public ReadOnly Property FileName As String = ""
        ''' <summary>The data given to SetDataSource, as it was at that call.</summary>
        Public ReadOnly Property DataSource As DataSet
        Public ReadOnly Property ExportOptions As New ExportOptions

        ''' <summary>The parameter names and values set so far, in the order they were first set.</summary>
        Public ReadOnly Property ParameterValues As IList(Of KeyValuePair(Of String, Object))
            Get
                Return _Parameters.AsReadOnly()
            End Get
        End Property

        ''' <summary>Takes the report file's name; the layout in it is not read.</summary>
        Public Sub Load(ByVal filename As String)
            _FileName = If(filename, "")
        End Sub

        ''' <summary>Takes a copy of the data, as the engine reads it at this call: the caller may clear its DataSet
        ''' while the report is still shown.</summary>
        Public Sub SetDataSource(ByVal dataSet As DataSet)
            _DataSource = dataSet?.Copy()
        End Sub

        ''' <summary>Sets a parameter; setting the same name again replaces its value.</summary>
        Public Sub SetParameterValue(ByVal name As String, ByVal val As Object)
            For i As Integer = 0 To _Parameters.Count - 1
                If String.Equals(_Parameters(i).Key, name, StringComparison.OrdinalIgnoreCase) Then
                    _Parameters(i) = New KeyValuePair(Of String, Object)(name, val)
                    Exit Sub
                End If
            Next
            _Parameters.Add(New KeyValuePair(Of String, Object)(name, val))
        End Sub

        ''' <summary>The heading shown and printed: the ViewTitle parameter where the program set one,
        ''' else the report file's name.</summary>
        Public ReadOnly Property Title As String
            Get
                For Each P In _Parameters
                    If String.Equals(P.Key, "ViewTitle", StringComparison.OrdinalIgnoreCase) AndAlso FormatValue(P.Value) <> "" Then Return FormatValue(P.Value)
                Next
                Return IO.Path.GetFileNameWithoutExtension(_FileName.Replace("\"c, "/"c))
            End Get
        End Property

        ''' <summary>Writes the report to the disk file of ExportOptions.DestinationOptions, as PDF.</summary>
        Public Sub Export()
            Dim Opt As ExportOptions = ExportOptions
            If Opt.ExportDestinationType <> ExportDestinationType.DiskFile OrElse Not TypeOf Opt.DestinationOptions Is DiskFileDestinationOptions Then
                Throw New InvalidOperationException("Export needs a disk file destination.")
            End If
            If Opt.ExportFormatType <> ExportFormatType.PortableDocFormat Then
                Throw New NotSupportedException("Export writes PDF only.")
            End If
            Dim Name As String = DirectCast(Opt.DestinationOptions, DiskFileDestinationOptions).DiskFileName
            If String.IsNullOrEmpty(Name) Then Throw New ArgumentException("No export file name.")
            CrystalDecisions.ReportSource.ReportPages.WritePdf(Me, Name)
        End Sub

        ''' <summary>A value as the report shows it (a date without a midnight time, no value as empty).</summary>
        Public Shared Function FormatValue(value As Object) As String
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return ""
            If TypeOf value Is Date Then
                Dim D As Date = DirectCast(value, Date)
                Return If(D.TimeOfDay = TimeSpan.Zero, D.ToShortDateString(), D.ToString())
            End If
            If TypeOf value Is Byte() Then Return "(" & DirectCast(value, Byte()).Length & " bytes)"
            Return Convert.ToString(value)
        End Function

        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

End Namespace
