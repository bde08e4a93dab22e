Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Data.SQLite 'لاستخدام قاعدة بيانات SQLite
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Runtime
Imports Zatca.EInvoice.SDK
Imports Zatca.EInvoice.SDK.Contracts
Imports Zatca.EInvoice.SDK.Contracts.DemoApp
Imports Zatca.EInvoice.SDK.Contracts.Models
Imports UblLarsen.Ubl2.Udt

Partial Public Class FrmVELLANO20
    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet

#Disable Warning BC56003 ' القاعدة "More Than 30 Lines", بسبب ""يجب ألا يكون عدد أسطر الكود أكثر من 30 سطر"" منتهكة حاليًا.
#Disable Warning BC56002 ' القاعدة "Abstract || Sealed || Static", بسبب ""يجب ألا تستخدم الأنواع المجردة أو المُغلقة أو الثابتة"" منتهكة حاليًا.

    Dim UUID As String = ""
#Enable Warning BC56002 ' القاعدة "Abstract || Sealed || Static", بسبب ""يجب ألا تستخدم الأنواع المجردة أو المُغلقة أو الثابتة"" منتهكة حاليًا.
#Enable Warning BC56003 ' القاعدة "More Than 30 Lines", بسبب ""يجب ألا يكون عدد أسطر الكود أكثر من 30 سطر"" منتهكة حاليًا.

    Private LSolM As New ListBox()
    Private Id_Number As New ListBox()
    Private Width_List As New ListBox()
    Private Serial_List As New ListBox() ' idكود الصنف
    Private Caption_List As New ListBox()


#Disable Warning BC56003 ' القاعدة "More Than 30 Lines", بسبب ""يجب ألا يكون عدد أسطر الكود أكثر من 30 سطر"" منتهكة حاليًا.
#Disable Warning BC56002 ' القاعدة "Abstract || Sealed || Static", بسبب ""يجب ألا تستخدم الأنواع المجردة أو المُغلقة أو الثابتة"" منتهكة حاليًا.

    ' بداية --- المنشئ ------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
    End Sub
    ' نهاية --- المنشئ ------------------------------------------------------------

#Disable Warning BC56001 ' القاعدة "Linq Expression", بسبب ""يجب ألا يتم استخدام تعبير Linq"" منتهكة حاليًا.
#Enable Warning BC56001 ' القاعدة "Linq Expression", بسبب ""يجب ألا يتم استخدام تعبير Linq"" منتهكة حاليًا.


    ' ---------------------------------------------------------------------------
    ' متغيرات و إعلانات بالمستوى العام
    ' ---------------------------------------------------------------------------
#Enable Warning BC56003 ' القاعدة "More Than 30 Lines", بسبب ""يجب ألا يكون عدد أسطر الكود أكثر من 30 سطر"" منتهكة حاليًا.
#Enable Warning BC56002 ' القاعدة "Abstract || Sealed || Static", بسبب ""يجب ألا تستخدم الأنواع المجردة أو المُغلقة أو الثابتة"" منتهكة حاليًا.

    Private bDoNotEdit As Boolean = False

    ''' <summary>
    ''' As a Byte this limit stays within 0 to 255; assigning a larger value throws an
    ''' OverflowException at run time.
    ''' </summary>
    Private MaxButtons As Byte = 21
    Private GroupList As New List(Of Button)
    Private ItemsList As New List(Of Button)

    Private Pole As New SerialPort()
    Private FirstPrinter As Byte = 0
    Private SolM As Double = 1
    Private TotalToDis As Double = 0

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally runs the base Dispose even if releasing the components throws, so the form's
        ' own handle and controls are still released.
        Try
            ' A False disposing means the call came from the finalizer, where other managed
            ' objects may already be finalized, so the components are released only on an explicit
            ' Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

End Class
