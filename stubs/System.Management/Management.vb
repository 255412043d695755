' Stand-in for Windows' WMI (System.Management), a host this machine lacks: Mono's assembly throws
' NotImplementedException. Only the members PSPDialog uses. A query is answered by the class named
' after FROM; the rest of the query is not read.
' - Win32_LogicalDisk: this machine's fixed drives.
' - Win32_DiskDrive: a stand-in PSP when the environment variable PSP_DRIVE names its drive, a
'   two-character name such as P: (a folder of that name in the working folder, holding ISO and
'   PSP/GAME). Its partition's logical disk has that Name and DeviceID. Without it, no disk.

Public Class ManagementScope
End Class

Public Class ObjectQuery
    Friend ReadOnly QueryString As String

    Public Sub New(ByVal queryString As String)
        Me.QueryString = queryString
    End Sub
End Class

Public Class ManagementException
    Inherits Exception

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class ManagementObjectCollection
    Inherits ObjectModel.ReadOnlyCollection(Of ManagementObject)

    Friend Sub New(ByVal objects As IList(Of ManagementObject))
        MyBase.New(objects)
    End Sub
End Class

Public Class ManagementObject
    Private ReadOnly Properties As Dictionary(Of String, Object)
    Private ReadOnly Related As Dictionary(Of String, ManagementObject)

    Friend Sub New(ByVal properties As Dictionary(Of String, Object), Optional ByVal related As Dictionary(Of String, ManagementObject) = Nothing)
        Me.Properties = properties
        Me.Related = If(related, New Dictionary(Of String, ManagementObject))
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            If Not Properties.ContainsKey(propertyName) Then Throw New ManagementException("Not found")
            Return Properties(propertyName)
        End Get
    End Property

    Public Function GetRelated(ByVal relatedClass As String) As ManagementObjectCollection
        If Related.ContainsKey(relatedClass) Then Return New ManagementObjectCollection({Related(relatedClass)})
        Return New ManagementObjectCollection(New ManagementObject() {})
    End Function
End Class

Public Class ManagementObjectSearcher
    Private ReadOnly Query As ObjectQuery

    Public Sub New(ByVal scope As ManagementScope, ByVal query As ObjectQuery)
        Me.Query = query
    End Sub

    Public Sub New(ByVal queryString As String)
        Query = New ObjectQuery(queryString)
    End Sub

    Public Sub New(ByVal scope As String, ByVal queryString As String)
        Query = New ObjectQuery(queryString)
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Dim ClassName As String = Text.RegularExpressions.Regex.Match(Query.QueryString, "\bFROM\s+(\w+)", Text.RegularExpressions.RegexOptions.IgnoreCase).Groups(1).Value
        Select Case ClassName.ToUpperInvariant
            Case "WIN32_LOGICALDISK"
                Return New ManagementObjectCollection(IO.DriveInfo.GetDrives.Where(Function(D) D.DriveType = IO.DriveType.Fixed AndAlso D.IsReady).Select(Function(D) New ManagementObject(New Dictionary(Of String, Object) From {
                    {"Name", D.Name}, {"VolumeName", D.VolumeLabel}, {"SystemName", Environment.MachineName}, {"Size", D.TotalSize}, {"FreeSpace", D.TotalFreeSpace}})).ToList)
            Case "WIN32_DISKDRIVE"
                Dim Drive As String = Environment.GetEnvironmentVariable("PSP_DRIVE")
                If String.IsNullOrEmpty(Drive) Then Exit Select
                Dim LogicalDisk As New ManagementObject(New Dictionary(Of String, Object) From {{"Name", Drive}, {"DeviceID", Drive}})
                Dim Partition As New ManagementObject(New Dictionary(Of String, Object) From {{"Name", "Disk #1, Partition #0"}},
                                                      New Dictionary(Of String, ManagementObject) From {{"Win32_LogicalDisk", LogicalDisk}})
                Dim Disk As New ManagementObject(New Dictionary(Of String, Object) From {{"Model", "Sony PSP"}, {"PNPDeviceID", "USBSTOR\DISK&VEN_SONY&PROD_PSP\" & Drive}},
                                                 New Dictionary(Of String, ManagementObject) From {{"Win32_DiskPartition", Partition}})
                Return New ManagementObjectCollection({Disk})
        End Select
        Return New ManagementObjectCollection(New ManagementObject() {})
    End Function
End Class
