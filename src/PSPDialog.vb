Imports System.IO
Imports System.Management
''' <summary>
''' A dialog for choosing a target folder for ISO images and a folder for PSOne games on a PSP
''' storage device. It reports the choices through the shared fields of PSPDevice, and its Cancel
''' path also resets options on other forms.
''' </summary>
Public Class PSPDialog

    ''' <summary>
    ''' Every field but Reserved is Shared, so it belongs to the type rather than to an instance,
    ''' and a value the dialog sets stays there for the rest of the program until it is written
    ''' again.
    ''' </summary>
    Structure PSPDevice
        Private Reserved As Integer
        Shared DevicePath As String = ""
        Shared DevicePathPSOne As String = ""
        ''' <summary>
        ''' Buffer size in bytes, 524288 by default; ComboBox_BufferSize_SelectedIndexChanged
        ''' rewrites it.
        ''' </summary>
        Shared DeviceBuffer As Integer = 1024 * 512
        Shared DeviceFreeSpace As String = ""
        Shared DirID As String = ""
        ''' <summary>
        ''' Shared initializers run once, in declaration order, so these paths are built from
        ''' whatever DevicePath, DevicePathPSOne and DirID hold at that moment and do not follow
        ''' later assignments to them.
        ''' </summary>
        Shared DirISO As String = DevicePath
        Shared DirGAME As String = DevicePath + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "GAME" + PSNPKGDecryptorExtractor.EnvSep.Chr + DirID
        Shared DirTHEME As String = DevicePath + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "THEME"
        Shared DirGAMEPSOne As String = DevicePathPSOne
    End Structure

    ''' <summary>
    ''' Clears both lists and disables the whole form, so nothing can be chosen until Shown has
    ''' finished scanning drives and re-enables it.
    ''' </summary>
    Private Sub PSPDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ResizeRedraw = True
        ComboBox_PSPDevice.Items.Clear()
        ComboBox_PSOnePath.Items.Clear()
        ComboBox_PSPDevice.Text = ""
        ComboBox_PSOnePath.Text = ""
        Me.Enabled = False
    End Sub

    ''' <summary>
    ''' Shown fires after the form is visible, so the "Wait a Moment..." text can appear while the
    ''' drive scan runs.
    ''' </summary>
    Private Sub PSPDialog_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Label_AvailableFreeSpace.Text = "Wait a Moment..."
        ComboBox_PSPDevice.Items.Clear()
        Dim i As Integer, DirInfo As DriveInfo

        For i = 0 To My.Computer.FileSystem.Drives.Count - 1
            ' A removable drive counts only if it has a PSP\GAME folder; its ISO folder tree then
            ' feeds the device list, and its PSP\GAME tree feeds the PSOne list.
            If My.Computer.FileSystem.Drives(i).DriveType = DriveType.Removable Then
                If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.Drives(i).Name + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "GAME") Then
                    Me.ListFolder(My.Computer.FileSystem.Drives(i).RootDirectory.Name + PSNPKGDecryptorExtractor.EnvSep.Chr + "ISO")
                    Me.ListFolderPSOne(My.Computer.FileSystem.Drives(i).RootDirectory.Name + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "GAME")
                End If
            End If
        Next
        ' Restores the previous choices. Setting Text does not require that the path is among the
        ' scanned entries.
        ComboBox_PSPDevice.Text = PSPDevice.DevicePath
        ComboBox_PSOnePath.Text = PSPDevice.DevicePathPSOne
        Label_AvailableFreeSpace.Text = "Available Free Space: ..."
        If Directory.Exists(ComboBox_PSPDevice.Text) Then
            DirInfo = New DriveInfo(Path.GetPathRoot(ComboBox_PSPDevice.Text))
            Label_AvailableFreeSpace.Text = "Available Free Space: " + FormatSize(DirInfo.AvailableFreeSpace)
        End If
        Me.Enabled = True
        ' When no buffer size is chosen yet, selecting index 0 fires
        ' ComboBox_BufferSize_SelectedIndexChanged, which sets DeviceBuffer.
        If ComboBox_BufferSize.Text = "" Then
            ComboBox_BufferSize.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Queries WMI in the given scope for fixed local disks (DriveType=3) and returns one row per
    ''' disk. The columns are system name, device name, volume label, total GB, used GB, free GB and
    ''' percent free.
    ''' </summary>
    Public Shared Function GetLocalDisks(ByVal scope As ManagementScope) As String(,)
        Dim row As Integer
        Dim query As ObjectQuery = New ObjectQuery("SELECT * FROM Win32_LogicalDisk WHERE DriveType=3")
        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher(scope, query)
        Dim queryCollection As ManagementObjectCollection = searcher.Get()
        Dim volumeName As String = ""
        ' The first dimension is sized from the query count, so row stays in range; with no disks
        ' it has no rows.
        Dim resultsArray(queryCollection.Count - 1, 6) As String
        row = 0
        Dim total, used, free As Decimal
        Dim percentageFree As Integer
        For Each mo As ManagementObject In queryCollection
            If String.IsNullOrEmpty(Convert.ToString(mo("VolumeName"))) Then
                volumeName = "Local Disk"
            Else
                volumeName = Convert.ToString(mo("VolumeName"))
            End If
            Dim serverNameString As String = Convert.ToString(mo("SystemName"))
            Dim deviceNameString As String = Convert.ToString(mo("Name"))
            ' 1073741824 is 1024^3, so a Size of 536870912000 becomes 500.00. Used space is taken
            ' from the already rounded total and free.
            total = Math.Round(Convert.ToDecimal(mo("Size")) / 1073741824, 2)
            free = Math.Round(Convert.ToDecimal(mo("FreeSpace")) / 1073741824, 2)
            used = total - free
            ' Rounded to a whole percent: 125 free of 500 total gives 25.
            percentageFree = Convert.ToInt32((free / total) * 100)
            resultsArray(row, 0) = serverNameString
            resultsArray(row, 1) = deviceNameString
            resultsArray(row, 2) = volumeName
            resultsArray(row, 3) = Convert.ToString(total)
            resultsArray(row, 4) = Convert.ToString(used)
            resultsArray(row, 5) = Convert.ToString(free)
            resultsArray(row, 6) = Convert.ToString(percentageFree)
            row += 1
        Next
        Return resultsArray
    End Function
    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_OK.Click
        ' OK is the only handler that stores the chosen paths.
        PSPDevice.DevicePath = ComboBox_PSPDevice.Text
        PSPDevice.DevicePathPSOne = ComboBox_PSOnePath.Text
        Close()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' Errors are skipped so that every reset below still runs, even if setting SelectedIndex
        ' on another form throws.
        On Error Resume Next
        PSPDevice.DevicePath = ""
        PSPDevice.DevicePathPSOne = ""
        ' Cancel also moves the extract choice on both the main and batch forms to index 1 and
        ' clears IS_ExtractnDecryptnMOVE.
        PSNPKGDecryptorExtractor.ComboBox_Extract.SelectedIndex = 1
        BatchMode.ComboBox_Extract.SelectedIndex = 1
        IS_ExtractnDecryptnMOVE = False
        Close()
    End Sub
    ''' <summary>
    ''' Adds the folder and each of its direct subfolders, except VIDEO, to the device list. A
    ''' missing folder adds nothing. Folder enumeration goes through the late-bound
    ''' Scripting.FileSystemObject.
    ''' </summary>
    Private Sub ListFolder(ByVal sFolderPath As String)
        Dim oFolder
        Dim subfolder
        If Not Directory.Exists(sFolderPath) Then Return
        Dim oFSO = CreateObject("Scripting.FileSystemObject")
        oFolder = oFSO.GetFolder(sFolderPath)
        ' Callers append a separator to a root name that already ends in one, so the path can hold
        ' a doubled separator. Replace collapses it before the path is listed.
        ComboBox_PSPDevice.Items.Add(sFolderPath.Replace(PSNPKGDecryptorExtractor.EnvSep.Chr + PSNPKGDecryptorExtractor.EnvSep.Chr, PSNPKGDecryptorExtractor.EnvSep.Chr))
        For Each subfolder In oFolder.SubFolders
            ' The VIDEO path is normalized the same way, so it can equal the subfolder's Path.
            If subfolder.Path <> (sFolderPath + PSNPKGDecryptorExtractor.EnvSep.Chr + "VIDEO").Replace(PSNPKGDecryptorExtractor.EnvSep.Chr + PSNPKGDecryptorExtractor.EnvSep.Chr, PSNPKGDecryptorExtractor.EnvSep.Chr) Then
                ComboBox_PSPDevice.Items.Add(subfolder.Path)
            End If
        Next
        oFolder = Nothing
        oFSO = Nothing
    End Sub
    ''' <summary>
    ''' Works like ListFolder but fills the PSOne list. It skips every subfolder whose full path
    ''' starts with GAME plus separator plus NP, so any folder whose name begins with NP is left
    ''' out.
    ''' </summary>
    Private Sub ListFolderPSOne(ByVal sFolderPath As String)
        Dim oFolder
        Dim subfolder
        If Not Directory.Exists(sFolderPath) Then Return
        Dim oFSO = CreateObject("Scripting.FileSystemObject")
        oFolder = oFSO.GetFolder(sFolderPath)
        ComboBox_PSOnePath.Items.Add(sFolderPath.Replace(PSNPKGDecryptorExtractor.EnvSep.Chr + PSNPKGDecryptorExtractor.EnvSep.Chr, PSNPKGDecryptorExtractor.EnvSep.Chr))
        For Each subfolder In oFolder.SubFolders
            If Not subfolder.Path.ToString.StartsWith((sFolderPath + PSNPKGDecryptorExtractor.EnvSep.Chr + "NP").Replace(PSNPKGDecryptorExtractor.EnvSep.Chr + PSNPKGDecryptorExtractor.EnvSep.Chr, PSNPKGDecryptorExtractor.EnvSep.Chr)) Then
                ComboBox_PSOnePath.Items.Add(subfolder.Path)
            End If
        Next
        oFolder = Nothing
        oFSO = Nothing
    End Sub
    ''' <summary>
    ''' Walks each disk drive whose PNPDeviceID equals driveID to its partitions and their logical
    ''' disks. It returns the DeviceID of the last logical disk it visits, or an empty string when
    ''' nothing matches.
    ''' </summary>
    Public Shared Function GetDriveLetter(ByVal driveID As String) As String
        Dim DriveLetter As String = ""
        Dim searcher As New Management.ManagementObjectSearcher( _
            "SELECT * FROM Win32_DiskDrive")
        For Each diskdrive As ManagementObject In searcher.Get()
            If diskdrive("PNPDeviceID").ToString.Equals(driveID) Then
                For Each partition As ManagementObject In diskdrive.GetRelated( _
                    "Win32_DiskPartition")
                    For Each disk As ManagementObject In partition.GetRelated( _
                        "Win32_LogicalDisk")
                        DriveLetter = disk("DeviceID").ToString
                    Next
                Next
            End If
        Next
        Return DriveLetter
    End Function
    ''' <summary>
    ''' Both lists are rebuilt and OK stays disabled until a selection handler turns it back on.
    ''' Rescan is disabled while the scan runs.
    ''' </summary>
    Private Sub Button_Rescan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Rescan.Click
        Dim mosDiskDrive As ManagementObjectSearcher
        Dim MObjDisk, MObjPartition As ManagementObject
        Button_Rescan.Enabled = False
        Dim i As Integer
        ComboBox_PSPDevice.Items.Clear()
        ComboBox_PSOnePath.Items.Clear()
        Button_OK.Enabled = False
        Label_AvailableFreeSpace.Text = "Available Free Space: ..."
        ' Without Force Detect this repeats the scan from Shown. With it, WMI picks any disk drive
        ' whose model contains "PSP", whatever its drive type and whether or not PSP\GAME exists.
        If CheckBox_ForceDetect.Checked = False Then
            For i = 0 To My.Computer.FileSystem.Drives.Count - 1
                If My.Computer.FileSystem.Drives(i).DriveType = DriveType.Removable Then
                    If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.Drives(i).Name + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "GAME") Then
                        Me.ListFolder(My.Computer.FileSystem.Drives(i).RootDirectory.Name + PSNPKGDecryptorExtractor.EnvSep.Chr + "ISO")
                        Me.ListFolderPSOne(My.Computer.FileSystem.Drives(i).RootDirectory.Name + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "GAME")
                    End If
                End If
            Next
        Else

            Try
                mosDiskDrive = New ManagementObjectSearcher("root\CIMV2", _
                    "SELECT * FROM Win32_DiskDrive")
                For Each MObjDisk In mosDiskDrive.Get

                    If MObjDisk("Model").ToString().ToUpper.Contains("PSP") Then
                        For Each MObjPartition In MObjDisk.GetRelated("Win32_DiskPartition")
                            For Each objLogicalDisk In MObjPartition.GetRelated("Win32_LogicalDisk")
                                ' Substring(0, 2) keeps just the drive letter and colon from the
                                ' logical disk name.
                                Me.ListFolder(objLogicalDisk("Name").ToString.Substring(0, 2) + PSNPKGDecryptorExtractor.EnvSep.Chr + "ISO")
                                Me.ListFolderPSOne(objLogicalDisk("Name").ToString.Substring(0, 2) + PSNPKGDecryptorExtractor.EnvSep.Chr + "PSP" + PSNPKGDecryptorExtractor.EnvSep.Chr + "GAME")
                            Next objLogicalDisk
                        Next MObjPartition
                    End If
                Next
            Catch ex As ManagementException
            End Try

        End If
        Button_Rescan.Enabled = True

    End Sub

    ''' <summary>
    ''' Shows the free space of the drive that holds the device folder. A DriveInfo error is
    ''' swallowed and leaves the label as it was.
    ''' </summary>
    Private Sub ComboBox_PSPDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_PSPDevice.SelectedIndexChanged
        Dim DirInfo As DriveInfo
        Try
            If Directory.Exists(ComboBox_PSPDevice.Text) Then
                DirInfo = New DriveInfo(Path.GetPathRoot(ComboBox_PSPDevice.Text))
                PSPDevice.DeviceFreeSpace = DirInfo.AvailableFreeSpace
                Label_AvailableFreeSpace.Text = "Available Free Space: " + FormatSize(DirInfo.AvailableFreeSpace)
            End If
        Catch ex As Exception

        End Try
        ' OK needs text in both boxes. The same check runs in the PSOne handler, so either
        ' selection can be the one that enables OK.
        If ComboBox_PSPDevice.Text <> "" AndAlso ComboBox_PSOnePath.Text <> "" Then
            Button_OK.Enabled = True
        Else
            Button_OK.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Val reads the leading number, so "256 KB" gives 256 * 1024 = 262144 bytes. An entry that is
    ''' neither Default nor contains KB leaves DeviceBuffer unchanged.
    ''' </summary>
    Private Sub ComboBox_BufferSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_BufferSize.SelectedIndexChanged
        If ComboBox_BufferSize.Text = "Default" Then
            PSPDevice.DeviceBuffer = 1024 * 512
        ElseIf ComboBox_BufferSize.Text.Contains("KB") Then
            PSPDevice.DeviceBuffer = Val(ComboBox_BufferSize.Text) * 1024
        End If
    End Sub

    ''' <summary>
    ''' When the device box is empty, both shared paths are cleared on close, however the form was
    ''' closed.
    ''' </summary>
    Private Sub PSPDialog_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If ComboBox_PSPDevice.Text = "" Then
            PSPDevice.DevicePath = ""
            PSPDevice.DevicePathPSOne = ""
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the device handler. The free space shown is still for the device folder's drive, not
    ''' the PSOne path.
    ''' </summary>
    Private Sub ComboBox_PSOnePath_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox_PSOnePath.SelectedIndexChanged
        Dim DirInfo As DriveInfo
        Try
            If Directory.Exists(ComboBox_PSPDevice.Text) Then
                DirInfo = New DriveInfo(Path.GetPathRoot(ComboBox_PSPDevice.Text))
                PSPDevice.DeviceFreeSpace = DirInfo.AvailableFreeSpace
                Label_AvailableFreeSpace.Text = "Available Free Space: " + FormatSize(DirInfo.AvailableFreeSpace)
            End If
        Catch ex As Exception

        End Try
        If ComboBox_PSPDevice.Text <> "" AndAlso ComboBox_PSOnePath.Text <> "" Then
            Button_OK.Enabled = True
        Else
            Button_OK.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Repaints the whole form on every resize, together with ResizeRedraw set in Load.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Refresh()
    End Sub
End Class
