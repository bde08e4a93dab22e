' Stands in for the Windows Scripting Runtime's FileSystemObject (ProgID "Scripting.FileSystemObject"),
' which can't be had here. Compiled into the program so that CreateObject finds it. Its Drives
' answer from this machine: the mounted file systems that hold storage (Linux has no drive letters,
' so DriveLetter is empty).
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.Scripting

    <ProgId("Scripting.FileSystemObject")>
    Public Class FileSystemObject
        ''' <summary>The mounted drives, read from /proc/mounts when it is there.</summary>
        Public ReadOnly Property Drives As Drives
            Get
                Return New Drives()
            End Get
        End Property
    End Class

    Public Class Drives
        Implements IEnumerable

        Private ReadOnly _List As New List(Of Drive)

        Friend Sub New()
            If Not File.Exists("/proc/mounts") Then Exit Sub
            Dim Seen As New HashSet(Of String)
            For Each Line As String In File.ReadAllLines("/proc/mounts")
                Dim F() As String = Line.Split(" "c)
                If F.Length < 3 Then Continue For
                Dim Source As String = Unescape(F(0)), MountPoint As String = Unescape(F(1)), FsType As String = F(2)
                Dim Kind As Integer = Drive.TypeOf(Source, FsType)
                If Kind < 0 OrElse Not Seen.Add(MountPoint) Then Continue For
                _List.Add(New Drive(Source, MountPoint, Kind))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _List.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _List.GetEnumerator()
        End Function

        ''' <summary>/proc/mounts writes a space as \040 and so on.</summary>
        Private Shared Function Unescape(s As String) As String
            Return System.Text.RegularExpressions.Regex.Replace(s, "\\([0-7]{3})", Function(m) ChrW(Convert.ToInt32(m.Groups(1).Value, 8)))
        End Function
    End Class

    ''' <summary>One mounted drive. DriveType uses the Scripting Runtime's numbers:
    ''' 1 removable, 2 fixed, 3 network, 4 CD-ROM (memory file systems such as tmpfs are
    ''' system folders here, not drives).</summary>
    Public Class Drive
        Private ReadOnly _Source As String
        Private ReadOnly _Kind As Integer

        Friend Sub New(source As String, mountPoint As String, kind As Integer)
            _Source = source
            Path = mountPoint
            _Kind = kind
        End Sub

        ''' <summary>Linux mounts have no drive letter.</summary>
        Public ReadOnly Property DriveLetter As String
            Get
                Return ""
            End Get
        End Property

        ''' <summary>Where the drive is mounted.</summary>
        Public ReadOnly Property Path As String

        Public ReadOnly Property DriveType As Integer
            Get
                Return _Kind
            End Get
        End Property

        ''' <summary>For a network drive, the share it is mounted from (e.g. //server/share); else empty.</summary>
        Public ReadOnly Property ShareName As String
            Get
                Return If(_Kind = 3, _Source, "")
            End Get
        End Property

        ''' <summary>The drive type of a mount, or -1 for a file system that is no drive (proc, sysfs, cgroup, tmpfs…).</summary>
        Friend Shared Function [TypeOf](source As String, fsType As String) As Integer
            Select Case fsType
                Case "nfs", "nfs4", "cifs", "smbfs", "smb3", "fuse.sshfs", "afs", "ncpfs", "davfs", "fuse.davfs2", "ceph", "glusterfs", "fuse.glusterfs"
                    Return 3
                Case "iso9660", "udf"
                    Return 4
            End Select
            If Not source.StartsWith("/dev/") Then Return -1
            ' A disk that the kernel marks removable (a USB stick, a card) is a removable drive.
            Dim Dev As String = System.IO.Path.GetFileName(source)
            Dim Disk As String = System.Text.RegularExpressions.Regex.Replace(Dev, "(?<=[a-z])\d+$|(?<=\d)p\d+$", "")
            Dim Flag As String = "/sys/block/" & Disk & "/removable"
            Try
                If File.Exists(Flag) AndAlso File.ReadAllText(Flag).Trim() = "1" Then Return 1
            Catch
            End Try
            Return 2
        End Function
    End Class

End Namespace
