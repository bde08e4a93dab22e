Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports MySql.Data.MySqlClient
Partial Public Class FrmSNA13
    Inherits System.Windows.Forms.Form

End Class
