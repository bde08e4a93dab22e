' Sets the captions of the form and its controls from entries of the TAdditional11 and LCommand
' string arrays, so every caption comes from those arrays rather than the designer.
Partial Public Class FrmNewE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both arrays must already hold the indexed entries when this runs, or the lookups throw.
    ''' </summary>
    Private Sub C_Labels()

        Me.Text = TAdditional11(21)
        ' Field labels get " : " appended, so TAdditional11(6) = "Name" gives "Name : ".
        Me.Label1.Text = TAdditional11(6) + " : "
        Me.Label2.Text = TAdditional11(7) + " : "
        Me.Label10.Text = TAdditional11(22) + " : "
        Me.Label11.Text = TAdditional11(23) + " : "
        Me.Label9.Text = TAdditional11(24) + " : "
        Me.Label8.Text = TAdditional11(25) + " : "

        ' Label6 and Label5 reuse entries 24 and 25, the same text as Label9 and Label8.
        Me.Label6.Text = TAdditional11(24) + " : "
        Me.Label5.Text = TAdditional11(25) + " : "
        Me.Label3.Text = TAdditional11(26) + " : "
        Me.Label12.Text = TAdditional11(27) + " : "
        Me.Label41.Text = TAdditional11(28) + " : "
        Me.Label13.Text = TAdditional11(29) + " : "

        Me.Check33.Text = TAdditional11(30)
        Me.Check11.Text = TAdditional11(31)
        Me.Option1.Text = TAdditional11(35)
        Me.Option2.Text = TAdditional11(34)
        Me.Option3.Text = TAdditional11(33)
        Me.OK_Button.Text = LCommand(37)
        Me.CmdEdit.Text = LCommand(50)
        Me.CmdFolder.Text = LCommand(116)
        Me.Cancel_Button.Text = LCommand(9)


        ' The spaces on each side keep the group box caption clear of its border line.
        Me.GroupBox3.Text = " " + TAdditional11(32) + " "


    End Sub
End Class
