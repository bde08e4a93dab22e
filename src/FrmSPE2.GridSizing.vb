' Sets fixed widths on the first two DG columns, sizes or hides columns 3 to 7 depending on
' Users_Check(22), and lets column 2 take the remaining width.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing.Printing
Partial Public Class FrmSPE2
    Inherits System.Windows.Forms.Form

#Region "SUPPORTING"
    Private Sub DG_Size()
        ' Errors such as a missing column index are skipped, so the later sizing statements still
        ' run.
        On Error Resume Next
        With DG
            .Columns(0).Width = 75
            .Columns(1).Width = 90
            If Users_Check(22) = True Then
                .Columns(3).Width = 75 : .Columns(4).Width = 75 : .Columns(5).Width = 80 : .Columns(6).Width = 180 : .Columns(7).Width = 75
            Else
                .Columns(3).Visible = False : .Columns(4).Visible = False : .Columns(5).Visible = False : .Columns(6).Visible = False : .Columns(7).Visible = False
            End If
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        End With
    End Sub
#End Region

End Class
