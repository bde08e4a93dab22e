' Routes toolbar clicks to the same per-item click handlers that the form's menu items use. The
' clicked item is identified by its Name, and the matching handler is called with the original
' sender and event arguments. The shared Click_Type flag is set to True before the handler runs
' and back to False afterwards. Any code that reads it during the call therefore sees True.
Imports System.Data.SqlClient
Imports ACCOUNT.RPT_Report

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' This method has no Handles clause, so it runs only where it is attached with AddHandler or
    ''' called directly. The sender parameter is typed Object, and Name is read from it by late
    ''' binding. A sender without a Name member raises a MissingMemberException before any handler
    ''' runs.
    ''' </summary>
    Private Sub ToolStrip1_Click(sender As Object, e As EventArgs)
        ' The flag is set before dispatch so the handler chosen below sees True for its whole run.
        ' The handler gets the toolbar item as sender, not the menu item of the same name.
        Click_Type = True
        ' The sender's Name is matched against fixed item names, and each name maps to exactly one
        ' handler. For example, an item named "MenuB4A" calls MenuB4A_Click(sender, e), and
        ' "MenuZ505" calls MenuZ505_Click(sender, e). A name with no matching Case calls nothing,
        ' but the flag is still set and cleared around the empty match. Adding a toolbar item
        ' means adding its name here. The item's Name must equal the Case string exactly.
        Select Case sender.Name
            Case "MenuF1" : MenuF1_Click(sender, e)
            Case "MenuF2" : MenuF2_Click(sender, e)
            Case "MenuF3" : MenuF3_Click(sender, e)
            Case "MenuF4" : MenuF4_Click(sender, e)
            Case "MenuF5" : MenuF5_Click(sender, e)
            Case "MenuF6" : MenuF6_Click(sender, e)
            Case "MenuF7" : MenuF7_Click(sender, e)
            Case "MenuF8" : MenuF8_Click(sender, e)
            Case "MenuExit" : MenuExit_Click(sender, e)
            Case "MenuC1" : MenuC1_Click(sender, e)
            Case "MenuC2" : MenuC2_Click(sender, e)
            Case "MenuC3" : MenuC3_Click(sender, e)
            Case "MenuC4" : MenuC4_Click(sender, e)
            Case "MenuC5" : MenuC5_Click(sender, e)
            Case "MenuC6" : MenuC6_Click(sender, e)
            Case "MenuC7" : MenuC7_Click(sender, e)
            Case "MenuA01" : MenuA01_Click(sender, e)
            Case "MenuA02" : MenuA02_Click(sender, e)
            Case "MenuA03" : MenuA03_Click(sender, e)
            Case "MenuA04" : MenuA04_Click(sender, e)
            Case "MenuA11" : MenuA11_Click(sender, e)
            Case "MenuA12" : MenuA12_Click(sender, e)
            Case "MenuA13" : MenuA13_Click(sender, e)
            Case "MenuA21" : MenuA21_Click(sender, e)
            Case "MenuA22" : MenuA22_Click(sender, e)
            Case "MenuA23" : MenuA23_Click(sender, e)
            Case "MenuA30" : MenuA30_Click(sender, e)
            Case "MenuA41" : MenuA41_Click(sender, e)
            Case "MenuA42" : MenuA42_Click(sender, e)
            Case "MenuA43" : MenuA43_Click(sender, e)
            Case "MenuA44" : MenuA44_Click(sender, e)
            Case "MenuA45" : MenuA45_Click(sender, e)
            Case "MenuB1" : MenuB1_Click(sender, e)
            Case "MenuB2" : MenuB2_Click(sender, e)
            Case "MenuB3" : MenuB3_Click(sender, e)
            Case "MenuB41" : MenuB41_Click(sender, e)
            Case "MenuB42" : MenuB42_Click(sender, e)
            Case "MenuB43" : MenuB43_Click(sender, e)
            Case "MenuB44" : MenuB44_Click(sender, e)
            Case "MenuB45" : MenuB45_Click(sender, e)
            Case "MenuB46" : MenuB46_Click(sender, e)
            Case "MenuB47" : MenuB47_Click(sender, e)
            Case "MenuB48" : MenuB48_Click(sender, e)
            Case "MenuB49" : MenuB49_Click(sender, e)
            Case "MenuB4A" : MenuB4A_Click(sender, e)
            Case "MenuB4B" : MenuB4B_Click(sender, e)
            Case "MenuB51" : MenuB51_Click(sender, e)
            Case "MenuB52" : MenuB52_Click(sender, e)
            Case "MenuB53" : MenuB53_Click(sender, e)
            Case "MenuB54" : MenuB54_Click(sender, e)
            Case "MenuB61" : MenuB61_Click(sender, e)
            Case "MenuB63" : MenuB63_Click(sender, e)
            Case "MenuB64" : MenuB64_Click(sender, e)
            Case "MenuB65" : MenuB65_Click(sender, e)
            Case "MenuB66" : MenuB66_Click(sender, e)
            Case "MenuB67" : MenuB67_Click(sender, e)
            Case "MenuB71" : MenuB71_Click(sender, e)
            Case "MenuB72" : MenuB72_Click(sender, e)
            Case "MenuB73" : MenuB73_Click(sender, e)
            Case "MenuB8" : MenuB8_Click(sender, e)
            Case "MenuQ1" : MenuQ1_Click(sender, e)
            Case "MenuQ2" : MenuQ2_Click(sender, e)
            Case "MenuQ3" : MenuQ3_Click(sender, e)
            Case "MenuQ4" : MenuQ4_Click(sender, e)
            Case "MenuQ5" : MenuQ5_Click(sender, e)
            Case "MenuQ6" : MenuQ6_Click(sender, e)
            Case "MenuQ7" : MenuQ7_Click(sender, e)
            Case "MenuQ8" : MenuQ8_Click(sender, e)
            Case "MenuI11" : MenuI11_Click(sender, e)
            Case "MenuI12" : MenuI12_Click(sender, e)
            Case "MenuI13" : MenuI13_Click(sender, e)
            Case "MenuI20" : MenuI20_Click(sender, e)
            Case "MenuI30" : MenuI30_Click(sender, e)
            Case "MenuI40" : MenuI40_Click(sender, e)
            Case "MenuI50" : MenuI50_Click(sender, e)
            Case "MenuI61" : MenuI61_Click(sender, e)
            Case "MenuI63" : MenuI63_Click(sender, e)
            Case "MenuI70" : MenuI70_Click(sender, e)
            Case "MenuI80" : MenuI80_Click(sender, e)
            Case "MenuE1" : MenuE1_Click(sender, e)
            Case "MenuE2" : MenuE2_Click(sender, e)
            Case "MenuE3" : MenuE3_Click(sender, e)
            Case "MenuE4" : MenuE4_Click(sender, e)
            Case "MenuE5" : MenuE5_Click(sender, e)
            Case "MenuE6" : MenuE6_Click(sender, e)
            Case "MenuE7" : MenuE7_Click(sender, e)
            Case "MenuZ10" : MenuZ10_Click(sender, e)
            Case "MenuZ20" : MenuZ20_Click(sender, e)
            Case "MenuZ21" : MenuZ21_Click(sender, e)
            Case "MenuZ22" : MenuZ22_Click(sender, e)
            Case "MenuZ30" : MenuZ30_Click(sender, e)
            Case "MenuZ40" : MenuZ40_Click(sender, e)
            Case "MenuZ501" : MenuZ501_Click(sender, e)
            Case "MenuZ502" : MenuZ502_Click(sender, e)
            Case "MenuZ503" : MenuZ503_Click(sender, e)
            Case "MenuZ504" : MenuZ504_Click(sender, e)
            Case "MenuZ505" : MenuZ505_Click(sender, e)
            Case "MenuZ506" : MenuZ506_Click(sender, e)
            Case "MenuZ507" : MenuZ507_Click(sender, e)
            Case "MenuZ508" : MenuZ508_Click(sender, e)
            Case "MenuZ509" : MenuZ509_Click(sender, e)
            Case "MenuZ510" : MenuZ510_Click(sender, e)
            Case "MenuZ60" : MenuZ60_Click(sender, e)
            Case "MenuZ70" : MenuZ70_Click(sender, e)
            Case "MenuZ80" : MenuZ80_Click(sender, e)
            Case "MenuZ90" : MenuZ90_Click(sender, e)
            ' Nothing follows this final case, and there is no Case Else, so unknown names fall
            ' through silently.
            Case "MenuAbout" : MenuAbout_Click(sender, e)
        End Select
        ' This reset only runs after the handler returns normally. An exception thrown from a
        ' handler leaves this method before the reset, so the flag stays True until the next
        ' toolbar dispatch finishes.
        Click_Type = False
    End Sub

End Class
