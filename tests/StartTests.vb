' The start job: FrmMain opens with the shipped data files, in the no-database state.
Public Class StartTests
    <Fact>
    Public Sub FrmMainLoadsWithTheDataFiles()
        Dim f = StartMain()
        Assert.True(f.Visible)
        Assert.Empty(Errors)
        ' Load read the settings and texts from POS.dat ...
        Assert.Equal(ConnectionState.Open, ACCOUNT.MdlConnection.POSCon.State)
        ' ... and put the menus in the no-database state: open is offered, the ledger menus are not.
        Assert.True(f.MenuF2.Available)
        Assert.False(f.HMenu2.Available)
    End Sub
End Class
