' Declares the designer-generated part of the FrmMain window, which inherits Form and holds one
' components container, while the imports bring SQL Server, Crystal Reports, serial-port, HTTP,
' JSON, XML, e-invoice and barcode namespaces into scope for the class's code.
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.Drawing.Drawing2D
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports Microsoft.SqlServer.Management.Smo
Imports Analog       '<----Set Reference Analog.dll
Imports System.Data.OleDb
Imports Microsoft.SqlServer.Management.Common
Imports System.Security.Cryptography
Imports System.Drawing.Printing
Imports System.IO.Ports
Imports System.Threading
Imports System.IO.Compression
Imports System.Drawing.Imaging
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports Newtonsoft.Json.Linq
Imports RestSharp
Imports System.Text.Json.Serialization
Imports System.Text.Json
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports UblLarsen.Ubl2
Imports UblLarsen.Ubl2.Udt
Imports UblLarsen.Ubl2.Cac
Imports ZXing
Imports System.Net.Mail
Imports System.Web
Imports Newtonsoft.Json
Imports System.Xml.Serialization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the components the form owns; as declared, it starts as Nothing until something
    ''' assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

End Class
