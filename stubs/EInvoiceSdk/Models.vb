' Stand-in for the result classes of the e-invoice SDK (Zatca.EInvoice.SDK.Contracts.Models):
' what the hashing, QR, signing and request calls hand back to the invoice code.
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace Zatca.EInvoice.SDK.Contracts.Models

    Public Class HashResult
        Public Property IsValid As Boolean
        ''' <summary>Base64 of the SHA-256 digest of the invoice.</summary>
        Public Property Hash As String
        Public Property ErrorMessage As String
        Public Property Exception As Exception
    End Class

    Public Class QRResult
        Public Property IsValid As Boolean
        ''' <summary>Base64 of the tag-length-value bytes.</summary>
        Public Property QR As String
        Public Property ErrorMessage As String
        Public Property Exception As Exception
    End Class

    ''' <summary>One step of the signing, with its own outcome.</summary>
    Public Class StepResult
        Public Property StepName As String
        Public Property IsValid As Boolean
        Public Property ErrorMessages As New List(Of String)
    End Class

    Public Class SignResult
        Public Property IsValid As Boolean
        Public Property Steps As New List(Of StepResult)
        Public Property SignedEInvoice As XmlDocument

        ''' <summary>Writes the signed invoice to the file, UTF-8 without a byte-order mark.</summary>
        Public Sub SaveSignedEInvoice(ByVal filePath As String)
            If SignedEInvoice Is Nothing Then Throw New InvalidOperationException("The invoice is not signed.")
            Using Writer As New StreamWriter(filePath, False, New UTF8Encoding(False))
                SignedEInvoice.Save(Writer)
            End Using
        End Sub
    End Class

    ''' <summary>The body sent to the portal: the invoice as Base64, its hash and its UUID.</summary>
    Public Class InvoiceRequest
        Public Property InvoiceHash As String
        Public Property Uuid As String
        Public Property Invoice As String
    End Class

    Public Class RequestResult
        Public Property IsValid As Boolean
        Public Property InvoiceRequest As New InvoiceRequest
        Public Property ErrorMessage As String
    End Class

End Namespace

Namespace SDKNETFrameWorkLib.GeneralLogic

    Public Class Result
        Public Property IsValid As Boolean
        Public Property ResultedValue As String = ""
        Public Property ErrorMessage As String = ""
    End Class

End Namespace
