' Shows a Crystal report chosen in FrmRepE for a given SType and sends it to one of several
' outputs. The report file is loaded from the Report folder, bound to the supplied DataSet and
' filled with user parameters; more parameters are added when SType falls in particular ranges.
' The flags from FrmRepE then decide whether the report is printed directly, exported to a PDF the
' user names, exported to a temporary PDF and passed to the email form or the WhatsApp form, or
' shown in a viewer window. The report document is disposed either when this method ends or, for
' the viewer, when that window closes.
Imports CrystalDecisions.CrystalReports.Engine

Public Class ClassReportE

    Public Shared Sub Print_Crystal(ByVal DataSet1 As DataSet, SType As Integer, Ok As Boolean)
        Try
            Read_TAdditional(14)
            Dim RepE As New FrmRepE(SType)
            If RepE.ShowDialog() <> DialogResult.OK Then Exit Sub
            Dim FrmViewRpt As New FrmReport
            Dim RepDoc As New ReportDocument
            ' Report_File is relative to the Report folder under the application's startup path.
            RepDoc.Load(Application.StartupPath & "\Report\" & RepE.Report_File)
            RepDoc.SetDataSource(DataSet1)
            FrmViewRpt.Text = RepE.Report_Name & "  -  " & Application.StartupPath & "\Report\" & RepE.Report_File
            ' These parameters are set for every SType; the conditions below add extras, so a new
            ' report type that needs them must be added to the matching SType ranges.
            RepDoc.SetParameterValue("Digits", Users_Digits)
            RepDoc.SetParameterValue("Title1", Users_Title1)
            RepDoc.SetParameterValue("Title2", Users_Title2)
            RepDoc.SetParameterValue("Title3", Users_Title3)
            RepDoc.SetParameterValue("VAT_No", Users_VAT_No)
            RepDoc.SetParameterValue("PartCode", Users_PartCode)
            RepDoc.SetParameterValue("PartName", Users_PartName)
            RepDoc.SetParameterValue("UserName", Users_UserName)
            RepDoc.SetParameterValue("ViewTitle", RepE.Preview_Header)
            ' Only these three types get the logo and the QR image path, for example SType 268.
            If SType = 268 Or SType = 276 Or SType = 291 Then
                RepDoc.SetParameterValue("LogoPath", Users_LogoFile)
                RepDoc.SetParameterValue("QRCODE", Application.StartupPath & "\QRCode.PNG")
            End If
            ' Check33 and Check11 use different ranges. For example, SType 300 gets both (267–311
            ' and 266–309), while 310 and 392 get only Check33.
            If (SType >= 205 And SType <= 210) Or (SType >= 215 And SType <= 221) Or (SType >= 238 And SType <= 240) Or (SType >= 244 And SType <= 246) Or (SType >= 248 And SType <= 259) Or (SType >= 267 And SType <= 311) Or SType = 392 Or (SType >= 314 And SType <= 316) Then RepDoc.SetParameterValue("Check33", Users_Check(33))
            If (SType >= 217 And SType <= 220) Or SType = 238 Or (SType >= 266 And SType <= 309) Or (SType >= 314 And SType <= 316) Then RepDoc.SetParameterValue("Check11", Users_Check(11))
            If SType = 231 Or SType = 233 Then
                RepDoc.SetParameterValue("PriceType", tTPay)
                RepDoc.SetParameterValue("SPrice1", SPrice1)
                RepDoc.SetParameterValue("SPrice2", SPrice2)
                RepDoc.SetParameterValue("SPrice3", SPrice3)
            End If
            If SType >= 234 And SType <= 237 Then
                RepDoc.SetParameterValue("PriceType", tTPay)
                RepDoc.SetParameterValue("TotalAmount", tNoInv)
            End If
            ' Date range parameters; for example, SType 226 receives them and 227 does not.
            If (SType >= 212 And SType <= 213) Or (SType >= 215 And SType <= 216) Or (SType >= 234 And SType <= 240) Or (SType >= 244 And SType <= 246) Or (SType >= 248 And SType <= 259) Or SType = 393 Or SType = 209 Or SType = 267 Or SType = 269 Or SType = 271 Or SType = 273 Or SType = 275 Or SType = 284 Or SType = 287 Or SType = 290 Or SType = 292 Or SType = 294 Or SType = 297 Or SType = 300 Or SType = 301 Or SType = 302 Or SType = 306 Or (SType >= 314 And SType <= 316) Or SType = 226 Then
                RepDoc.SetParameterValue("F_Date", F_Date)
                RepDoc.SetParameterValue("T_Date", T_Date)
            End If
            ' Types 314–316 receive the seven CardG values as Sum01 to Sum07.
            If (SType >= 314 And SType <= 316) Then
                RepDoc.SetParameterValue("Sum01", CardG_Code)
                RepDoc.SetParameterValue("Sum02", CardG_Name)
                RepDoc.SetParameterValue("Sum03", CardG_Type)
                RepDoc.SetParameterValue("Sum04", CardG_TypeE)
                RepDoc.SetParameterValue("Sum05", CardG_Mensure)
                RepDoc.SetParameterValue("Sum06", CardG_Color)
                RepDoc.SetParameterValue("Sum07", CardG_Note)
            End If
            ' The source is set before branching, because the print branch prints through the
            ' viewer control.
            FrmViewRpt.CrystalReportViewer1.ReportSource = RepDoc
            ' Output flags are tested in this order, and the first one that is true decides the
            ' output.
            If RepE.Print_To_Printer = True Then
                FrmViewRpt.CrystalReportViewer1.PrintReport()
            ElseIf RepE.Save_To_PDF = True Then
                FrmMain.SaveFileDialog1.Filter = "Adobe Acrobat (*.PDF) | *.PDF"
                ' FileName is cleared first, so an empty name after the dialog means no file was
                ' chosen and nothing is exported.
                FrmMain.SaveFileDialog1.FileName = ""
                FrmMain.SaveFileDialog1.Title = "Export Report"
                FrmMain.SaveFileDialog1.InitialDirectory = ""
                FrmMain.SaveFileDialog1.ValidateNames = False
                FrmMain.SaveFileDialog1.ShowDialog()
                If FrmMain.SaveFileDialog1.FileName <> "" Then
                    Dim DestiOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
                    DestiOptions.DiskFileName = FrmMain.SaveFileDialog1.FileName
                    With RepDoc.ExportOptions
                        .DestinationOptions = DestiOptions
                        .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                        .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                    End With
                    RepDoc.Export()
                    MsgBox(LMessage(177), MsgBoxStyle.Exclamation, STitle)
                End If
            ElseIf RepE.Send_Email = True Then
                Dim DestiOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
                ' Temporary PDF is named after the report, so sending the same report again
                ' overwrites the earlier file.
                DestiOptions.DiskFileName = Application.StartupPath & "\TEMP\" & RepE.Report_Name & ".PDF"
                With RepDoc.ExportOptions
                    .DestinationOptions = DestiOptions
                    .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                    .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                End With
                RepDoc.Export()
                Dim FrmForm As New FrmOutlookE
                FrmForm.sTo = EmailTo
                FrmForm.sCC = ""
                ' EmailTo is cleared after handing it to the form, so the next send starts with no
                ' recipient.
                EmailTo = ""
                FrmForm.sSubject = Users_UserName
                FrmForm.sFilename = DestiOptions.DiskFileName
                FrmForm.Label1.Text = LMessage(178)
                FrmForm.sBody = ""
                FrmForm.ShowDialog()
            ElseIf RepE.Send_WhatsApp = True Then
                Dim DestiOptions As New CrystalDecisions.Shared.DiskFileDestinationOptions
                ' WhatsApp export always writes the same File.PDF, replacing any earlier export.
                DestiOptions.DiskFileName = Application.StartupPath & "\TEMP\" & "File.PDF"
                With RepDoc.ExportOptions
                    .DestinationOptions = DestiOptions
                    .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                    .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.PortableDocFormat
                End With
                RepDoc.Export()
                Dim FrmForm As New WhatsAppE
                FrmForm.Numbers.Text = ToNumbers(NumbersTo)
                FrmForm.FileName.Text = DestiOptions.DiskFileName
                FrmForm.Body.Text = RepE.Report_Name
                FrmForm.ShowDialog()
            Else
                ' Viewer is modeless, so the report must outlive this method; it is closed and
                ' disposed when the window closes, and Exit Sub skips the disposal below.
                AddHandler FrmViewRpt.FormClosed, Sub(s, e)
                                                       RepDoc.Close()
                                                       RepDoc.Dispose()
                                                   End Sub
                FrmViewRpt.Show()
                Exit Sub
            End If
            ' For the print, PDF, email and WhatsApp branches, the report and the unshown viewer
            ' form are released once their dialogs return.
            RepDoc.Close()
            RepDoc.Dispose()
            FrmViewRpt.Dispose()
        Catch ex As Exception
            ' Every failure shows the same message, LMessage(179), and the exception details are
            ' not displayed.
            MsgBox(LMessage(179), MsgBoxStyle.Exclamation, STitle)
        End Try
    End Sub

End Class
