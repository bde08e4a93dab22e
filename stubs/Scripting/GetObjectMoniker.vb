' Stands in for the COM moniker binding behind Visual Basic's GetObject(PathName), which Mono does
' not have (Marshal.BindToMoniker is not implemented there, so GetObject("WinMgmts:") fails).
' Declared in the program's namespace, it is found before Interaction.GetObject: the WMI moniker
' gives the WMI stand-in (WbemScripting.vb); every other call goes on to Interaction.GetObject.
Module GetObjectMoniker

    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If [Class] = "" AndAlso PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then
            Return New WbemScripting.SWbemServices()
        End If
        Return Interaction.GetObject(PathName, [Class])
    End Function

End Module
