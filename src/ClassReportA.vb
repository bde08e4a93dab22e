' Builds a Crystal Reports document from the caller's DataSet, using a report file and an output
' choice picked in a FrmRepA dialog opened with SType. It then sets report parameters from shared
' values, and SType ranges decide which groups of parameters are set. The finished report takes
' exactly one path: printed, exported to a chosen PDF, exported and handed to an email form,
' exported and handed to a WhatsApp form, or shown in a modeless FrmReport viewer. The Viewed flag
' ties cleanup together: Finally disposes the document and form unless the viewer is still open,
' in which case its FormClosed handler does so.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class ClassReportA

    Public Shared Sub Print_Crystal(ByVal DataSet1 As DataSet, ByVal SType As Integer, ByVal Ok As Boolean)
        ' Declared outside the Try so Finally can reach them; they stay Nothing when the dialog is
        ' cancelled, so cleanup then has nothing to do.
        Dim ReportDocument As ReportDocument = Nothing
        Dim Viewed As Boolean = False
        Dim Form As FrmReport = Nothing
        Try
            Read_TAdditional(14)
            Dim FrmRep As New FrmRepA(SType)
            ' Any result other than OK skips all report work and leaves nothing to dispose.
            If FrmRep.ShowDialog = Windows.Forms.DialogResult.OK Then
                Form = New FrmReport
                ReportDocument = New ReportDocument
                ' The file is resolved under a Report folder beside the executable, e.g.
                ' Report_File "Inv.rpt" loads StartupPath\Report\Inv.rpt; a missing file throws
                ' and ends in the Catch message.
                ReportDocument.Load(Application.StartupPath & "\Report\" & FrmRep.Report_File)
                ReportDocument.SetDataSource(DataSet1)
                Form.Text = FrmRep.Report_Name & "  -  " & Application.StartupPath & "\Report\" & FrmRep.Report_File
                ' These parameters are set for every SType, so each report file must define all of
                ' them, or SetParameterValue throws.
                ReportDocument.SetParameterValue("Digits", Users_Digits)
                ReportDocument.SetParameterValue("Title1", Users_Title1)
                ReportDocument.SetParameterValue("Title2", Users_Title2)
                ReportDocument.SetParameterValue("Title3", Users_Title3)
                ReportDocument.SetParameterValue("VAT_No", Users_VAT_No)
                ReportDocument.SetParameterValue("PartCode", Users_PartCode)
                ReportDocument.SetParameterValue("PartName", Users_PartName)
                ReportDocument.SetParameterValue("UserName", Users_UserName)
                ReportDocument.SetParameterValue("ViewTitle", FrmRep.Preview_Header)
                ' Only SType 68, 76 and 91 receive the logo path and the fixed QRCode.PNG path
                ' beside the executable.
                If SType = 68 Or SType = 76 Or SType = 91 Then
                    ReportDocument.SetParameterValue("LogoPath", Users_LogoFile)
                    ReportDocument.SetParameterValue("QRCODE", Application.StartupPath & "\QRCode.PNG")
                End If
                ' Example: SType 100 lies in 67..111 and gets Check33, while SType 11 matches no
                ' range and skips it; 192 is listed on its own because it is outside every range.
                If (SType >= 5 And SType <= 10) Or (SType >= 15 And SType <= 21) Or
               (SType >= 38 And SType <= 40) Or (SType >= 44 And SType <= 46) Or
               (SType >= 48 And SType <= 59) Or (SType >= 67 And SType <= 111) Or
                SType = 192 Or (SType >= 114 And SType <= 116) Then
                    ReportDocument.SetParameterValue("Check33", Users_Check(33))
                End If
                ' Overlaps the Check33 test only in part: SType 66 gets Check11 but not Check33,
                ' since 66 falls outside both 48..59 and 67..111.
                If (SType >= 17 And SType <= 20) Or SType = 38 Or (SType >= 66 And SType <= 109) Or (SType >= 114 And SType <= 116) Then ReportDocument.SetParameterValue("Check11", Users_Check(11))
                ' The 31/33 and 34..37 groups do not overlap, so PriceType is set at most once.
                If SType = 31 Or SType = 33 Then
                    ReportDocument.SetParameterValue("PriceType", tTPay)
                    ReportDocument.SetParameterValue("SPrice1", SPrice1)
                    ReportDocument.SetParameterValue("SPrice2", SPrice2)
                    ReportDocument.SetParameterValue("SPrice3", SPrice3)
                End If
                If SType >= 34 And SType <= 37 Then
                    ReportDocument.SetParameterValue("PriceType", tTPay)
                    ReportDocument.SetParameterValue("TotalAmount", tNoInv)
                End If
                ' Example: SType 84 is listed and gets F_Date and T_Date, while SType 85 is not
                ' and gets neither.
                If (SType >= 12 And SType <= 13) Or (SType >= 15 And SType <= 16) Or
               (SType >= 34 And SType <= 40) Or (SType >= 44 And SType <= 46) Or
               (SType >= 48 And SType <= 59) Or SType = 193 Or
                SType = 9 Or SType = 67 Or SType = 69 Or SType = 71 Or
                SType = 73 Or SType = 75 Or SType = 84 Or SType = 87 Or
                SType = 90 Or SType = 92 Or SType = 94 Or SType = 97 Or
                SType = 100 Or SType = 101 Or SType = 102 Or SType = 106 Or
                SType = 114 Or SType = 115 Or SType = 116 Or SType = 26 Then
                    ReportDocument.SetParameterValue("F_Date", F_Date)
                    ReportDocument.SetParameterValue("T_Date", T_Date)
                End If

                ' Only SType 114 to 116 map the CardG values onto the generic Sum01 to Sum07
                ' parameters.
                If SType >= 114 And SType <= 116 Then
                    ReportDocument.SetParameterValue("Sum01", CardG_Code)
                    ReportDocument.SetParameterValue("Sum02", CardG_Name)
                    ReportDocument.SetParameterValue("Sum03", CardG_Type)
                    ReportDocument.SetParameterValue("Sum04", CardG_TypeE)
                    ReportDocument.SetParameterValue("Sum05", CardG_Mensure)
                    ReportDocument.SetParameterValue("Sum06", CardG_Color)
                    ReportDocument.SetParameterValue("Sum07", CardG_Note)
                End If
                ' The source is assigned before branching so PrintReport can print through the
                ' viewer even though the form is never shown.
                Form.CrystalReportViewer1.ReportSource = ReportDocument
                ' The flags are tested in order, so only the first true one acts.
                If FrmRep.Print_To_Printer Then
                    Form.CrystalReportViewer1.PrintReport()
                ElseIf FrmRep.Save_To_PDF Then
                    FrmMain.SaveFileDialog1.Filter = "Adobe Acrobat (*.PDF) | *.PDF"
                    ' FileName is cleared first so a path left from an earlier use of the shared
                    ' dialog is not reused; a blank name after the dialog skips the export.
                    FrmMain.SaveFileDialog1.FileName = ""
                    FrmMain.SaveFileDialog1.Title = "Export Report"
                    FrmMain.SaveFileDialog1.InitialDirectory = ""
                    FrmMain.SaveFileDialog1.ValidateNames = False
                    FrmMain.SaveFileDialog1.ShowDialog()
                    If FrmMain.SaveFileDialog1.FileName <> "" Then
                        Dim gle As New DiskFileDestinationOptions
                        gle.DiskFileName = FrmMain.SaveFileDialog1.FileName
                        With ReportDocument.ExportOptions
                            .DestinationOptions = gle
                            .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                            .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat
                        End With
                        ReportDocument.Export()
                        MsgBox(LMessage(177), MsgBoxStyle.Exclamation, STitle)
                    End If
                ElseIf FrmRep.Send_Email Then
                    Dim gle As New DiskFileDestinationOptions
                    ' The email attachment is named after Report_Name in a TEMP folder beside the
                    ' executable.
                    gle.DiskFileName = Application.StartupPath & "\TEMP\" & FrmRep.Report_Name & ".PDF"
                    With ReportDocument.ExportOptions
                        .DestinationOptions = gle
                        .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                        .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat
                    End With
                    ReportDocument.Export()
                    Dim FrmO As New FrmOutlookA
                    FrmO.sTo = EmailTo
                    FrmO.sCC = ""
                    ' EmailTo is cleared after being copied, so the next email starts with no
                    ' recipient.
                    EmailTo = ""
                    FrmO.sSubject = Users_UserName
                    FrmO.sFilename = gle.DiskFileName
                    FrmO.Label1.Text = LMessage(178)
                    FrmO.sBody = ""
                    FrmO.ShowDialog()
                ElseIf FrmRep.Send_WhatsApp Then
                    Dim gle As New DiskFileDestinationOptions
                    ' Every WhatsApp export writes to the same fixed TEMP\File.PDF path.
                    gle.DiskFileName = Application.StartupPath & "\TEMP\File.PDF"
                    With ReportDocument.ExportOptions
                        .DestinationOptions = gle
                        .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                        .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat
                    End With
                    ReportDocument.Export()
                    Dim FrmO As New WhatsAppA
                    FrmO.Numbers.Text = ToNumbers(NumbersTo)
                    FrmO.FileName.Text = gle.DiskFileName
                    FrmO.Body.Text = FrmRep.Report_Name
                    FrmO.ShowDialog()
                Else
                    ' Only the viewer path leaves the document open past this method; the handler
                    ' closes and disposes it when the user closes the window.
                    AddHandler Form.FormClosed, Sub(s, e)
                                                    ReportDocument.Close()
                                                    ReportDocument.Dispose()
                                                End Sub
                    Form.Show()
                    ' Set only after Show succeeds, so if Show throws, Finally still disposes both
                    ' objects.
                    Viewed = True
                End If
            End If
        Catch ex As Exception
            ' Any failure while loading, setting parameters or exporting ends here, and Finally
            ' still runs.
            MsgBox(LMessage(179), MsgBoxStyle.Exclamation, STitle)
        Finally
            ' Skipped when the viewer is open, because closing the document now would empty the
            ' window it is showing.
            If ReportDocument IsNot Nothing AndAlso Not Viewed Then
                ReportDocument.Close()
                ReportDocument.Dispose()
            End If
            If Form IsNot Nothing AndAlso Not Viewed Then Form.Dispose()
        End Try
    End Sub


End Class
