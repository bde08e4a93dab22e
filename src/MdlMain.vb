''' <summary>
''' Helpers that bring the program back to its main window.
''' </summary>
Module MdlMain

    ''' <summary>
    ''' Called after a database error that a reconnect could not mend: closes every open window
    ''' except the main window (FrmMain), last opened first, so the user is back at the main menu.
    ''' A window busy in a modal loop closes as soon as its handler returns.
    ''' </summary>
    Public Sub Close_All_Forms_And_Return()
        On Error Resume Next
        Dim Main As Form = Nothing
        For I As Integer = Application.OpenForms.Count - 1 To 0 Step -1
            Dim F As Form = Application.OpenForms(I)
            If TypeOf F Is FrmMain Then Main = F Else F.Close()
        Next
        If Main IsNot Nothing Then Main.Activate()
    End Sub

End Module
