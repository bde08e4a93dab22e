' The About box shows the computer ID and the registration ID. It also checks a registration code,
' held in the current user's registry, against the server's Salesman table. On load, a stored Num
' value that equals Get_Serial(MacAddress()) means the copy is registered. Otherwise the form
' looks up the Salesman row whose IMEI matches MacAddress(). If that row is approved it registers
' from it; if there is no row it inserts a blank one. CmdReg opens FrmReg, checks the code that
' was typed, and then updates or inserts the Salesman row with the entered details.
Imports MySql.Data.MySqlClient

Public NotInheritable Class FrmAbout

    ''' <summary>
    ''' These fields hold the Salesman details. Load fills them, CmdReg_Click uses them to prefill
    ''' FrmReg, and they take back whatever the user edits.
    ''' </summary>
    Dim UserName As String
    Dim Phone As String
    Dim EMail As String
    Dim Company As String
    Dim PCode As String
    ''' <summary>
    ''' Both handlers share this connection and command. Some branches replace MySQLCmd with a new
    ''' command on the same connection, so a later SELECT runs on that replacement object.
    ''' </summary>
    Dim MySQLConnection As New MySqlConnection
    Dim MySQLCmd As MySqlCommand = MySQLConnection.CreateCommand
    Dim MyDR As MySqlDataReader = Nothing

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set the title of the form.
        Dim ApplicationTitle As String
        If My.Application.Info.Title <> "" Then
            ApplicationTitle = My.Application.Info.Title
        Else
            ' If the assembly has no Title, the title falls back to the assembly name without its
            ' extension.
            ApplicationTitle = System.IO.Path.GetFileNameWithoutExtension(My.Application.Info.AssemblyName)
        End If
        Me.Text = String.Format("ABOUT {0}", ApplicationTitle)
        ' Initialize all of the text displayed on the About Box.
        LabelVersion.Text = "Computer ID : " & MacAddress()
        ' GetValue returns the default "0" when the Num value is missing under the existing key.
        LabelCopyright.Text = "Registration ID : " + My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", "0")

        ' When the stored Num matches the code computed for this machine, the copy counts as
        ' registered and no server call is made.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", "0") = Get_Serial(MacAddress()) Then
            CmdReg.Visible = False
        Else
            CmdReg.Visible = True
            Try
                MySQLConnection.ConnectionString = "Server=" & My.Settings.RegServer & ";Port=3306;User Id=YOUR_DB_USER;Pwd=YOUR_DB_PASSWORD;Database=YOUR_DB_NAME;Charset=utf8mb4;"
                MySQLConnection.Open()
                MyDR = Nothing

                MySQLCmd.CommandType = CommandType.Text
                MySQLCmd.CommandText = "SELECT * FROM Salesman Where IMEI = @IMEI"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@IMEI", MacAddress())

                MyDR = MySQLCmd.ExecuteReader()
                ' HasRows reports whether the query matched anything. Only the first row that Read
                ' loads is used, even if several rows share the same IMEI.
                MyDR.Read()
                If MyDR.HasRows Then
                    Phone = MyDR("Phone")
                    EMail = MyDR("EMail")
                    PCode = MyDR("PCode")
                    Company = MyDR("Company")
                    UserName = MyDR("UserName")
                    ' An approved row copies its PCode into the registry and the label, and
                    ' enables the F2 tool and menu items in FrmMain.
                    If MyDR("Approved") Then
                        LabelCopyright.Text = "Registration ID : " & PCode
                        CmdReg.Visible = False
                        My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", PCode)
                        FrmMain.ToolF2.Enabled = True
                        FrmMain.MenuF2.Enabled = True
                    End If
                    ' The reader must be closed before another command runs on this connection.
                    ' MySqlConnection allows only one open reader at a time.
                    MyDR.Close()
                Else
                    ' If no row exists for this IMEI, a placeholder row is added. It has the
                    ' computed code, Approved and Blocked set to False, and today's date formatted
                    ' as, for example, 2024-03-05.
                    MySQLCmd = New MySqlCommand("Insert Into Salesman (UserName, Password, Phone, EMail, PCode, " & _
                                                    "Company, IMEI, Approved, Blocked, LastUpload) Values ('', 'ACCOUNT 2024', '', '', @PCode, '', @IMEI, False, False, @LastUpload)", MySQLConnection)
                    MySQLCmd.Parameters.AddWithValue("@PCode", Get_Serial(MacAddress()))
                    MySQLCmd.Parameters.AddWithValue("@IMEI", MacAddress())
                    MySQLCmd.Parameters.AddWithValue("@LastUpload", Format(Now.Date, "yyyy-MM-dd"))
                    MyDR.Close()
                    MySQLCmd.ExecuteNonQuery()
                End If
                MySQLConnection.Close()
            Catch ex As Exception
                MySQLConnection.Close()
            End Try
        End If

    End Sub

    Private Sub CmdReg_Click(sender As Object, e As EventArgs) Handles CmdReg.Click

        FrmReg.Phone.Text = Phone
        FrmReg.Company.Text = Company
        FrmReg.EMail.Text = EMail
        FrmReg.UserName.Text = UserName
        ' Fields are copied back only when FrmReg returns OK. Cancelling leaves every value and
        ' the server row unchanged.
        If FrmReg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Phone = FrmReg.Phone.Text
            Company = FrmReg.Company.Text
            EMail = FrmReg.EMail.Text
            UserName = FrmReg.UserName.Text

            ' A matching code registers the copy locally. A non-matching code that isn't empty
            ' shows a warning, and an empty one passes silently. Either way, the details are then
            ' sent to the server.
            If FrmReg.PCode.Text = Get_Serial(MacAddress()) Then
                PCode = FrmReg.PCode.Text
                CmdReg.Visible = False
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\" & STitle, "Num", PCode)
                MessageBox.Show("Registration Succeeded ...", STitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                LabelCopyright.Text = "Registration ID : " & PCode
                FrmMain.ToolF2.Enabled = True
                FrmMain.MenuF2.Enabled = True
            ElseIf FrmReg.PCode.Text <> "" Then
                MsgBox("Incorrect Registration ID !", MsgBoxStyle.Exclamation, STitle)
            End If
            Try
                MySQLConnection.ConnectionString = "Server=" & My.Settings.RegServer & ";Port=3306;User Id=YOUR_DB_USER;Pwd=YOUR_DB_PASSWORD;Database=YOUR_DB_NAME;Charset=utf8mb4;"
                MySQLConnection.Open()
                MyDR = Nothing

                MySQLCmd.CommandType = CommandType.Text
                MySQLCmd.CommandText = "SELECT * FROM Salesman Where IMEI = @IMEI"
                MySQLCmd.Parameters.Clear()
                MySQLCmd.Parameters.AddWithValue("@IMEI", MacAddress())

                MyDR = MySQLCmd.ExecuteReader()
                MyDR.Read()
                If MyDR.HasRows Then
                    ' The row's Number selects the row to update. Only the four contact fields
                    ' change; PCode and Approved stay untouched.
                    Dim Num As Integer = MyDR("Number")
                    MySQLCmd = New MySqlCommand("Update Salesman Set UserName = @UserName" & _
                                                ", Phone = @Phone, EMail = @EMail, Company = @Company" & _
                                                " Where Number = " & Num, MySQLConnection)
                    MySQLCmd.Parameters.AddWithValue("@UserName", UserName)
                    MySQLCmd.Parameters.AddWithValue("@Phone", Phone)
                    MySQLCmd.Parameters.AddWithValue("@EMail", EMail)
                    MySQLCmd.Parameters.AddWithValue("@Company", Company)
                    MyDR.Close()
                    MySQLCmd.ExecuteNonQuery()
                Else
                    ' With no existing row, the insert carries the entered details and the
                    ' computed code, in the same shape as the row inserted on load.
                    MySQLCmd = New MySqlCommand("Insert Into Salesman (UserName, Password, Phone, EMail, PCode, " & _
                                                    "Company, IMEI, Approved, Blocked, LastUpload) Values (@UserName, 'ACCOUNT 2024', @Phone, @EMail, @PCode, @Company, @IMEI, False, False, @LastUpload)", MySQLConnection)
                    MySQLCmd.Parameters.AddWithValue("@UserName", UserName)
                    MySQLCmd.Parameters.AddWithValue("@Phone", Phone)
                    MySQLCmd.Parameters.AddWithValue("@EMail", EMail)
                    MySQLCmd.Parameters.AddWithValue("@PCode", Get_Serial(MacAddress()))
                    MySQLCmd.Parameters.AddWithValue("@Company", Company)
                    MySQLCmd.Parameters.AddWithValue("@IMEI", MacAddress())
                    MySQLCmd.Parameters.AddWithValue("@LastUpload", Format(Now.Date, "yyyy-MM-dd"))
                    MyDR.Close()
                    MySQLCmd.ExecuteNonQuery()
                End If
                MySQLConnection.Close()
            Catch ex As Exception
                MySQLConnection.Close()
            End Try


        End If
    End Sub

    ''' <summary>
    ''' Closing only dismisses the form. Any registration already saved stays in the registry.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
