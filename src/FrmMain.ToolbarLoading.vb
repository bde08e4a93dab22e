' Builds the main form's toolbar from the Tools table, read in Serial_Number order into the shared
' DataPOSSet. A row whose ToolType is true becomes an image button wired to ToolStrip1_Click if it
' passes Check_Tool. A row whose ToolType is false becomes a separator. Each button's Tag comes
' from Up_mTag, using a remapped CodeInv plus the Color and NoInv columns. DataPOSSet is cleared
' afterwards, so the rows are not kept.
Imports ACCOUNT.MdlConnection
Imports System.Management
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports ACCOUNT.MdlGeneral
Imports System.Drawing.Printing
Imports Analog
Imports ACCOUNT.Module02


Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Sub Read_Tools()
        ' xFirstTool is True when the last item added was a separator, so that runs of separator
        ' rows collapse into one; it starts False, so a separator row at the top still adds one.
        Dim xNewImg As Integer = 0, xFirstTool As Boolean = False

        ToolStrip1.Items.Clear()
        ' This must come before the image lookup below, which indexes ToolStrip1.ImageList.
        ToolStrip1.ImageList = ImageList1

        Read_From_POS_To_DataSet("Select * From [Tools] Order By [Serial_Number]", "Tools", DataPOSSet)

        With DataPOSSet.Tables("Tools")
            For J = 0 To .Rows.Count - 1
                ' The ToolType text is converted to Boolean, so "True" gives a button and "False"
                ' a separator.
                If .Rows(J).Item("ToolType").ToString Then
                    If Check_Tool(.Rows(J).Item("Tool_Name").ToString) Then
                        ' Rows with CodeInv 8 are skipped when Users_EmpChk(18) is 0.
                        If .Rows(J).Item("CodeInv").ToString = 8 And Users_EmpChk(18) = 0 Then Continue For
                        Dim TlBTool As New ToolStripButton
                        ' Image holds an index into ImageList1; Val gives 0 for non-numeric text,
                        ' so such rows get the first image.
                        xNewImg = Val(.Rows(J).Item("Image").ToString)
                        TlBTool.Image = ToolStrip1.ImageList.Images.Item(xNewImg)
                        TlBTool.Name = .Rows(J).Item("Tool_Name").ToString
                        TlBTool.Width = 36
                        TlBTool.Height = 36
                        TlBTool.DisplayStyle = ToolStripItemDisplayStyle.Image
                        ' CodeInv is remapped before it reaches Up_mTag: below 39 passes
                        ' unchanged, 39–43 lose 38 (41 becomes 3), 44–45 lose 44, 46–50 lose 46
                        ' (48 becomes 2), 51–52 lose 51; above 52 the Tag stays unset.
                        If .Rows(J).Item("CodeInv").ToString < 39 Then
                            TlBTool.Tag = Up_mTag(0, True, .Rows(J).Item("CodeInv").ToString, .Rows(J).Item("Color").ToString, .Rows(J).Item("NoInv").ToString)
                        Else
                            If .Rows(J).Item("CodeInv").ToString >= 39 And .Rows(J).Item("CodeInv").ToString <= 43 Then
                                TlBTool.Tag = Up_mTag(0, True, .Rows(J).Item("CodeInv").ToString - 38, .Rows(J).Item("Color").ToString, .Rows(J).Item("NoInv").ToString)
                            Else
                                If .Rows(J).Item("CodeInv").ToString >= 44 And .Rows(J).Item("CodeInv").ToString <= 45 Then
                                    TlBTool.Tag = Up_mTag(0, True, .Rows(J).Item("CodeInv").ToString - 44, .Rows(J).Item("Color").ToString, .Rows(J).Item("NoInv").ToString)
                                Else
                                    If .Rows(J).Item("CodeInv").ToString >= 46 And .Rows(J).Item("CodeInv").ToString <= 50 Then
                                        TlBTool.Tag = Up_mTag(0, True, .Rows(J).Item("CodeInv").ToString - 46, .Rows(J).Item("Color").ToString, .Rows(J).Item("NoInv").ToString)
                                    Else
                                        If .Rows(J).Item("CodeInv").ToString >= 51 And .Rows(J).Item("CodeInv").ToString <= 52 Then
                                            TlBTool.Tag = Up_mTag(0, True, .Rows(J).Item("CodeInv").ToString - 51, .Rows(J).Item("Color").ToString, .Rows(J).Item("NoInv").ToString)
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' When xLang is 0 the tooltip comes from ToolTipText1; any other value
                        ' uses ToolTipText2.
                        If xLang = 0 Then
                            TlBTool.ToolTipText = .Rows(J).Item("ToolTipText1").ToString
                        Else
                            TlBTool.ToolTipText = .Rows(J).Item("ToolTipText2").ToString
                        End If
                        AddHandler TlBTool.Click, AddressOf ToolStrip1_Click
                        ToolStrip1.Items.Add(TlBTool)
                        ' Resetting the flag lets the next separator row add a separator again.
                        xFirstTool = False
                    End If
                Else
                    If Not xFirstTool Then
                        Dim TlBTool As New ToolStripSeparator
                        ToolStrip1.Items.Add(TlBTool)
                        xFirstTool = True
                    End If
                End If
            Next
        End With
        ' DataSet.Clear empties every table in DataPOSSet, not only Tools.
        DataPOSSet.Clear()
    End Sub


End Class
