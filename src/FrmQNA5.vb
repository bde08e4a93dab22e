' Declares the form's controls as WithEvents fields, plus private state fields shared by the rest
' of the form's code; nothing here runs on its own. The class is partial and inherits Form, so at
' compile time it merges with every other part of FrmQNA5.
Imports System.Math
Imports System.Drawing.Color
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmQNA5
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a different control to any of these WithEvents fields moves the handlers bound
    ''' with Handles clauses from the old control to the new one.
    ''' </summary>
    Friend WithEvents MoveLast As Button
    Friend WithEvents MoveNext As Button
    Friend WithEvents SFindText As TextBox
    Friend WithEvents MovePrevious As Button
    Friend WithEvents MoveFirst As Button
    Friend WithEvents Send As CheckBox
    Friend WithEvents SPay As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Note As TextBox
    Friend WithEvents CmdImage As Button
    Friend WithEvents CMnu As ContextMenuStrip
    Friend WithEvents EditLabel As ToolStripMenuItem
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents Text1 As TextBox
    Friend WithEvents ACombo1 As ComboBox
    Friend WithEvents DG As DataGridView
    Friend WithEvents SPaid As TextBox
    Friend WithEvents CmdInsert As Button
    Friend WithEvents CmdCopy As Button
    Friend WithEvents CmdCut As Button
    Friend WithEvents CmdPast As Button
    Friend WithEvents CmdDel As Button
    Friend WithEvents Label13 As Label
    Friend WithEvents SPayE As TextBox
    Friend WithEvents SNumInv As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents DGMaden As DataGridViewTextBoxColumn
    Friend WithEvents DGDaen As DataGridViewTextBoxColumn
    Friend WithEvents SGNote As DataGridViewTextBoxColumn
    Friend WithEvents DGMoney As DataGridViewTextBoxColumn
    Friend WithEvents DGName As DataGridViewTextBoxColumn
    Friend WithEvents DGCustomer As DataGridViewTextBoxColumn
    Friend WithEvents DGCode As DataGridViewTextBoxColumn
    Friend WithEvents DGCCode As DataGridViewTextBoxColumn
    Friend WithEvents DGSolM As DataGridViewTextBoxColumn
    Friend WithEvents DGDate As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Class-level Dim fields are private and start at their defaults, False for Boolean, Nothing
    ''' for String and 0 for Integer, until other code sets them.
    ''' </summary>
    Dim Ok As Boolean
    Dim NoInv As String
    Dim SExit As Boolean
    Dim NewEdit As Boolean

    Dim Doc_Rec As MdlConnection.Doc_Recs

    Dim ACC_D_NumB As Integer

    ''' <summary>
    ''' i lives at class level, so every method that uses it changes the same counter.
    ''' </summary>
    Dim NumRec, NumQ, i As Integer
    Dim LNumDoc, LCode As String
    Dim SAmount As String

    Dim Q_UUID As String
    Dim CodeInv As Integer

    Dim tNumCode3 As Integer

    Dim LastCol, LastRow As Integer

    ''' <summary>
    ''' These Num fields are Strings, unlike NumRec and NumQ, so they start as Nothing rather than
    ''' 0.
    ''' </summary>
    Dim NumRec2, NumRec3, NumRec4 As String
    Dim NCustomer As String
    Dim NumCode1, NumCode2, NumCode3 As String

    Dim NumRec5 As String
End Class
