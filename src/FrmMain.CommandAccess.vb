' Decides whether a named menu command may be offered by mapping each menu item name to a
' permission check. Seven names are allowed outright. Every other name is refused while DataName
' is empty. Otherwise a numeric code is passed to Users_CheckL or Users_EmpChk, in two cases
' combined with the SycVer or HistoryVer flag. Unlisted names are refused.
Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ' Check Tool Permissions
#Region "Check_Tool"
    ''' <summary>
    ''' Tool_Name must match a Case label exactly, so renaming a menu item without updating this
    ''' table sends it to the Case Else refusal.
    ''' </summary>
    Private Function Check_Tool(ByVal Tool_Name As String) As Boolean
        '-----------------------------------------------------
        If Tool_Name = "MenuF2" Or Tool_Name = "MenuF3" Or Tool_Name = "MenuF4" Or Tool_Name = "MenuExit" Or
            Tool_Name = "MenuZ10" Or Tool_Name = "MenuZ40" Or Tool_Name = "MenuAbout" Then
            ' These seven names are accepted before DataName is looked at, so they stay available
            ' even when DataName is empty.
            Return True
            '-----------------------------------------------------
        ElseIf DataName = "" Then
            ' Any name outside that first list is refused here while DataName is empty, so neither
            ' Users_CheckL nor Users_EmpChk is called in that state.
            Return False
            '-----------------------------------------------------
        Else
            Select Case Tool_Name
                ' Several names share one code. MenuF1 and MenuF5 through MenuF8 all return
                ' whatever Users_CheckL gives for 169, so changing that code changes all five
                ' items.
                Case "MenuF1", "MenuF5", "MenuF6", "MenuF7", "MenuF8"
                    Return (Users_CheckL(169))
                Case "MenuC1"
                    Return (Users_CheckL(167))
                Case "MenuC2"
                    Return (Users_CheckL(0))
                Case "MenuC3"
                    Return (Users_CheckL(135))
                Case "MenuC4"
                    Return (Users_CheckL(139))
                Case "MenuC5"
                    Return (Users_CheckL(147))
                Case "MenuC6"
                    Return (Users_CheckL(131))
                Case "MenuC7"
                    Return (Users_CheckL(143))
                Case "MenuA01"
                    Return (Users_CheckL(1))
                Case "MenuA02"
                    ' MenuA02 to MenuA04 ask Users_EmpChk with codes 51, 61 and 71. The same
                    ' number can go to either function: 51 also goes to Users_CheckL for MenuB3
                    ' and MenuI12. So which function is called matters as much as the code.
                    Return (Users_EmpChk(51))
                Case "MenuA03"
                    Return (Users_EmpChk(61))
                Case "MenuA04"
                    Return (Users_EmpChk(71))
                Case "MenuA11", "MenuA12", "MenuA13"
                    Return (Users_CheckL(153))
                Case "MenuA21", "MenuA22", "MenuA23"
                    Return (Users_CheckL(157))
                Case "MenuA30"
                    Return (Users_CheckL(159))
                Case "MenuA41", "MenuA42", "MenuA43", "MenuA44", "MenuA45"
                    Return (Users_CheckL(155))
                Case "MenuB1"
                    Return (Users_CheckL(11))
                Case "MenuB2"
                    Return (Users_CheckL(11))
                Case "MenuB3"
                    Return (Users_CheckL(51))
                Case "MenuB41", "MenuB42", "MenuB43", "MenuB44", "MenuB45",
                    "MenuB46", "MenuB47", "MenuB48", "MenuB49", "MenuB4A", "MenuB4B"
                    Return (Users_CheckL(161))
                Case "MenuB51", "MenuB52", "MenuB53", "MenuB54"
                    Return (Users_CheckL(163))
                Case "MenuB61", "MenuB63", "MenuB64", "MenuB65", "MenuB66", "MenuB67"
                    Return (Users_CheckL(165))
                Case "MenuB71", "MenuB72", "MenuB73"
                    Return (Users_EmpChk(13))
                Case "MenuB8"
                    Return (Users_EmpChk(15))
                Case "MenuQ1"
                    Return (Users_CheckL(21))
                Case "MenuQ2"
                    Return (Users_CheckL(31))
                Case "MenuQ3"
                    Return (Users_CheckL(31))
                Case "MenuQ4"
                    Return (Users_CheckL(151))
                Case "MenuQ5", "MenuQ6"
                    Return (Users_CheckL(41))
                Case "MenuQ7"
                    Return (Users_CheckL(21))
                Case "MenuQ8"
                    Return (Users_EmpChk(91))
                Case "MenuI11"
                    Return (Users_CheckL(61))
                Case "MenuI12"
                    Return (Users_CheckL(51))
                Case "MenuI13"
                    Return (Users_CheckL(71))
                Case "MenuI20"
                    Return (Users_CheckL(101))
                Case "MenuI30"
                    Return (Users_CheckL(81))
                Case "MenuI40"
                    Return (Users_CheckL(91))
                Case "MenuI50"
                    Return (Users_CheckL(111))
                Case "MenuI61", "MenuI63", "MenuI70"
                    Return (Users_CheckL(121))
                Case "MenuI80"
                    Return (Users_EmpChk(81))
                Case "MenuE1"
                    Return (Users_EmpChk(1))
                Case "MenuE2"
                    Return (Users_EmpChk(11))
                Case "MenuE3"
                    Return (Users_EmpChk(21))
                Case "MenuE4"
                    Return (Users_EmpChk(31))
                Case "MenuE5"
                    Return (Users_EmpChk(36))
                Case "MenuE6"
                    Return (Users_EmpChk(41))
                Case "MenuE7"
                    Return (Users_EmpChk(46))
                Case "MenuZ60", "MenuZ70"
                    Return (Users_CheckL(168))
                Case "MenuZ21"
                    ' VB's And does not short-circuit, so Users_EmpChk(17) is called whatever
                    ' SycVer holds. The result combines both operands.
                    Return (Users_EmpChk(17) And SycVer)
                Case "MenuZ20", "MenuZ50", "MenuZ80", "MenuZ90"
                    Return (Users_CheckL(0))
                Case "MenuZ30"
                    ' MenuZ30 consults no permission code, but it still sits after the DataName
                    ' test, so it is allowed only when DataName is non-empty.
                    Return (True)
                Case "MenuZ22"
                    ' This follows the same pattern as MenuZ21: Users_CheckL(0) is always
                    ' evaluated and combined with HistoryVer. Code 0 is also used alone for MenuC2
                    ' and MenuZ20, MenuZ50, MenuZ80 and MenuZ90.
                    Return (Users_CheckL(0) And HistoryVer)
                Case Else
                    ' Any name that matches no label, including a near-miss spelling, is refused.
                    Return (False)
            End Select
        End If
        '-----------------------------------------------------
    End Function
#End Region

End Class
