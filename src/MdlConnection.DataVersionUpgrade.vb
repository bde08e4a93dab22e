' Brings an existing database up to the current data layout, choosing the work from a version
' stamp kept in a marker row of ACC_T. Every statement goes either to the OleDb connection, when
' DatabaseType is 1, or to the SqlClient connection otherwise. Read_Data_Ver_Number first checks
' whether ACC_T is keyed by the old numeric Number column or the newer text T_UUID column, then
' reads or creates the marker row and derives LVerNumber from it. A chain of gates runs only the
' upgrade steps whose stamp lists include LVerNumber, and an empty stamp runs all of them. The
' largest step adds UUID columns, gives parent rows fresh keys through New_UUID and rewrites the
' rows that pointed at the old numbers, while FrmMain shows progress. SqlLiteralText escapes text
' copied from rows before it goes into SQL, and the marker's Note is finally set to Ver_Number.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports ADODB
Imports MySql.Data.MySqlClient
Imports RestSharp

Partial Module MdlConnection
    ''' <summary>
    ''' Reads the stored version stamp and applies every upgrade step that stamp calls for. The
    ''' module-level LVerNumber is both input and output. On entry it may already hold a stamp,
    ''' which the label-2 test reuses. Afterwards it holds the stamp found in the marker row, or an
    ''' empty string when no marker existed, and every gate below compares only against it.
    ''' Ver_Number is the stamp written back at the end.
    ''' </summary>
    Public Sub Read_Data_Ver_Number()
        ' Any failing statement is skipped and execution carries on with the next line. Re-adding
        ' a column that already exists, or dropping an object that is absent, therefore does not
        ' halt the upgrade. Other failures raise nothing to the caller either.
        On Error Resume Next

        ' One DataSet serves every query below. Each pass clears it before the next table is read,
        ' so a table name inside it only ever holds the rows of the current pass.
        Dim My_Dataset As New DataSet
        ' Layout test. If ACC_T already has a T_UUID column, control jumps to label 2 and
        ' LVerNumber keeps its entry value. Otherwise LVerNumber is blanked, and control falls
        ' through to label 1, which finds the marker by the numeric Number column.
        If DatabaseType = 1 Then
            ' The restriction array filters on catalog, schema and table name. The returned schema
            ' rows therefore describe only the columns of ACC_T, one row per column.
            Dim SchemaTable As DataTable = AccessConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, "ACC_T"})
            For Each Row As DataRow In SchemaTable.Rows
                Dim TableName As String = Row("COLUMN_NAME").ToString()
                ' TableName holds a column name of ACC_T here. Finding T_UUID means the migration
                ' below has already run on this database.
                If TableName = "T_UUID" Then
                    GoTo 2
                End If
            Next
            ' No T_UUID column means the old layout, so the stamp is cleared before falling into
            ' label 1.
            LVerNumber = ""
        Else
            ' On the SqlClient path, information_schema.columns supplies the column list. Each
            ' result row carries one column name of ACC_T, read into the DataSet under the table
            ' name ACC_T.
            Read_To_DataSet("SELECT Column_Name FROM information_schema.columns Where table_name = 'ACC_T'", "ACC_T", My_Dataset)
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_T").Rows.Count - 1
                If My_Dataset.Tables("ACC_T").Rows(I12).Item("Column_Name").ToString = "T_UUID" Then
                    ' Clearing before the jump empties the column-name rows. The marker query that
                    ' follows then fills the same ACC_T table without those rows mixed in.
                    My_Dataset.Clear()
                    GoTo 2
                End If
            Next
            ' The rows are cleared here as well, so the label-1 query below starts from an empty
            ' ACC_T table.
            My_Dataset.Clear()
            LVerNumber = ""
        End If

1:      'OLD NUMBERING
        ' Old numbering: the marker is the row whose numeric Number is -109. Ordering by Num
        ' decides which row becomes Rows(0) if more than one matches.
        Read_To_DataSet("SELECT * FROM ACC_T Where [Number] = -109 Order By [Num]", "ACC_T", My_Dataset)
        ' Skips the new-numbering query, so exactly one marker query fills ACC_T before the
        ' row-count test at label 3.
        GoTo 3
2:      'NEW NUMBERING
        ' Even when T_UUID exists, the two earliest stamps or an empty value send control back to
        ' label 1. Those cases are therefore always read through the numeric Number key. Example:
        ' a database that already has T_UUID, with LVerNumber empty on entry, is looked up with
        ' [Number] = -109.
        If LVerNumber = "15-03-2023" Or LVerNumber = "20-03-2023" Or LVerNumber = "" Then  'MAKING THIS DATA CHANGED AT "15-03-2023" UPDATING SQUEL SERVER DB IN NEW VERSION
            GoTo 1
        End If
        ' New numbering: the marker key is the text '-109' in T_UUID. This matches what the
        ' migration block copies or renames from Number.
        Read_To_DataSet("SELECT * FROM ACC_T Where T_UUID = '-109' Order By [Num]", "ACC_T", My_Dataset)
3:
        ' With no marker row, one is created that holds Ver_Number in Note. LVerNumber is then set
        ' to empty, so every gate below runs. Example: an old-layout database without a -109 row
        ' gets a marker and then the full migration.
        If My_Dataset.Tables("ACC_T").Rows.Count = 0 Then
            If LVerNumber = "15-03-2023" Or LVerNumber = "20-03-2023" Or LVerNumber = "" Then 'MAKING THIS DATA CHANGED AT "15-03-2023" UPDATING SQUEL SERVER DB IN NEW VERSION
                ' This insert is keyed by the numeric Number, because ACC_T is still on the old
                ' layout. Num, NumK and Amount are 0, and NumDoc is an empty string.
                InsertData("ACC_T", "[Number], [Num], [NumK], [NumDoc], [Amount], [Note]", "-109" & ", 0" & ", 0" & ", '" & "" & "'" & ", 0" & ", " & "'" & Ver_Number & "'")
            Else
                ' This insert is keyed by the text T_UUID, for databases already on the new
                ' layout. The remaining values are the same as in the old-layout insert.
                InsertData("ACC_T", "[T_UUID], [Num], [NumK], [NumDoc], [Amount], [Note]", "'-109'" & ", 0" & ", 0" & ", '" & "" & "'" & ", 0" & ", " & "'" & Ver_Number & "'")
            End If
            ' An empty stamp makes every version gate below true, including the migration block
            ' and the final write-back.
            LVerNumber = ""
        Else
            ' Only the first marker row is read. A Note that differs from Ver_Number becomes the
            ' stamp to upgrade from. An equal Note sets LVerNumber to Ver_Number, so only gates
            ' that list that same stamp run, and the final write-back is skipped.
            If Ver_Number <> My_Dataset.Tables("ACC_T").Rows(0).Item("Note").ToString() Then
                LVerNumber = My_Dataset.Tables("ACC_T").Rows(0).Item("Note").ToString()
            Else
                LVerNumber = Ver_Number
            End If
        End If

        ' Stock_H is created for the earliest stamp or an empty one. This happens before the
        ' migration block, which adds or renames the H_UUID column of Stock_H.
        If LVerNumber = "15-03-2023" Or LVerNumber = "" Then
            Create_Tables("Stock_H", 7)
        End If

        ' The main migration runs for the two earliest stamps or an empty one. Listed tables get
        ' UUID columns and some key columns become text, then rows are re-keyed table by table.
        ' Later passes depend on keys written by earlier ones, so their order matters.
        If LVerNumber = "15-03-2023" Or LVerNumber = "20-03-2023" Or LVerNumber = "" Then
            Dim XSTR1 As String = ""
            ' The wait cursor and Bar1 stay visible for the whole block, and both are restored at
            ' its end.
            FrmMain.Cursor = Cursors.WaitCursor
            FrmMain.Bar1.Visible = True

            'TABLE ACC_A
            XSTR1 = "ALTER TABLE ACC_A ADD UUID nvarchar (100) Null;"
            ' The same ALTER text goes to whichever connection DatabaseType selects, and most
            ' tables below follow this pattern. When the column already exists, the error is
            ' passed over by On Error Resume Next.
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            'TABLE ACC_B
            XSTR1 = "ALTER TABLE ACC_B ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            'TABLE ACC_D
            XSTR1 = "ALTER TABLE ACC_D ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                ' ACC_D UUIDs start as empty strings rather than NULL. The final ACC_D pass treats
                ' an empty UUID as not yet linked and gives those rows their own key.
                XSTR1 = "UPDATE ACC_D SET UUID = '';"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE ACC_D SET UUID = '';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            'TABLE ACC_E
            If DatabaseType = 1 Then
                ' Tables whose old Number is referenced elsewhere are handled differently per
                ' engine. On the OleDb path, E_UUID is added and filled with a copy of Number, so
                ' Number stays. On the SqlClient path, Number is renamed to E_UUID and widened to
                ' nvarchar(100). Either way E_UUID ends up holding the old number as text; for
                ' example, 42 becomes '42'.
                XSTR1 = "ALTER TABLE ACC_E ADD COLUMN E_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                ' Copying Number before any re-keying means later passes can find ACC_E rows by
                ' [Number] on this path.
                XSTR1 = "UPDATE ACC_E SET E_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()

                ' NumDoc and NumCode become text so they can hold UUID strings. NumCode is then
                ' reset to an empty string on every row.
                XSTR1 = "ALTER TABLE ACC_E ALTER COLUMN NumDoc varchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE ACC_E ALTER COLUMN NumCode varchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE ACC_E SET NumCode = '';"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                ' The rename must come before the ALTER below, which already uses the new name
                ' E_UUID.
                XSTR1 = "EXEC SP_RENAME 'ACC_E.Number', 'E_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE ACC_E ALTER COLUMN E_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()

                ' On this path NumDoc and NumCode become nvarchar instead of varchar. The later
                ' passes write UUID text into NumDoc.
                XSTR1 = "ALTER TABLE ACC_E ALTER COLUMN NumDoc nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE ACC_E ALTER COLUMN NumCode nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE ACC_E SET NumCode = '';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE ACC_K
            XSTR1 = "ALTER TABLE ACC_K ADD UUID nvarchar (100) Null;"
            ' ACC_K receives its UUID column here. The ACC_K pass fills it with the same key it
            ' writes into NumRec1.
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            ' NumRec1 to NumRec5 of ACC_K become text. The ACC_K pass later stores either a UUID
            ' or an empty string in NumRec1.
            XSTR1 = "ALTER TABLE ACC_K ALTER COLUMN NumRec1 varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            XSTR1 = "ALTER TABLE ACC_K ALTER COLUMN NumRec2 varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            XSTR1 = "ALTER TABLE ACC_K ALTER COLUMN NumRec3 varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            XSTR1 = "ALTER TABLE ACC_K ALTER COLUMN NumRec4 varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            XSTR1 = "ALTER TABLE ACC_K ALTER COLUMN NumRec5 varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE ACC_S
            XSTR1 = "ALTER TABLE ACC_S ADD UUID nvarchar (100) Null;"
            ' ACC_S only gains a UUID column; it has no number column that other tables match by
            ' text.
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE ACC_T
            If DatabaseType = 1 Then
                ' ACC_T follows the same add-and-copy or rename scheme. T_UUID then carries the
                ' old numbers as text, including the '-109' marker used by the final write-back
                ' and the label-2 lookup.
                XSTR1 = "ALTER TABLE ACC_T ADD COLUMN T_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE ACC_T SET T_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                ' After the rename, ACC_T no longer has a Number column on this path. That is why
                ' the ACC_S pass matches ACC_T through T_UUID here.
                XSTR1 = "EXEC SP_RENAME 'ACC_T.Number', 'T_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE ACC_T ALTER COLUMN T_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' NumDoc of ACC_T becomes text so the ACC_T pass can store an ACC_K UUID in it.
            XSTR1 = "ALTER TABLE ACC_T ALTER COLUMN NumDoc varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE ACC_X
            XSTR1 = "ALTER TABLE ACC_X ADD UUID nvarchar (100) Null;"
            ' ACC_X, ACC_Y, ACC_Z, Constants and the tables after them that only gain a UUID
            ' column are keyed later in their own passes.
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE ACC_Y
            XSTR1 = "ALTER TABLE ACC_Y ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE ACC_Z
            XSTR1 = "ALTER TABLE ACC_Z ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Constants
            XSTR1 = "ALTER TABLE Constants ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Emp_A
            XSTR1 = "ALTER TABLE Emp_A ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            'TABLE Emp_B
            XSTR1 = "ALTER TABLE Emp_B ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            ' Emp_B.NumRec2 becomes text and is blanked. The Emp_B pass fills it with a fresh UUID
            ' only when a second linked ACC_D row is found.
            XSTR1 = "ALTER TABLE Emp_B ALTER COLUMN NumRec2 varchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            XSTR1 = "UPDATE Emp_B SET NumRec2 = '';"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            'TABLE Emp_C
            If DatabaseType = 1 Then
                ' Emp_C uses the add-and-copy or rename scheme, so the Emp_B pass can find its
                ' rows by the old Emp_B number.
                XSTR1 = "ALTER TABLE Emp_C ADD COLUMN C_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Emp_C SET C_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Emp_C.Number', 'C_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Emp_C ALTER COLUMN C_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Emp_S
            XSTR1 = "ALTER TABLE Emp_S ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Emp_Users
            XSTR1 = "ALTER TABLE Emp_Users ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Employee
            XSTR1 = "ALTER TABLE Employee ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                ' Employee UUIDs are set to an empty string rather than left NULL, because the
                ' Employee pass selects rows with UUID = '' and a NULL would not match that test.
                ' Rows already keyed by the ACC_B pass are then skipped.
                XSTR1 = "UPDATE Employee SET UUID = '';"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Employee SET UUID = '';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Others
            XSTR1 = "ALTER TABLE Others ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Phones
            XSTR1 = "ALTER TABLE Phones ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_A
            XSTR1 = "ALTER TABLE Stock_A ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_B
            If DatabaseType = 1 Then
                ' Stock_B and Stock_C keep the old Stock_A number in B_UUID and C_UUID, so the
                ' Stock_A pass can re-key them.
                XSTR1 = "ALTER TABLE Stock_B ADD COLUMN B_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Stock_B SET B_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Stock_B.Number', 'B_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Stock_B ALTER COLUMN B_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If
            'TABLE Stock_C
            If DatabaseType = 1 Then
                XSTR1 = "ALTER TABLE Stock_C ADD COLUMN C_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Stock_C SET C_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Stock_C.Number', 'C_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Stock_C ALTER COLUMN C_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_D
            If DatabaseType = 1 Then
                ' Stock_D.NumInv becomes text. The passes below match it against '0' or against an
                ' old number written as text, and replace it with a UUID.
                XSTR1 = "ALTER TABLE Stock_D ALTER COLUMN NumInv varchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "ALTER TABLE Stock_D ALTER COLUMN NumInv nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_F
            XSTR1 = "ALTER TABLE Stock_F ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_G
            If DatabaseType = 1 Then
                ' Stock_G, Stock_H, Stock_I and Stock_M get the same treatment. Their prefixed
                ' UUID column starts out holding the old number as text.
                XSTR1 = "ALTER TABLE Stock_G ADD COLUMN G_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Stock_G SET G_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Stock_G.Number', 'G_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Stock_G ALTER COLUMN G_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_H
            If DatabaseType = 1 Then
                XSTR1 = "ALTER TABLE Stock_H ADD COLUMN H_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Stock_H SET H_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Stock_H.Number', 'H_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Stock_H ALTER COLUMN H_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_I
            If DatabaseType = 1 Then
                XSTR1 = "ALTER TABLE Stock_I ADD COLUMN I_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Stock_I SET I_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                ' SDesc of Stock_I becomes text so it can hold a UUID written by the Stock_F and
                ' ACC_D passes.
                XSTR1 = "ALTER TABLE Stock_I ALTER COLUMN SDesc varchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Stock_I.Number', 'I_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Stock_I ALTER COLUMN I_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()

                XSTR1 = "ALTER TABLE Stock_I ALTER COLUMN SDesc nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_J
            If DatabaseType = 1 Then
                ' Stock_J.NumInv becomes text so the Stock_F pass can replace old Stock_F numbers
                ' with keys.
                XSTR1 = "ALTER TABLE Stock_J ALTER COLUMN NumInv varchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "ALTER TABLE Stock_J ALTER COLUMN NumInv nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_L
            XSTR1 = "ALTER TABLE Stock_L ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_M
            If DatabaseType = 1 Then
                XSTR1 = "ALTER TABLE Stock_M ADD COLUMN M_UUID nvarchar (100) Null;"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
                XSTR1 = "UPDATE Stock_M SET M_UUID = [Number];"
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                XSTR1 = "EXEC SP_RENAME 'Stock_M.Number', 'M_UUID', 'COLUMN';"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
                XSTR1 = "ALTER TABLE Stock_M ALTER COLUMN M_UUID nvarchar (100) Null;"
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_V
            XSTR1 = "ALTER TABLE Stock_V ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Stock_W
            XSTR1 = "ALTER TABLE Stock_W ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            'TABLE Users
            XSTR1 = "ALTER TABLE Users ADD UUID nvarchar (100) Null;"
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand(XSTR1, AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand(XSTR1, GSQLConnection)
                GSQLCmd.ExecuteNonQuery()
            End If

            ' Data phase. Each pass reads one parent table ordered by Number, gives every row a
            ' new key, and rewrites rows elsewhere that referred to that row's old number. Bar1
            ' runs from 1 up to the row count, and DoEvents lets the form repaint between rows.
            FrmMain.SP7.Text = TAdditional05(3)
            Read_To_DataSet("SELECT * FROM ACC_A Order By [Number]", "ACC_A", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_A").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_A").Rows.Count - 1
                ' The row gets its key from New_UUID. The following statements then read
                ' Last_UUID_History without setting it, so linking relies on New_UUID leaving the
                ' new key there. Every pass except ACC_K relies on this in the same way.
                UpDateData("ACC_A", "[UUID] = '" & New_UUID("acc_a") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_A").Rows(I12).Item("Number").ToString())
                ' Stock_I rows whose I_UUID is '-16' point at an ACC_A row through Amount. They
                ' take the ACC_A key as I_UUID, with Num set to -20 and Amount cleared. Example: a
                ' row with I_UUID '-16' and Amount 7 follows ACC_A row 7.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-16' And Amount = " & My_Dataset.Tables("ACC_A").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(4)
            Read_To_DataSet("SELECT * FROM ACC_B Order By [Number]", "ACC_B", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_B").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_B").Rows.Count - 1
                UpDateData("ACC_B", "[UUID] = '" & New_UUID("acc_b") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_B").Rows(I12).Item("Number").ToString())
                ' Employee rows whose Code equals this ACC_B code and whose Mos is 0 get the same
                ' key. Employee rows keyed here are no longer empty, so the Employee pass leaves
                ' them alone.
                UpDateData("Employee", "[UUID] = '" & Last_UUID_History & "'", " Where [Code] = '" & SqlLiteralText(My_Dataset.Tables("ACC_B").Rows(I12).Item("Code").ToString()) & "' And [Mos] = 0")
                ' Stock_I rows marked '-17' refer to ACC_B through Amount and are re-keyed in the
                ' same way as the '-16' rows for ACC_A.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-17' And Amount = " & My_Dataset.Tables("ACC_B").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(6)
            Read_To_DataSet("SELECT * FROM Stock_A Order By [Number]", "Stock_A", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Stock_A").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Stock_A").Rows.Count - 1
                UpDateData("Stock_A", "[UUID] = '" & New_UUID("stock_a") & "'", " Where [Number] = " & My_Dataset.Tables("Stock_A").Rows(I12).Item("Number").ToString())
                ' On the OleDb path, Stock_B and Stock_C still have their numeric Number column,
                ' so rows are found by it. On the SqlClient path Number was renamed, so the match
                ' uses its text copy. Example: Stock_A row 5 updates Stock_B rows where [Number] =
                ' 5 on one path, or [B_UUID] = '5' on the other.
                If DatabaseType = 1 Then
                    UpDateData("Stock_B", "B_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Stock_A").Rows(I12).Item("Number").ToString())
                    UpDateData("Stock_C", "C_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Stock_A").Rows(I12).Item("Number").ToString())
                Else
                    UpDateData("Stock_B", "B_UUID = '" & Last_UUID_History & "'", " Where [B_UUID] = '" & My_Dataset.Tables("Stock_A").Rows(I12).Item("Number").ToString & "'")
                    UpDateData("Stock_C", "C_UUID = '" & Last_UUID_History & "'", " Where [C_UUID] = '" & My_Dataset.Tables("Stock_A").Rows(I12).Item("Number").ToString & "'")
                End If
                ' Stock_D rows with CodeA 'BB', a CodeB equal to this Stock_A code and NumInv
                ' still '0' take the Stock_A key in NumInv.
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "'", " Where [CodeB] = '" & SqlLiteralText(My_Dataset.Tables("Stock_A").Rows(I12).Item("Code").ToString()) & "' And [CodeA] = 'BB' And [NumInv] = '0'")
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            ' Stock_V and Stock_W only receive their own keys; no other table is rewritten from
            ' them.
            Read_To_DataSet("SELECT * FROM Stock_V Order By [Number]", "Stock_V", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Stock_V").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Stock_V").Rows.Count - 1
                UpDateData("Stock_V", "[UUID] = '" & New_UUID("stock_v") & "'", " Where [Number] = " & My_Dataset.Tables("Stock_V").Rows(I12).Item("Number").ToString())
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM Stock_W Order By [Number]", "Stock_W", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Stock_W").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Stock_W").Rows.Count - 1
                UpDateData("Stock_W", "[UUID] = '" & New_UUID("stock_w") & "'", " Where [Number] = " & My_Dataset.Tables("Stock_W").Rows(I12).Item("Number").ToString())
            Next
            My_Dataset.Clear()


            FrmMain.SP7.Text = TAdditional05(9)
            ' Stock_F is the widest pass: it re-keys ACC_D, ACC_E, Stock_G, Stock_I, Stock_D,
            ' Stock_J and ACC_E document numbers from each Stock_F row.
            Read_To_DataSet("SELECT * FROM Stock_F Order By [Number]", "Stock_F", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Stock_F").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Stock_F").Rows.Count - 1
                UpDateData("Stock_F", "[UUID] = '" & New_UUID("stock_f") & "'", " Where [Number] = " & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString())
                ' A Stock_F row links to ACC_D and ACC_E through NumRec, read with Val, so '12'
                ' becomes 12 and non-numeric text becomes 0. The ACC_D row takes the Stock_F key,
                ' so the later ACC_D pass keeps it instead of issuing a new one.
                UpDateData("ACC_D", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("Stock_F").Rows(I12).Item("NumRec").ToString()))
                If DatabaseType = 1 Then
                    ' Stock_G and Stock_I rows whose old number equals this Stock_F number take
                    ' its key. On the OleDb path they are found by Number; on the other path by
                    ' the text copy.
                    UpDateData("Stock_G", "G_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString())
                    UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString())
                    UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("Stock_F").Rows(I12).Item("NumRec").ToString()))
                Else
                    UpDateData("Stock_G", "G_UUID = '" & Last_UUID_History & "'", " Where [G_UUID] = '" & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString & "'")
                    UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "'", " Where [I_UUID] = '" & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString & "'")
                    ' On the SqlClient path, the Val result is put back into quotes. For example,
                    ' NumRec '12' gives the condition E_UUID = '12'.
                    UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & Val(My_Dataset.Tables("Stock_F").Rows(I12).Item("NumRec").ToString()) & "'")
                End If

                ' Stock_D rows with empty CodeA and CodeB whose NumInv holds this Stock_F number
                ' become CodeB 'AA' and take the Stock_F key. This runs before the next line so
                ' these rows, no longer empty in CodeB and no longer '0', cannot also be caught by
                ' the UPrice match.
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'AA'", " Where CodeA = '' And CodeB = '' And [NumInv] = '" & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString() & "'")
                ' Rows still carrying NumInv '0' whose UPrice equals the linked ACC_D number take
                ' the key, CodeB 'BB' and a zero UPrice. The Stock_L, ACC_K, ACC_S, Emp_B and
                ' ACC_D passes repeat this match. Whichever pass reaches a row first claims it,
                ' and the key written equals the ACC_D key set in that same iteration.
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & Val(My_Dataset.Tables("Stock_F").Rows(I12).Item("NumRec").ToString()))

                ' Stock_I rows that point at this Stock_F are re-keyed: the '-1' rows are found
                ' through Amount, and the '-13' rows through Num. The '-13' rows get Num -21,
                ' which the ACC_D pass later uses, together with Amount, to find them. Any '-13'
                ' row left unmatched is deleted after the ACC_D pass.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-1' And Amount = " & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -21", " Where [I_UUID] = '-13' And [Num] = " & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString())
                ' Rows whose I_UUID is '-7', '-8' or '-9' and whose Amount holds this Stock_F
                ' number store the Stock_F key in SDesc but keep their code. The Stock_L pass,
                ' which runs later, still finds them by that code and their Num.
                UpDateData("Stock_I", "SDesc = '" & Last_UUID_History & "'", " Where ([I_UUID] = '-7' Or [I_UUID] = '-8' Or [I_UUID] = '-9') And [Amount] = " & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString())
                ' Stock_D rows with a non-empty CodeB and NumInv equal to this number are
                ' re-keyed. Rows converted two lines above already hold a UUID in NumInv, so they
                ' no longer match.
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "'", " Where [CodeB] <> '' And [NumInv] = '" & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString() & "'")
                UpDateData("Stock_J", "NumInv = '" & Last_UUID_History & "'", " Where [NumInv] = '" & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString() & "'")
                ' ACC_E NumDoc is matched with Type 0 here. The Stock_L and ACC_K passes use Type
                ' 2 and Type 1, so each document number is resolved against its own parent table.
                UpDateData("ACC_E", "NumDoc = '" & Last_UUID_History & "'", " Where [NumDoc] = '" & My_Dataset.Tables("Stock_F").Rows(I12).Item("Number").ToString() & "' And [Type] = 0")
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(10)
            Read_To_DataSet("SELECT * FROM Stock_L Order By [Number]", "Stock_L", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Stock_L").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Stock_L").Rows.Count - 1

                ' Stock_L mirrors the Stock_F pass. Its row key also goes to the ACC_D and ACC_E
                ' rows named by NumRec, and to Stock_M rows holding the old Stock_L number.
                UpDateData("Stock_L", "[UUID] = '" & New_UUID("stock_l") & "'", " Where [Number] = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("ACC_D", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("Stock_L").Rows(I12).Item("NumRec").ToString()))
                If DatabaseType = 1 Then
                    UpDateData("Stock_M", "M_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                    UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("Stock_L").Rows(I12).Item("NumRec").ToString()))
                Else
                    UpDateData("Stock_M", "M_UUID = '" & Last_UUID_History & "'", " Where [M_UUID] = '" & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString & "'")
                    UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & Val(My_Dataset.Tables("Stock_L").Rows(I12).Item("NumRec").ToString()) & "'")
                End If
                ' The '-5' rows are found through Amount and set to Num -20. The remaining codes
                ' are found through Num and then get their own Num: '-6' becomes 10, '-7', '-8'
                ' and '-9' keep their code value, and '-15' becomes -21 for the ACC_D pass.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-5' And Amount = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = 10", " Where [I_UUID] = '-6' And Num = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -7" & ", [Amount] = 0", " Where [I_UUID] = '-7' And [Num] = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -8" & ", [Amount] = 0", " Where [I_UUID] = '-8' And [Num] = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -9", " Where [I_UUID] = '-9' And [Num] = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -21", " Where [I_UUID] = '-15' And [Num] = " & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & Val(My_Dataset.Tables("Stock_L").Rows(I12).Item("NumRec").ToString()))
                ' Type 2 limits this NumDoc rewrite to ACC_E rows that belong to Stock_L.
                UpDateData("ACC_E", "NumDoc = '" & Last_UUID_History & "'", " Where [NumDoc] = '" & My_Dataset.Tables("Stock_L").Rows(I12).Item("Number").ToString() & "' And [Type] = 2")
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(7)
            Read_To_DataSet("SELECT * FROM ACC_K Order By [Number]", "ACC_K", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_K").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_K").Rows.Count - 1
                ' Unlike the other passes, the ACC_K key is stored into Last_UUID_History
                ' explicitly. Every link in this iteration uses it, even when no ACC_D row is
                ' linked.
                Last_UUID_History = New_UUID("stock_k")
                ' NumRec1 is the ACC_K row's link to ACC_D. Val gives 0 for empty or non-numeric
                ' text, which counts as no link and leaves NumRec1 as an empty string. Example:
                ' NumRec1 '15' re-keys ACC_D row 15 and ACC_E row 15, and stores the new key in
                ' both UUID and NumRec1.
                If Val(My_Dataset.Tables("ACC_K").Rows(I12).Item("NumRec1").ToString()) <> 0 Then
                    UpDateData("ACC_D", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_K").Rows(I12).Item("NumRec1").ToString()))
                    If DatabaseType = 1 Then
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_K").Rows(I12).Item("NumRec1").ToString()))
                    Else
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & Val(My_Dataset.Tables("ACC_K").Rows(I12).Item("NumRec1").ToString()) & "'")
                    End If
                    UpDateData("ACC_K", "[UUID] = '" & Last_UUID_History & "', [NumRec1] = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("ACC_K").Rows(I12).Item("Number").ToString())
                Else
                    UpDateData("ACC_K", "[UUID] = '" & Last_UUID_History & "', [NumRec1] = ''", " Where [Number] = " & My_Dataset.Tables("ACC_K").Rows(I12).Item("Number").ToString())
                End If
                ' Stock_I '-3' rows found through Amount become Num -20, and '-14' rows found
                ' through Num become Num -21, ready for the ACC_D pass.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-3' And Amount = " & My_Dataset.Tables("ACC_K").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -21", " Where [I_UUID] = '-14' And [Num] = " & My_Dataset.Tables("ACC_K").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & Val(My_Dataset.Tables("ACC_K").Rows(I12).Item("NumRec1").ToString()))
                ' Type 1 limits this NumDoc rewrite to ACC_E rows that belong to ACC_K.
                UpDateData("ACC_E", "NumDoc = '" & Last_UUID_History & "'", " Where [NumDoc] = '" & My_Dataset.Tables("ACC_K").Rows(I12).Item("Number").ToString() & "' And [Type] = 1")
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(8)
            Read_To_DataSet("SELECT * FROM ACC_S Order By [Number]", "ACC_S", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_S").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_S").Rows.Count - 1
                ' Each ACC_S row's key also goes to its ACC_D and ACC_E rows through NumRec, and
                ' to ACC_T rows whose old number equals the ACC_S number.
                UpDateData("ACC_S", "[UUID] = '" & New_UUID("stock_s") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_S").Rows(I12).Item("Number").ToString())
                UpDateData("ACC_D", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_S").Rows(I12).Item("NumRec").ToString()))
                If DatabaseType = 1 Then
                    UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_S").Rows(I12).Item("NumRec").ToString()))
                    UpDateData("ACC_T", "T_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("ACC_S").Rows(I12).Item("Number").ToString())
                Else
                    UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & Val(My_Dataset.Tables("ACC_S").Rows(I12).Item("NumRec").ToString()) & "'")
                    UpDateData("ACC_T", "T_UUID = '" & Last_UUID_History & "'", " Where [T_UUID] = '" & My_Dataset.Tables("ACC_S").Rows(I12).Item("Number").ToString & "'")
                End If
                ' Stock_I '-3' rows whose Amount equals this ACC_S number are re-keyed here. This
                ' is the same code the ACC_K pass matched, so a row already re-keyed there no
                ' longer matches.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-3' And Amount = " & My_Dataset.Tables("ACC_S").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & Val(My_Dataset.Tables("ACC_S").Rows(I12).Item("NumRec").ToString()))
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(8)
            ' ACC_T rows with the listed special T_UUID values, including the '-109' marker, are
            ' left out. Each remaining row is matched to an ACC_K row by NumDoc, and by Note
            ' against NoInv. This needs the ACC_K pass above to have filled ACC_K.UUID.
            Read_To_DataSet("Select * From [ACC_T] Where [T_UUID] <> '0' And [T_UUID] <> '-3' And [T_UUID] <> '-4' And [T_UUID] <> '-5' And [T_UUID] <> '-6' And [T_UUID] <> '-110' And [T_UUID] <> '-109'", "ACC_T", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_T").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_T").Rows.Count - 1
                ' The lookup fills the ACC_K table inside the same DataSet. Only that table is
                ' cleared after each row, because clearing the whole DataSet would drop the ACC_T
                ' rows the loop is still walking.
                Read_To_DataSet("Select [UUID] From [ACC_K] Where [NumDoc] = '" & SqlLiteralText(My_Dataset.Tables("ACC_T").Rows(I12).Item("NumDoc").ToString) & "' And [NoInv] = '" & SqlLiteralText(My_Dataset.Tables("ACC_T").Rows(I12).Item("Note").ToString) & "'", "ACC_K", My_Dataset)
                If My_Dataset.Tables("ACC_K").Rows.Count > 0 Then
                    ' Every ACC_T row sharing this NumDoc and Note pair gets the ACC_K key in
                    ' NumDoc, an empty Note and NumK 0. Those rows no longer match the pair, so
                    ' later iterations over the same pair update nothing.
                    UpDateData("ACC_T", "NumDoc = '" & SqlLiteralText(My_Dataset.Tables("ACC_K").Rows(0).Item("UUID").ToString) & "', Note = '', NumK = 0", " Where T_UUID <> '0' And T_UUID <> '-3' And T_UUID <> '-4' And T_UUID <> '-5' And T_UUID <> '-6' And T_UUID <> '-110' And T_UUID <> '-109' And NumDoc = " & "'" & SqlLiteralText(My_Dataset.Tables("ACC_T").Rows(I12).Item("NumDoc").ToString()) & "'" & " And Note = '" & SqlLiteralText(My_Dataset.Tables("ACC_T").Rows(I12).Item("Note").ToString) & "'")
                End If
                My_Dataset.Tables("ACC_K").Clear()
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Tables("ACC_T").Clear()

            FrmMain.SP7.Text = TAdditional05(11)
            Read_To_DataSet("SELECT * FROM Emp_A Order By [Number]", "Emp_A", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Emp_A").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Emp_A").Rows.Count - 1
                ' Emp_A only receives its own keys, so nothing else refers to it in this phase.
                UpDateData("Emp_A", "[UUID] = '" & New_UUID("emp_a") & "'", " Where [Number] = " & My_Dataset.Tables("Emp_A").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM Emp_B Order By [Number]", "Emp_B", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Emp_B").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Emp_B").Rows.Count - 1
                ' Each Emp_B row's key goes to Emp_C rows holding its old number, and to Stock_I
                ' rows marked '-10', '-11' or '-12' whose Amount equals that number; those Stock_I
                ' rows become Num -20.
                UpDateData("Emp_B", "[UUID] = '" & New_UUID("emp_b") & "'", " Where [Number] = " & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString())
                If DatabaseType = 1 Then
                    UpDateData("Emp_C", "C_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString())
                Else
                    UpDateData("Emp_C", "C_UUID = '" & Last_UUID_History & "'", " Where [C_UUID] = '" & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString & "'")
                End If
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-10' And Amount = " & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-11' And Amount = " & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-12' And Amount = " & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString())

                ' An Emp_B row names its ACC_D rows by text. The first link is the row whose
                ' NumRec equals Name1 and whose NoInv equals Name2; the second uses Name3 instead
                ' of Name2. The values are escaped because they are quoted text taken from rows.
                Read_To_DataSet("SELECT [Number] FROM ACC_D Where [NumRec] = '" & SqlLiteralText(My_Dataset.Tables("Emp_B").Rows(I12).Item("Name1").ToString()) & "' And [NoInv] = '" & SqlLiteralText(My_Dataset.Tables("Emp_B").Rows(I12).Item("Name2").ToString()) & "'", "ACC_D", My_Dataset)
                ' When a first link is found, that ACC_D row, its ACC_E row and its pending
                ' Stock_D rows take the Emp_B key.
                If My_Dataset.Tables("ACC_D").Rows.Count > 0 Then
                    UpDateData("ACC_D", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()))
                    If DatabaseType = 1 Then
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()))
                    Else
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString) & "'")
                    End If
                    UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()))
                End If

                Read_To_DataSet("SELECT [Number] FROM ACC_D Where [NumRec] = '" & SqlLiteralText(My_Dataset.Tables("Emp_B").Rows(I12).Item("Name1").ToString()) & "' And [NoInv] = '" & SqlLiteralText(My_Dataset.Tables("Emp_B").Rows(I12).Item("Name3").ToString()) & "'", "ACC_D", My_Dataset)
                If My_Dataset.Tables("ACC_D").Rows.Count > 0 Then
                    ' A second link gets its own fresh key, stored in Emp_B.NumRec2. The linked
                    ' ACC_D, ACC_E and Stock_D rows then take that key rather than the Emp_B UUID,
                    ' which relies on New_UUID leaving the new key in Last_UUID_History.
                    UpDateData("Emp_B", "[NumRec2] = '" & New_UUID("emp_b") & "'", " Where [Number] = " & My_Dataset.Tables("Emp_B").Rows(I12).Item("Number").ToString())
                    UpDateData("ACC_D", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()))
                    If DatabaseType = 1 Then
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()))
                    Else
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()) & "'")
                    End If
                    UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & Val(My_Dataset.Tables("ACC_D").Rows(0).Item("Number").ToString()))
                End If
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM Emp_S Order By [Number]", "Emp_S", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Emp_S").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Emp_S").Rows.Count - 1
                ' Emp_S only receives its own keys.
                UpDateData("Emp_S", "[UUID] = '" & New_UUID("emp_s") & "'", " Where [Number] = " & My_Dataset.Tables("Emp_S").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            FrmMain.SP7.Text = TAdditional05(5)
            ' This pass runs after every pass that links ACC_D. Rows already holding a UUID keep
            ' it and only pass it on to their Stock_I and Stock_D dependents. Rows with an empty
            ' UUID get a new key, which also reaches ACC_E. ToString of a NULL value is also
            ' empty, so such rows count as unlinked too.
            Read_To_DataSet("SELECT * FROM ACC_D Order By [Number]", "ACC_D", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_D").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_D").Rows.Count - 1
                If My_Dataset.Tables("ACC_D").Rows(I12).Item("UUID").ToString() = "" Then
                    UpDateData("ACC_D", "[UUID] = '" & New_UUID("acc_d") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString())
                    If DatabaseType = 1 Then
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString())
                    Else
                        UpDateData("ACC_E", "E_UUID = '" & Last_UUID_History & "'", " Where [E_UUID] = '" & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString & "'")
                    End If
                Else
                    ' Setting Last_UUID_History here lets the shared updates below use the row's
                    ' existing key.
                    Last_UUID_History = My_Dataset.Tables("ACC_D").Rows(I12).Item("UUID").ToString
                End If
                ' Stock_I '-2' rows found through Amount become Num -20 with this ACC_D key.
                UpDateData("Stock_I", "I_UUID = '" & Last_UUID_History & "', [Num] = -20" & ", [Amount] = 0", " Where [I_UUID] = '-2' And Amount = " & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString())
                ' Stock_I rows set to Num -21 by the Stock_F, Stock_L and ACC_K passes are tied to
                ' ACC_D through Amount. The ACC_D key goes into SDesc and Amount is cleared.
                UpDateData("Stock_I", "SDesc = '" & Last_UUID_History & "', [Amount] = 0", " Where [Num] = -21 And [Amount] = " & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString())
                ' Stock_D rows with CodeA 'AA' and NumInv still '0' are matched by UPrice against
                ' this ACC_D number. UPrice is then cleared.
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', [UPrice] = 0", " Where CodeA = 'AA' And [NumInv] = '0' And [UPrice] = " & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString())
                UpDateData("Stock_D", "NumInv = '" & Last_UUID_History & "', CodeB = 'BB'" & ", [UPrice] = 0", " Where CodeA = '' And CodeB = '' And [NumInv] = '0'" & " And [UPrice] = " & My_Dataset.Tables("ACC_D").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            ' After every pass, ACC_E NumDoc values still '0' were not rewritten by any pass, so
            ' they are blanked.
            UpDateData("ACC_E", "NumDoc = ''", " Where [NumDoc] = '0'")
            ' Stock_I rows still carrying '-13' found no Stock_F row in that pass and are removed.
            DeleteData("Stock_I", " Where I_UUID = '-13'")
            My_Dataset.Clear()


            FrmMain.SP7.Text = TAdditional05(12)
            Read_To_DataSet("SELECT * FROM ACC_X Order By [Number]", "ACC_X", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_X").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_X").Rows.Count - 1
                ' ACC_X, ACC_Y and ACC_Z only receive their own keys.
                UpDateData("ACC_X", "[UUID] = '" & New_UUID("acc_x") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_X").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM ACC_Y Order By [Number]", "ACC_Y", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_Y").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_Y").Rows.Count - 1
                UpDateData("ACC_Y", "[UUID] = '" & New_UUID("acc_y") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_Y").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM ACC_Z Order By [Number]", "ACC_Z", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("ACC_Z").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("ACC_Z").Rows.Count - 1
                UpDateData("ACC_Z", "[UUID] = '" & New_UUID("acc_z") & "'", " Where [Number] = " & My_Dataset.Tables("ACC_Z").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM Users Order By [Number]", "Users", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Users").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Users").Rows.Count - 1
                ' Others, Constants and Emp_Users rows whose Number equals this Users row's Number
                ' share the Users key.
                UpDateData("Users", "[UUID] = '" & New_UUID("users") & "'", " Where [Number] = " & My_Dataset.Tables("Users").Rows(I12).Item("Number").ToString())
                UpDateData("Others", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Users").Rows(I12).Item("Number").ToString())
                UpDateData("Constants", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Users").Rows(I12).Item("Number").ToString())
                UpDateData("Emp_Users", "[UUID] = '" & Last_UUID_History & "'", " Where [Number] = " & My_Dataset.Tables("Users").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            Read_To_DataSet("SELECT * FROM Phones Order By [Number]", "Phones", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Phones").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Phones").Rows.Count - 1
                ' Phones only receives its own keys.
                UpDateData("Phones", "[UUID] = '" & New_UUID("phones") & "'", " Where [Number] = " & My_Dataset.Tables("Phones").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            ' Only Employee rows not already keyed by the ACC_B pass are selected. This works
            ' because of the empty-string fill done when the column was added.
            Read_To_DataSet("SELECT * FROM Employee Where UUID = '' Order By [Number]", "Employee", My_Dataset)
            FrmMain.Bar1.Maximum = My_Dataset.Tables("Employee").Rows.Count
            For I12 As Integer = 0 To My_Dataset.Tables("Employee").Rows.Count - 1
                UpDateData("Employee", "[UUID] = '" & New_UUID("employee") & "'", " Where [Number] = " & My_Dataset.Tables("Employee").Rows(I12).Item("Number").ToString())
                FrmMain.Bar1.Value = I12 + 1
                Application.DoEvents()
            Next
            My_Dataset.Clear()

            ' With OldVer False, the derived objects are dropped: as tables through OleDb, or as
            ' views through SqlClient followed by Create_Tables_Data(True, False). With OldVer
            ' True nothing is dropped on either path, because the Else path tests OldVer again.
            If DatabaseType = 1 And OldVer = False Then
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE ACC_D_E", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance1", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance2", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance3", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance4", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance5", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance6", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance7", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Balance8", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE CStock_D", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE SStock_D", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock_F_G", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock_G0", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock_G1", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock_L_M", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock0", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock1", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock2", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE Stock3", AccessConnection)
                AccessCmd.ExecuteNonQuery()
                AccessCmd = New System.Data.OleDb.OleDbCommand("DROP TABLE StockAB", AccessConnection)
                AccessCmd.ExecuteNonQuery()
            Else
                If OldVer = False Then
                    ' These views are dropped before Create_Tables_Data runs, so the call below
                    ' starts without the objects of the same names.
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW ACC_D_E", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance1", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance2", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance3", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance4", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance5", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance6", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance7", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Balance8", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW CStock_D", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW SStock_D", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock_F_G", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock_G0", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock_G1", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock_L_M", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock0", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock1", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock2", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW Stock3", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    GSQLCmd = New System.Data.SqlClient.SqlCommand("DROP VIEW StockAB", GSQLConnection)
                    GSQLCmd.ExecuteNonQuery()
                    Create_Tables_Data(True, False)
                End If
            End If

            ' Restores the cursor and hides Bar1, leaving the form as it was before the migration
            ' block.
            FrmMain.Cursor = Cursors.Default
            FrmMain.Bar1.Visible = False
        End If
        ' ACC_C is created for a wider set of stamps than the migration, plus the empty stamp.
        ' Databases that skipped the migration but carry one of these stamps still receive it.
        If LVerNumber = "05-05-2023" Or LVerNumber = "15-03-2023" Or LVerNumber = "20-03-2023" Or LVerNumber = "19-10-2023" Or LVerNumber = "27-11-2023" Or LVerNumber = "01-12-2023" Or LVerNumber = "01-01-2024" Or LVerNumber = "03-03-2024" Or LVerNumber = "01-05-2024" Or LVerNumber = "06-05-2024" Or LVerNumber = "" Then    'MAKING THIS DATA CHANGED AT "15-03-2023" UPDATING SQUEL SERVER DB IN NEW VERSION
            Create_Tables("ACC_C", 9)
        End If
        ' Stock_H.Uploaded becomes a nullable int on both the main connection and the His_
        ' connection of the selected engine. This gate lists one stamp more than the ACC_C gate
        ' above.
        If LVerNumber = "05-05-2023" Or LVerNumber = "15-03-2023" Or LVerNumber = "20-03-2023" Or LVerNumber = "19-10-2023" Or LVerNumber = "27-11-2023" Or LVerNumber = "01-12-2023" Or LVerNumber = "01-01-2024" Or LVerNumber = "03-03-2024" Or LVerNumber = "01-05-2024" Or LVerNumber = "06-05-2024" Or LVerNumber = "11-05-2024" Or LVerNumber = "" Then    'MAKING THIS DATA CHANGED AT "15-03-2023" UPDATING SQUEL SERVER DB IN NEW VERSION
            If DatabaseType = 1 Then
                AccessCmd = New System.Data.OleDb.OleDbCommand("ALTER TABLE Stock_H ALTER COLUMN Uploaded int Null;", AccessConnection)
                AccessCmd.ExecuteNonQuery()

                His_AccessCmd = New System.Data.OleDb.OleDbCommand("ALTER TABLE Stock_H ALTER COLUMN Uploaded int Null;", His_AccessConnection)
                His_AccessCmd.ExecuteNonQuery()
            Else
                GSQLCmd = New System.Data.SqlClient.SqlCommand("ALTER TABLE Stock_H ALTER COLUMN Uploaded int Null;", GSQLConnection)
                GSQLCmd.ExecuteNonQuery()

                His_GSQLCmd = New System.Data.SqlClient.SqlCommand("ALTER TABLE Stock_H ALTER COLUMN Uploaded int Null;", His_GSQLConnection)
                His_GSQLCmd.ExecuteNonQuery()
            End If
        End If
        ' The marker's Note is set to Ver_Number whenever the stamp read differs, including the
        ' empty stamp after a fresh marker insert. The row is matched by T_UUID '-109', which
        ' relies on ACC_T having T_UUID, a column the migration block adds.
        If LVerNumber <> Ver_Number Then
            UpDateData("ACC_T", "[Note] = " & "'" & Ver_Number & "'", " Where T_UUID = " & "'-109'")
        End If
        ' Releases whatever rows are still held in the shared DataSet.
        My_Dataset.Clear()
    End Sub

    ''' <summary>
    ''' Escapes text for a single-quoted SQL literal by doubling each apostrophe, so it's becomes
    ''' it''s. Nothing yields an empty string, which ends up as '' in the statement.
    ''' </summary>
    Private Function SqlLiteralText(ByVal Value As String) As String
        If Value Is Nothing Then Return ""
        Return Value.Replace("'", "''")
    End Function

End Module
