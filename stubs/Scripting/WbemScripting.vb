' Stands in for Windows Management Instrumentation as GetObject("WinMgmts:") reaches it (the
' SWbemServices scripting object), which can't be had here: InstancesOf("Win32_BaseBoard")
' answers from this machine's board serial (/sys/class/dmi/id/board_serial, where the system
' lets it be read), else with no instance. Compiled into the program.
Imports System.IO

Namespace Global.WbemScripting

    Public Class SWbemServices
        ''' <summary>The instances of a class; only Win32_BaseBoard is known here.</summary>
        Public Function InstancesOf(strClass As String, Optional iFlags As Object = Nothing, Optional objWbemNamedValueSet As Object = Nothing) As SWbemObjectSet
            Dim List As New List(Of Object)
            If String.Equals(strClass, "Win32_BaseBoard", StringComparison.OrdinalIgnoreCase) Then
                Dim Serial As String = ReadDmi("board_serial")
                If Serial <> "" Then List.Add(New Win32_BaseBoard(Serial))
            Else
                Throw New System.Runtime.InteropServices.COMException("Invalid class", &H80041010)
            End If
            Return New SWbemObjectSet(List)
        End Function

        Private Shared Function ReadDmi(name As String) As String
            Try
                Dim P As String = "/sys/class/dmi/id/" & name
                If File.Exists(P) Then Return File.ReadAllText(P).Trim()
            Catch
            End Try
            Return ""
        End Function
    End Class

    Public Class SWbemObjectSet
        Implements IEnumerable

        Private ReadOnly _List As List(Of Object)

        Friend Sub New(list As List(Of Object))
            _List = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _List.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _List.GetEnumerator()
        End Function
    End Class

    Public Class Win32_BaseBoard
        Friend Sub New(serialNumber As String)
            Me.SerialNumber = serialNumber
        End Sub

        Public ReadOnly Property SerialNumber As String
    End Class

End Namespace
