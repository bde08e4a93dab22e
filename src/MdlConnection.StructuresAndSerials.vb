' Declares the record structures that hold document, printer and tag settings, plus helper
' functions used across the program. Replace_Sql and Replace_Format rewrite SQL text: the first
' adds an N prefix to string literals that follow a space, and the second removes Format calls
' built around Users_Format. For licensing, Get_Flash_Serial finds a removable drive and
' GetSerialNumber reads its USB serial through WMI. Make_MacAddress and Get_Serial then turn that
' serial into a digit string, and a match in Flash decides IsDemo. MacAddress sends baseboard
' serials through the same Make_MacAddress step, and New_UUID builds identifiers that it also
' stores in Last_UUID_History.
Imports System.Data.OleDb
Imports System.IO
Imports System.Management
Imports System.Net.Mail
Imports System.Data.SqlClient
Imports System.Text
Imports System.Data.Sql
Imports Microsoft.SqlServer.Management.Smo
Imports System.Drawing.Printing
Imports System.Text.Json
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text.Json.Serialization
Imports Newtonsoft.Json.Linq
Imports System.Reflection
Partial Module MdlConnection

    ''' <summary>
    ''' Holds only fields, like every structure in this module. Array fields such as Check are
    ''' declared without bounds, so they stay Nothing until the caller ReDims them. Assigning one
    ''' structure to another copies the array references, so both copies then share the same
    ''' elements.
    ''' </summary>
    Public Structure Doc_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Name1 As String
        Dim Code2 As String
        Dim Name2 As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim CCode As String
        Dim Check() As Boolean
        Dim TableType As Byte
    End Structure
    ''' <summary>
    ''' Items, ItemsText, OItemsText, ItemsWidth and ItemsSerial are separate arrays, and nothing
    ''' here keeps their lengths equal. Code that walks them by a shared index must ReDim each one
    ''' to the same size.
    ''' </summary>
    Public Structure Coll_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Code2 As String
        Dim Code3 As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim MethodOfPrice1 As Byte
        Dim MethodOfPrice2 As Byte
        Dim Stock1 As String
        Dim Stock2 As String
        Dim Group1 As String
        Dim Group2 As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
    End Structure
    ''' <summary>
    ''' Holds five code/name pairs. It matches Hor_Recs below except that it has no VAT field and
    ''' adds ConNoInv.
    ''' </summary>
    Public Structure Con_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Code2 As String
        Dim Code3 As String
        Dim Code4 As String
        Dim Code5 As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim Name4 As String
        Dim Name5 As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
        Dim TableType As Byte
        Dim ConNoInv As String
    End Structure
    ''' <summary>
    ''' VAT is a Double, while Money and SInvQty are Strings, so only VAT can be used in arithmetic
    ''' without conversion.
    ''' </summary>
    Public Structure Hor_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Code2 As String
        Dim Code3 As String
        Dim Code4 As String
        Dim Code5 As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim Name4 As String
        Dim Name5 As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim VAT As Double
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
        Dim TableType As Byte
    End Structure
    ''' <summary>
    ''' This is the widest invoice layout in the module. The code/name pairs are numbered 1–7 and
    ''' 11–15, and pairs 8–10 appear only in POS_Recs. TAX1–TAX3 are Doubles, while
    ''' OtherTAX1–OtherTAX3 are Strings.
    ''' </summary>
    Public Structure Inv_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Code2 As String
        Dim Code3 As String
        Dim Code4 As String
        Dim Code5 As String
        Dim Code6 As String
        Dim Code7 As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim Name4 As String
        Dim Name5 As String
        Dim Name6 As String
        Dim Name7 As String
        Dim MethodOfPrice1 As Byte
        Dim MethodOfPrice2 As Byte
        Dim Stock As String
        Dim SGroup As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim VAT As Double
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
        Dim TableType As Byte
        Dim MethodOfPrice3 As Byte
        Dim DocNoInv As String
        Dim Code11 As String
        Dim Code12 As String
        Dim Name11 As String
        Dim Name12 As String
        Dim Comm1 As Double
        Dim LComm1 As Double
        Dim Comm2 As Double
        Dim MComm2 As Double
        Dim ComTax As Double
        Dim OtherTAX1 As String
        Dim OtherTAX2 As String
        Dim OtherTAX3 As String
        Dim TAX1 As Double
        Dim TAX2 As Double
        Dim TAX3 As Double

        Dim Code13 As String
        Dim Code14 As String
        Dim Code15 As String

        Dim Name13 As String
        Dim Name14 As String
        Dim Name15 As String

    End Structure
    Public Structure References
        Dim Export As Boolean
        Dim Import As Boolean
        Dim HistoryCode As Integer
    End Structure
    Public Structure MyTag
        Dim Tag As Boolean
        Dim NoInv As String
        Dim tColor As String
        Dim Number As Integer
        Dim CodeInv As Integer
    End Structure

    ''' <summary>
    ''' Fills the implicit return variable field by field. IsView is stored in Tag and the other
    ''' arguments keep their own names. Nothing is validated, so a Nothing NoInv or tColor passes
    ''' through unchanged.
    ''' </summary>
    Public Function Up_mTag(Number As Integer, IsView As Boolean, CodeInv As Integer, tColor As String, NoInv As String) As MyTag
        Up_mTag.Tag = IsView
        Up_mTag.NoInv = NoInv
        Up_mTag.tColor = tColor
        Up_mTag.Number = Number
        Up_mTag.CodeInv = CodeInv

    End Function
    ''' <summary>
    ''' Walks the text once and flips InText at every single quote, so it tracks whether the current
    ''' position is inside a literal. For example, "WHERE Name = 'abc'" becomes "WHERE Name =
    ''' N'abc'".
    ''' </summary>
    Public Function Replace_Sql(ByVal SString As String) As String
        Dim SB As New System.Text.StringBuilder
        Dim InText As Boolean = False
        For I As Integer = 0 To Len(SString) - 1
            Dim C As Char = SString(I)
            If C = "'"c Then
                ' Only an opening quote gets the prefix, and only when a space comes before it. A
                ' quote at position 0 or right after "(" or "=" is left alone. In a doubled quote
                ' such as 'O''Brien', the second quote of the pair follows a quote rather than a
                ' space, so no N is added inside the literal.
                If Not InText AndAlso I > 0 AndAlso SString(I - 1) = " "c Then SB.Append("N"c)
                InText = Not InText
            End If
            SB.Append(C)
        Next
        Return SB.ToString()
    End Function
    ''' <summary>
    ''' The two removals are independent string replacements. If Users_Format were "dd/MM/yyyy",
    ''' then "Format(SDate, 'dd/MM/yyyy')" would reduce to "SDate". Any other "Format(" is also
    ''' removed even when no matching suffix exists.
    ''' </summary>
    Public Function Replace_Format(ByVal SString As String) As String
        SString = Replace(SString, "Format(", "")
        SString = Replace(SString, ", '" & Users_Format & "')", "")
        Return SString
    End Function
    ''' <summary>
    ''' Reads the checked state of the selected item and sets every item to the opposite state, so
    ''' one click checks or unchecks the whole list. It returns the same control instance it was
    ''' given.
    ''' </summary>
    Public Function Change_CheckedListBox(list1 As CheckedListBox) As CheckedListBox
        ' A SelectedIndex of -1, meaning nothing is selected, makes GetItemChecked throw, so
        ' callers must ensure an item is selected first.
        Dim k As Integer = list1.SelectedIndex
        Dim ischecked As Boolean = list1.GetItemChecked(k)
        For j As Integer = 0 To list1.Items.Count - 1
            list1.SetItemChecked(j, Not ischecked)
        Next
        list1.SelectedIndex = k

        Return list1
    End Function
    ''' <summary>
    ''' When DatabaseType is 0 the path is returned unchanged. Any other value reduces it to the
    ''' bare file name without folder or extension, using GetFileName.
    ''' </summary>
    Public Function Safe_Datafile(ByVal SFile As String) As String
        If DatabaseType = 0 Then
            Return SFile
        Else
            Return GetFileName(SFile)
        End If

    End Function
    Public Function GetFileName(ByVal FilePath As String) As String
        ' When there is no dot after the last '\' or '/', Substring fails. The error is swallowed and the
        ' function returns Nothing, which is also the result for a Nothing path.
        On Error Resume Next

        If FilePath IsNot Nothing Then
            ' For "C:\Data\Shop.mdb", start is 7 and leng is 12, so Substring(8, 4) returns
            ' "Shop".
            Dim start As Integer = FilePath.LastIndexOfAny({"\"c, "/"c})
            Dim leng As Integer = FilePath.LastIndexOf(".")
            GetFileName = FilePath.Substring(start + 1, leng - start - 1)
        End If

    End Function

    ''' <summary>
    ''' Goes from the logical disk to its partitions and then to the physical drives through WMI
    ''' associations. It returns the serial part of the drive's PnP device ID, or "" when the input
    ''' is not a drive letter.
    ''' </summary>
    Private Function GetSerialNumber(ByVal DriveLetter As String) As String
        ' Only the first two characters are kept. For example, "E:\:" becomes "E:", while ":"
        ' alone fails the colon test and returns "".
        DriveLetter = Mid(DriveLetter, 1, 2)
        If Mid(DriveLetter, 2, 1) <> ":" Then
            Return ""
        Else
            Dim SerialNumber As String = ""
            'Get The DeviceID From The LogicalDisk Class
            Dim LogicalDisk As ManagementObject = New ManagementObject("Win32_LogicalDisk.DeviceID='" + DriveLetter.TrimEnd("\"c) + "'")

            For Each DiskPartition As ManagementObject In LogicalDisk.GetRelated("Win32_DiskPartition")

                For Each DiskDrive As ManagementObject In DiskPartition.GetRelated("Win32_DiskDrive")

                    Dim USBClass As ManagementClass = New ManagementClass("Win32_DiskDrive")

                    ' Enumerates every Win32_DiskDrive instance and keeps the one whose DeviceID
                    ' matches the associated drive, so that PnPDeviceID is read from that
                    ' instance.
                    For Each Properties As ManagementObject In USBClass.GetInstances()

                        If Properties("DeviceID").ToString <> DiskDrive("DeviceID").ToString Then Continue For

                        Dim PnPDeviceID As String = Properties("PnPDeviceID").ToString()

                        ' A drive whose PnP ID does not start with USBSTOR shows a message and
                        ' returns "" at once, even if other drives remain to be checked.
                        If Not PnPDeviceID.StartsWith("USBSTOR") Then
                            MessageBox.Show(DriveLetter + " Doesn't Appear To Be USB Device", "Error")
                            Return ""
                        End If

                        Dim PnPDeviceIDSplit As String() = PnPDeviceID.Split(New [Char]() {"\"c, "&"c})

                        ' The ID is split on both "\" and "&", and the second-to-last piece is
                        ' kept. For example, "USBSTOR\DISK&VEN_X&PROD_Y\ABC123&0" splits so that
                        ' "ABC123" is taken.
                        SerialNumber = PnPDeviceIDSplit(PnPDeviceIDSplit.Length - 2)

                    Next
                Next
            Next
            ' When several drives match, the last one visited wins. When none match, the result is
            ' "".
            Return SerialNumber
        End If
    End Function


    ''' <summary>
    ''' Lists drives through the late-bound Scripting.FileSystemObject and records the removable
    ''' drive in the shared Flash_Driver. When Read_Serial is True, it also derives the drive's code
    ''' and checks it against Flash. IsDemo changes only on that path.
    ''' </summary>
    Public Function Get_Flash_Serial(Read_Serial As Boolean) As String
        Dim strDrive, strShare As String
        Dim Found As Boolean = False
        Dim ThisDriveSerial As String = ""
        Dim FileSystem, Drives, Drive As Object
        FileSystem = CreateObject("Scripting.FileSystemObject") ' Create a File system object.
        Drives = FileSystem.Drives ' Get the drives collection.
        strDrive = ""
        strShare = ""
        Flash_Driver = ""
        For Each Drive In Drives
            ' Drives are visited in collection order and nothing stops the loop, so with several
            ' removable drives the last one overwrites strDrive and Flash_Driver.
            If Drive.DriveType = 1 Then ' Removable drive
                strDrive = Drive.DriveLetter & ":\" ' Get the location of drives.
                Flash_Driver = Drive.DriveLetter & ":" ' Get the location of drives.
            ElseIf Drive.DriveType = 3 Then ' Network drive
                strShare = Drive.ShareName ' Get the Remote share name.
            End If
        Next
        If Read_Serial = True Then
            ' strDrive already ends in ":\", so the extra ":" is cut off again by GetSerialNumber.
            ' The raw serial goes through Make_MacAddress and then Get_Serial before it is
            ' compared.
            ThisDriveSerial = Get_Serial(Make_MacAddress(GetSerialNumber(strDrive + ":")))

            For Each FName As String In Flash
                If FName = ThisDriveSerial Then
                    Found = True
                    Exit For
                End If
                If Found Then Exit For
            Next
            ' A match returns the derived code and clears IsDemo. No match returns "" and sets
            ' IsDemo.
            If Found = True Then
                Get_Flash_Serial = ThisDriveSerial
                IsDemo = False
            Else
                Get_Flash_Serial = ""
                IsDemo = True
            End If
        Else
            Get_Flash_Serial = ""
        End If

    End Function
    ''' <summary>
    ''' Produces a string of the same length made only of digits. Characters 1–9 are kept as they
    ''' are. Any other character, including "0" and letters, is replaced by the first decimal digit
    ''' of its character code. For example, "AC5" gives A=65→"6", C=67→"6" and "5", which is "665".
    ''' </summary>
    Public Function Make_MacAddress(ByVal StrMACAddress As String) As String
        Dim Value As Integer
        Dim CharString As String
        Dim ChrString As String
        CharString = ""
        For ctr = 1 To Len(StrMACAddress)
            ' Val of a single character is 0 for both "0" and non-digits, so a literal zero
            ' becomes "4", from code 48.
            If Not Val(Mid(StrMACAddress, ctr, 1)) = 0 Then
                CharString = CharString & Mid(StrMACAddress, ctr, 1)
            Else
                Value = Asc(Mid(StrMACAddress, ctr, 1))
                ChrString = Mid(Value, 1, 1)
                CharString = CharString & ChrString
            End If
        Next ctr
        Make_MacAddress = CharString
    End Function
    ''' <summary>
    ''' Joins the SerialNumber of each Win32_BaseBoard object reported by WMI. If that fails or
    ''' gives nothing, it uses a fixed fallback string. The result is wrapped as "AC" + serial +
    ''' "21" and passed to Make_MacAddress.
    ''' </summary>
    Public Function MacAddress() As String
        Dim objwmiservice As Object
        Dim colitems As Object
        Dim objltem As Object
        MACAddress = ""

        Try
            objwmiservice = GetObject("WinMgmts:")
            colitems = objwmiservice.InstancesOf("Win32_BaseBoard")
            For Each objltem In colitems
                MACAddress &= objltem.SerialNumber.ToString()
                ' These separators are stripped again before conversion, so they do not affect the
                ' result.
                If colitems.Count > 1 Then MACAddress &= ":"
            Next objltem

        Catch ex As Exception
            If MACAddress = "" Then MACAddress = "JOHNDOE"
        End Try
        If MACAddress = "" Then MACAddress = "JOHNDOE"
        ' For a baseboard serial "X1", the text "ACX121" becomes "668121", because A→6, C→6,
        ' X(88)→8 and the digits 1, 2 and 1 are kept.
        Return Make_MacAddress("AC" & MACAddress.Replace(":", "") & "21")

    End Function

    ''' <summary>
    ''' Maps each character to one digit. The Byte loop counter limits input to 255 characters.
    ''' </summary>
    Public Function Ascii_Str(ByVal SS As String) As String
        Dim rtn As String = ""
        Dim i As Byte, SSV As Long

        For i = 1 To Len(SS)
            ' Squaring and then integer-dividing by the same code gives the code back, so SSV is
            ' the character code plus 1.
            SSV = (Asc(Mid(SS, i, 1)) ^ 2 \ Asc(Mid(SS, i, 1))) + 1
            ' For "A" (65), 66² + 2525 = 6881, and the second digit "8" is appended.
            SSV = SSV ^ 2 + 2525
            rtn = rtn & Mid(SSV, 2, 1)
        Next
        Return rtn

    End Function
    ''' <summary>
    ''' Builds a digit string the same length as Code_Str in two passes. The first pass adds each
    ''' digit to the matching Ascii_Str digit. The second pass adds the reversed input's digit, that
    ''' first result's digit and the position. Val turns any non-digit into 0.
    ''' </summary>
    Public Function Get_Serial(ByVal Code_Str As String) As String
        Dim Ascii As String = ""
        Dim Result As String = ""
        Dim Result2 As String = ""
        Dim i, TamLine As Integer
        Dim Cod1, Cod2, Cod3 As Integer

        Ascii = Ascii_Str(Code_Str)

        TamLine = Len(Code_Str)
        For i = 1 To TamLine 'For 1
            Cod1 = Val(Mid(Code_Str, i, 1))
            Cod2 = Val(Mid(Ascii, i, 1))
            Cod3 = Cod1 + Cod2
            ' Sums here are at most 18, so the second character of the number is its units digit.
            ' This makes each position a sum modulo 10.
            If Cod3 > 9 Then

                Result = Result + Mid(Trim(Str(Cod3)), 2, 1)
            Else
                Result = Result + CStr(Cod3)
            End If

        Next 'For 1
        TamLine = Len(Code_Str)
        Ascii = ""
        ' Ascii is reused to hold Code_Str reversed.
        For i = TamLine To 1 Step -1 'For 3
            Ascii = Ascii & Mid(Code_Str, i, 1)
        Next 'For 3

        TamLine = Len(Code_Str)
        For i = 1 To TamLine 'For 4
            Cod1 = Val(Mid(Ascii, i, 1))
            Cod2 = Val(Mid(Result, i, 1))
            ' Adding i lets equal digits at different positions give different outputs. Once i
            ' exceeds 81, a sum can have three digits, and then the second character is no longer
            ' the units digit.
            Cod3 = Cod1 + Cod2 + i
            If Cod3 > 9 Then
                Result2 = Result2 + Mid(Trim(Str(Cod3)), 2, 1)
            Else
                Result2 = Result2 + CStr(Cod3)
            End If

        Next 'For 4
        ' For "12", Ascii_Str gives "01", the first pass gives "13", the reversed input is "21",
        ' and the final result is (2+1+1)(1+3+2), which is "46".
        Get_Serial = Result2

    End Function
    ''' <summary>
    ''' Joins a 4-digit year, a 3-digit day of year, a 7-digit time value, Users_PartCode, the table
    ''' name and a new GUID. It stores the result in the shared Last_UUID_History and also returns
    ''' it. The GUID is what keeps values distinct when the other parts repeat.
    ''' </summary>
    Public Function New_UUID(ByVal TableName As String) As String
        ' The time value is hour×216000 + minute×3600 + second×60 + millisecond. For example,
        ' 10:05:03.007 gives 2160000 + 18000 + 180 + 7 = 2178187, and even the largest time of day
        ' stays within 7 digits.
        Last_UUID_History = Date.Now.Year.ToString("0000") & Date.Now.DayOfYear.ToString("000") & (Date.Now.Hour * 60 * 60 * 60 + Date.Now.Minute * 60 * 60 + Date.Now.Second * 60 + Date.Now.Millisecond).ToString("0000000") & Users_PartCode & "-" & TableName + "-" & Guid.NewGuid().ToString

        New_UUID = Last_UUID_History

        Return New_UUID
    End Function

    ''' <summary>
    ''' Nearly every amount and label is kept as a String ready for printing, so any calculation on
    ''' them needs a conversion. Only the layout values are numeric.
    ''' </summary>
    Public Structure POS_Printers
        Dim InvLang As Boolean
        Dim InvLine As Boolean
        Dim ItemLines As Boolean
        Dim PrinterName1 As String
        Dim PrinterName2 As String
        Dim PaperSize As Integer
        Dim PagesCopy As Byte
        Dim FileName As String
        Dim LogoW As Integer
        Dim LogoH As Integer
        ''' <summary>
        ''' Header and Footer are unbounded arrays, separate from their font arrays HFont and FFont.
        ''' Each pair must be ReDimmed to the same length before being indexed together.
        ''' </summary>
        Dim Header() As String
        Dim Footer() As String
        Dim HFont() As Byte
        Dim FFont() As Byte
        Dim Check() As Boolean
        Dim DGWidth() As Integer
        Dim DGHeader() As String
        Dim ViewQR As Boolean
        Dim ViewBC As Boolean
        Dim Order As Boolean
        Dim SDate As String
        Dim STime As String
        Dim NoInv As String
        Dim Shift As String
        Dim NumInv As String
        Dim LNumInv As String
        Dim PayType As String
        Dim TPay As String
        Dim CVAT As String
        Dim CCode As String
        Dim CName As String
        Dim CPhone As String
        Dim CAddress As String
        Dim SalesMan As String
        Dim Notes As String
        Dim TotalAM As String
        Dim Total As String
        Dim Discount As String
        Dim TotalAD As String
        Dim Others As String
        Dim VAT As String
        Dim TVAT As String
        Dim OVAT1 As String
        Dim OVAT2 As String
        Dim OVAT3 As String
        Dim TOVAT1 As String
        Dim TOVAT2 As String
        Dim TOVAT3 As String
        Dim Pay As String
        Dim TAmount As String
        Dim PayE As String
        Dim Cash As String
        Dim Credit As String
        Dim Debit As String
        Dim Balance As String
        Dim DatePrint As String
        Dim SumPrinter As String
        Dim QRCode As String
    End Structure
    ''' <summary>
    ''' This is the only layout with all code/name pairs 1–15. It also holds button settings on top
    ''' of the Items column arrays.
    ''' </summary>
    Public Structure POS_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Code2 As String
        Dim Code3 As String
        Dim Code4 As String
        Dim Code5 As String
        Dim Code6 As String
        Dim Code7 As String
        Dim Code8 As String
        Dim Code9 As String
        Dim Code10 As String

        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim Name4 As String
        Dim Name5 As String
        Dim Name6 As String
        Dim Name7 As String
        Dim Name8 As String
        Dim Name9 As String
        Dim Name10 As String

        Dim MethodOfPrice1 As Byte
        Dim MethodOfPrice2 As Byte
        Dim Stock As String
        Dim SGroup As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim VAT As Double
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim Check() As Boolean
        Dim Rounder As String
        Dim NewNoInv As String


        ''' <summary>
        ''' Buttons through ButtonsShort are independent arrays with no shared bound. ItemButtonW,
        ''' ItemButtonH and ItemButtonFSize are Bytes, so each is limited to 0–255.
        ''' </summary>
        Dim Buttons() As Boolean
        Dim ButtonsSort() As Byte
        Dim ButtonsText() As String
        Dim OButtonsText() As String
        Dim ButtonsFColor() As String
        Dim ButtonsBColor() As String
        Dim ButtonsFSize() As Byte
        Dim ButtonsShort() As String
        Dim ItemButtonW As Byte
        Dim ItemButtonH As Byte
        Dim ItemButtonFSize As Byte
        Dim ItemButtonFColor As String
        Dim ItemButtonBColor As String

        Dim MethodOfPrice3 As Byte

        Dim Code11 As String
        Dim Code12 As String

        Dim Name11 As String
        Dim Name12 As String

        Dim Comm1 As Double
        Dim LComm1 As Double
        Dim Comm2 As Double
        Dim MComm2 As Double
        Dim ComTax As Double
        Dim OtherTAX1 As String
        Dim OtherTAX2 As String
        Dim OtherTAX3 As String
        Dim TAX1 As Double
        Dim TAX2 As Double
        Dim TAX3 As Double

        Dim Code13 As String
        Dim Code14 As String
        Dim Code15 As String

        Dim Name13 As String
        Dim Name14 As String
        Dim Name15 As String

    End Structure
    ''' <summary>
    ''' Holds a source store (FStock) and a target store (TStock), with a single MethodOfPrice
    ''' instead of the numbered pair used elsewhere.
    ''' </summary>
    Public Structure Transfer_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim MethodOfPrice As Byte
        Dim FStock As String
        Dim SGroup As String
        Dim TStock As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim Check() As Boolean
    End Structure

    ''' <summary>
    ''' Has no code/name pairs at all, unlike the invoice-style layouts. Like Inv_Recs, it has three
    ''' MethodOfPrice fields.
    ''' </summary>
    Public Structure Order_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim MethodOfPrice1 As Byte
        Dim MethodOfPrice2 As Byte
        Dim Stock As String
        Dim SGroup As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim VAT As Double
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
        Dim MethodOfPrice3 As Byte
        Dim TableType As Byte
    End Structure

    ''' <summary>
    ''' Matches Hor_Recs field for field, with DocNoInv added at the end.
    ''' </summary>
    Public Structure Sum_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Code2 As String
        Dim Code3 As String
        Dim Code4 As String
        Dim Code5 As String
        Dim Name1 As String
        Dim Name2 As String
        Dim Name3 As String
        Dim Name4 As String
        Dim Name5 As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim VAT As Double
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
        Dim TableType As Byte
        Dim DocNoInv As String
    End Structure
    ''' <summary>
    ''' Holds four code/name pairs. Pair 1 sits near the top and pairs 2–4 come after TableType,
    ''' which affects only code that reads fields in declaration order.
    ''' </summary>
    Public Structure Cash_Recs
        Dim Rec_Number As Integer
        Dim InvType As Byte
        Dim Shortcut1 As String
        Dim Description1 As String
        Dim Shortcut2 As String
        Dim Description2 As String
        Dim Color1 As String
        Dim Color2 As String
        Dim Code1 As String
        Dim Name1 As String
        Dim Money As String
        Dim NumInv As String
        Dim InvQty As Byte
        Dim SInvQty As String
        Dim Items() As Boolean
        Dim ItemsText() As String
        Dim OItemsText() As String
        Dim ItemsWidth() As Integer
        Dim ItemsSerial() As Byte
        Dim CCode As String
        Dim Check() As Boolean
        Dim TableType As Byte

        Dim Code2 As String
        Dim Name2 As String
        Dim Code3 As String
        Dim Name3 As String
        Dim Code4 As String
        Dim Name4 As String


    End Structure
End Module
