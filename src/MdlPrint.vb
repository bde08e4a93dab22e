' Opens a cash drawer by sending a short escape sequence straight to a printer through the Windows
' spooler. OpenCashdrawer builds the bytes and hands them to RawPrinter.PrintRaw. PrintRaw
' converts the string to ANSI, runs the winspool open, document, page and write calls in order,
' and reports any failure in a message box instead of throwing.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.ComponentModel
Module MdlPrint
    Public Sub OpenCashdrawer()
        ' ESC followed by 'p' and three parameter bytes. All five are below 128, so the ANSI
        ' conversion in PrintRaw sends them as single, unchanged bytes.
        Dim cashDrawerCommand As String = Chr(27) & Chr(112) & Chr(48) & Chr(64) & Chr(64)
        Dim printerName As String = POS_Printer.PrinterName1
        RawPrinter.PrintRaw(printerName, cashDrawerCommand)
    End Sub
    ''' <summary>
    ''' Declares only what a single raw write needs: the document info structure and the winspool
    ''' calls that bracket WritePrinter.
    ''' </summary>
    Public Class RawPrinter

        ' Structure and API declarions:
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
        Structure DOCINFO
            ''' <summary>
            ''' Field order matches the level-1 document info that StartDocPrinter reads.
            ''' pOutputFile is left Nothing, so the job goes to the printer rather than to a file.
            ''' </summary>
            <MarshalAs(UnmanagedType.LPWStr)> Public pDocName As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pOutputFile As String
            <MarshalAs(UnmanagedType.LPWStr)> Public pDataType As String
        End Structure

        ''' <summary>
        ''' The W entry points take Unicode strings, matching the structure's LPWStr fields.
        ''' SetLastError lets Marshal.GetLastWin32Error report the code of the call that failed.
        ''' </summary>
        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="OpenPrinterW", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function OpenPrinter(printerName As String, ByRef hPrinter As IntPtr, printerDefaults As Integer) As Boolean
        End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="ClosePrinter", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function ClosePrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="StartDocPrinterW", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function StartDocPrinter(hPrinter As IntPtr, level As Integer, ByRef documentInfo As DOCINFO) As Boolean
        End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="EndDocPrinter", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function EndDocPrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="StartPagePrinter", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function StartPagePrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="EndPagePrinter", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function EndPagePrinter(hPrinter As IntPtr) As Boolean
        End Function

        <DllImport("winspool.drv", CharSet:=CharSet.Unicode, EntryPoint:="WritePrinter", ExactSpelling:=True, SetLastError:=True, CallingConvention:=CallingConvention.StdCall)>
        Shared Function WritePrinter(hPrinter As IntPtr, buffer As IntPtr, bufferLength As Integer, ByRef bytesWritten As Integer) As Boolean
        End Function

        ''' <summary>
        ''' Sends a document to the specified printer.
        ''' </summary>
        ''' <param name="printerName">The name of the target printer.</param>
        ''' <param name="origString">The string to be printed.</param>
        ''' <returns>Returns True on sucess. Returns False and displays the system error
        ''' message on failure.</returns>

        Public Shared Function PrintRaw(printerName As String, origString As String) As Boolean
            Dim hPrinter As IntPtr
            Dim documentInfo As DOCINFO

            documentInfo = New DOCINFO()
            ' The string length serves as the byte count because each character becomes one ANSI
            ' byte. The unmanaged copy is freed in Finally on every path through the Try.
            Dim bytesToWrite As Integer = origString.Length
            Dim pBytesToWrite As IntPtr = Marshal.StringToCoTaskMemAnsi(origString)

            Try
                ' Set up the document and open the printer:
                documentInfo.pDocName = "OpenDrawer"
                ' RAW makes the spooler pass the bytes to the printer without driver processing,
                ' so control codes arrive intact.
                documentInfo.pDataType = "RAW"
                Dim bytesWritten As Integer

                ' Open the printer, printer a document and end the document:
                If Not OpenPrinter(printerName, hPrinter, 0) Then
                    MsgBox("Error occurred: " & New Win32Exception(Marshal.GetLastWin32Error()).Message)
                    Return False
                End If
                ' Each stage runs only if the previous one succeeded, and lastError keeps the
                ' first failure's code. EndPagePrinter and EndDocPrinter still run after a failed
                ' write, but they replace lastError only when nothing had failed yet.
                Dim succeeded As Boolean = StartDocPrinter(hPrinter, 1, documentInfo)
                Dim lastError As Integer = If(succeeded, 0, Marshal.GetLastWin32Error())
                If succeeded Then
                    succeeded = StartPagePrinter(hPrinter)
                    If succeeded Then
                        succeeded = WritePrinter(hPrinter, pBytesToWrite, bytesToWrite, bytesWritten)
                        If Not succeeded Then lastError = Marshal.GetLastWin32Error()
                        If Not EndPagePrinter(hPrinter) AndAlso succeeded Then succeeded = False : lastError = Marshal.GetLastWin32Error()
                    Else
                        lastError = Marshal.GetLastWin32Error()
                    End If
                    If Not EndDocPrinter(hPrinter) AndAlso succeeded Then succeeded = False : lastError = Marshal.GetLastWin32Error()
                End If

                ' The handle is closed after the document calls, whether or not they succeeded.
                ClosePrinter(hPrinter)
                If Not succeeded Then
                    MsgBox("Error occurred: " & New Win32Exception(lastError).Message)
                    Return False
                End If
                Return True
            Catch ex As Exception
                MsgBox("Error occurred: " & ex.ToString)
                Return False
            Finally
                Marshal.FreeCoTaskMem(pBytesToWrite)
            End Try
        End Function
    End Class
End Module
