Imports System.Data.OleDb
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Dim DS As New DataSet

    ''' <summary>
    ''' Captured once when the form is created, at midnight of that day. It does not advance if the
    ''' window stays open past midnight.
    ''' </summary>
    Dim SDate As DateTime = Now.Date

    Dim Def_Open As Boolean = True
    Dim Click_Type As Boolean = False
    Dim Panel_Open As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Sets up the restricted edition. Most entries are hidden, but MenuF1 and MenuF3 stay visible
    ''' and greyed out.
    ''' </summary>
    Private Sub Dorrivia()
        HMenu2.Visible = False
        HMenu3.Visible = False
        HMenu4.Visible = False
        HMenu5.Visible = False
        HMenu6.Visible = False
        HMenu7.Visible = False
        ' Enabled rather than Visible, so these two still show but cannot be clicked.
        MenuF1.Enabled = False
        MenuF3.Enabled = False
        ' Separators are hidden along with their neighbouring entries, so no stray divider lines
        ' remain in the shortened menus.
        ToolStripSeparator101.Visible = False
        MenuF4.Visible = False
        ToolStripSeparator102.Visible = False

        MenuF5.Visible = False
        MenuF6.Visible = False
        MenuF8.Visible = False
        ToolStripSeparator103.Visible = False


        MenuF7.Visible = False

        ToolStripSeparator801.Visible = False
        MenuZ50.Visible = False
        MenuZ30.Visible = False

        ToolStripSeparator802.Visible = False
        MenuZ40.Visible = False

        MenuZ60.Visible = False
        MenuZ70.Visible = False
        ToolStripSeparator803.Visible = False
        MenuZ80.Visible = False
        MenuZ90.Visible = False
        ToolStripSeparator804.Visible = False
        MenuZ20.Visible = False
        MenuZ21.Visible = False
        MenuZ22.Visible = False
        ' Called only after all the entries above are hidden.
        Read_Tools()
        SP1.Text = "Ready"
        ' Cleared to an empty string, not hidden.
        SP7.Text = ""
        Text = MdlConnection.Llisting(0)

    End Sub

    ''' <summary>
    ''' Puts the menus and the toolbar back in the state they have with no database open, the
    ''' reverse of UnMajeda: the document-type submenus that UnMajeda fills from ACC_T are emptied,
    ''' then Dorrivia hides the menus again and rebuilds the toolbar.
    ''' </summary>
    Private Sub Majeda()
        For Each Itm As ToolStripMenuItem In {MenuQ2, MenuQ3, MenuQ5, MenuQ6, MenuQ8, MenuI11, MenuI12, MenuI13, MenuI20, MenuI30, MenuI40, MenuI51, MenuI52, MenuI61, MenuI62, MenuI63, MenuI64, MenuI71, MenuI72, MenuI80}
            Itm.DropDownItems.Clear()
        Next
        Dorrivia()
    End Sub

End Class
