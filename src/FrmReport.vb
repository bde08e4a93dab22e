''' <summary>
''' The report window of ClassReportA/ClassReportE.Print_Crystal: they set CrystalReportViewer1's
''' ReportSource to the loaded report, then either print it from here (PrintReport) or show this
''' window, whose title they set to the report's name and file.
''' </summary>
Public Class FrmReport

End Class
