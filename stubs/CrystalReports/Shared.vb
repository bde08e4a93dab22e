' Stands in for the Crystal Reports library's CrystalDecisions.Shared namespace (export options),
' which can't be had here. Only the members this program calls.
Namespace CrystalDecisions.Shared

    ''' <summary>Where an export goes; the program exports to a disk file only.</summary>
    Public Enum ExportDestinationType
        NoDestination = 0
        DiskFile = 1
    End Enum

    ''' <summary>The export format; the program asks for PDF only.</summary>
    Public Enum ExportFormatType
        NoFormat = 0
        PortableDocFormat = 5
    End Enum

    ''' <summary>The file an export to disk writes.</summary>
    Public Class DiskFileDestinationOptions
        Public Property DiskFileName As String = ""
    End Class

    ''' <summary>The options read by ReportDocument.Export.</summary>
    Public Class ExportOptions
        Public Property ExportDestinationType As ExportDestinationType = ExportDestinationType.NoDestination
        Public Property ExportFormatType As ExportFormatType = ExportFormatType.NoFormat
        Public Property DestinationOptions As Object
    End Class

End Namespace
