' Sets the shared Ok flag to say whether the invoice number typed in NumInv is free for the
' current record, by looking it up in Stock_F among rows with the fixed NoInv label. DatabaseType
' picks between the GSQLCmd/GDR pair and the AccessCmd/AccessDR pair, which run the same query.
Partial Public Class FrmBN3
    Inherits System.Windows.Forms.Form

#Region " *-*-*-*-*- Declarations -*-*-*-*-* "

#End Region
#Region " *-*-*-*-*- Is_Older  -*-*-*-*-* "

	Private Sub Is_Older()
        ' Any runtime error jumps to Failed, so callers see Ok = False.
        On Error GoTo Failed
        If DatabaseType = True Then
            GSQLCmd.Parameters.Clear()
            GSQLCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'أول المدة' And [NumInv] = @NumInv"
            GSQLCmd.Parameters.AddWithValue("@NumInv", NumInv.Text)
            GDR = GSQLCmd.ExecuteReader
            ' The return of Read is ignored; HasRows decides, and only the first row is compared.
            GDR.Read()
            If Not GDR.HasRows Then
                Ok = True
            Else
                ' A match on the record being edited still passes: Number 5 with NumRec 5 gives
                ' True, with NumRec 7 False.
                If GDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf GDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            AccessCmd.Parameters.Clear()
            ' Access binds ? by position, so the name passed is irrelevant.
            AccessCmd.CommandText = "Select [Number] from [Stock_F] Where [NoInv] = 'أول المدة' And [NumInv] = ?"
            AccessCmd.Parameters.AddWithValue("?", NumInv.Text)
            AccessDR = AccessCmd.ExecuteReader
            AccessDR.Read()
            If Not AccessDR.HasRows Then
                Ok = True
            Else
                If AccessDR.Item("Number") = NumRec Then
                    Ok = True
                ElseIf AccessDR.Item("Number") <> NumRec Then
                    Ok = False
                End If
            End If
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
        Exit Sub
Failed:
        Ok = False
        ' Cleanup keeps going even if the reader was never opened.
        On Error Resume Next
        If DatabaseType = True Then
            GDR.Close()
            GSQLCmd.Parameters.Clear()
        Else
            AccessDR.Close()
            AccessCmd.Parameters.Clear()
        End If
    End Sub

#End Region


End Class
