''' <summary>
''' Runs the device dialog against folders named under P:, created while a private temporary folder
''' is the working directory. Rescan shows the dialog, forces detection, clicks Rescan and returns
''' the device entries followed by the second list's entries. PSPDialog.PSPDevice and the main forms
''' are shared state, and the checks read them after the dialog closes. Dispose clears PSP_DRIVE,
''' restores the working directory and deletes the folder.
''' </summary>
Public Class PSPTests
    Implements IDisposable

    Private ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath, Path.GetRandomFileName)).FullName
    ''' <summary>
    ''' Saved so that Dispose can restore the working directory that New changes.
    ''' </summary>
    Private ReadOnly WorkingFolder As String = Environment.CurrentDirectory

    ''' <summary>
    ''' A stand-in PSP drive, P:, in a working folder of its own.
    ''' </summary>
    Public Sub New()
        Environment.CurrentDirectory = Folder
        For Each SubFolder In {"P:/ISO/VIDEO", "P:/ISO/GAMES", "P:/PSP/GAME/SLUS00001", "P:/PSP/GAME/NPUZ00001"}
            Directory.CreateDirectory(SubFolder)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Environment variables are process-wide, so PSP_DRIVE is cleared for later tests.
        Environment.SetEnvironmentVariable("PSP_DRIVE", Nothing)
        Environment.CurrentDirectory = WorkingFolder
        Directory.Delete(Folder, True)
    End Sub

    Private Shared Function Rescan(ByVal Dialog As PSPDialog) As String()
        Dialog.Show()
        ' Lets pending window messages run before the checkbox is set and the button is clicked.
        Windows.Forms.Application.DoEvents()
        Dialog.CheckBox_ForceDetect.Checked = True
        Dialog.Button_Rescan.PerformClick()
        Return Dialog.ComboBox_PSPDevice.Items.Cast(Of String).Concat(Dialog.ComboBox_PSOnePath.Items.Cast(Of String)).ToArray
    End Function

    <Fact>
    Public Sub Rescan_ByDeviceModel_ListsTheFoldersButVIDEOAndNP_AndOKKeepsTheChoice()
        Environment.SetEnvironmentVariable("PSP_DRIVE", "P:")
        Using Dialog As New PSPDialog
            ' VIDEO and NPUZ00001 exist but are left out, and each parent folder comes before its
            ' subfolder.
            Assert.Equal({"P:/ISO", "P:/ISO/GAMES", "P:/PSP/GAME", "P:/PSP/GAME/SLUS00001"}, Rescan(Dialog))
            Dialog.ComboBox_BufferSize.SelectedItem = "64 KB"
            Dialog.ComboBox_PSPDevice.SelectedIndex = 1
            ' With only a device path chosen, OK stays disabled until a second path is picked.
            Assert.False(Dialog.Button_OK.Enabled)
            Dialog.ComboBox_PSOnePath.SelectedIndex = 1
            Assert.True(Dialog.Button_OK.Enabled)
            Dialog.Button_OK.PerformClick()
        End Using
        Assert.Equal("P:/ISO/GAMES", PSPDialog.PSPDevice.DevicePath)
        Assert.Equal("P:/PSP/GAME/SLUS00001", PSPDialog.PSPDevice.DevicePathPSOne)
        Assert.Equal(64 * 1024, PSPDialog.PSPDevice.DeviceBuffer)
    End Sub

    <Fact>
    Public Sub Rescan_WithoutAPSP_ListsNothing_AndCancelTurnsMoveOff()
        Dim Main = Global.PSNPKGDecryptorANDExtractor.My.MyProject.Forms.PSNPKGDecryptorExtractor
        Main.ComboBox_Extract.SelectedIndex = 2
        ' Sets the move flag and extract choice 2, which Cancel is expected to turn back to off
        ' and 1 in both windows.
        IS_ExtractnDecryptnMOVE = True
        Using Dialog As New PSPDialog
            Assert.Empty(Rescan(Dialog))
            Assert.False(Dialog.Button_OK.Enabled)
            Dialog.Button_Cancel.PerformClick()
        End Using
        Assert.Equal("", PSPDialog.PSPDevice.DevicePath)
        Assert.Equal(1, Main.ComboBox_Extract.SelectedIndex)
        Assert.Equal(1, Global.PSNPKGDecryptorANDExtractor.My.MyProject.Forms.BatchMode.ComboBox_Extract.SelectedIndex)
        Assert.False(IS_ExtractnDecryptnMOVE)
    End Sub

    <Fact>
    Public Sub Rescan_APSPWithoutAnISOFolder_ListsItsGames()
        Directory.Delete("P:/ISO", True)
        Environment.SetEnvironmentVariable("PSP_DRIVE", "P:")
        Using Dialog As New PSPDialog
            Assert.Equal({"P:/PSP/GAME", "P:/PSP/GAME/SLUS00001"}, Rescan(Dialog))
        End Using
    End Sub

    <Fact>
    Public Sub GetFolderSize_CountsTheFilesInSubfolders()
        File.WriteAllBytes("P:/PSP/GAME/SLUS00001/EBOOT.PBP", New Byte(999) {})
        File.WriteAllBytes("P:/PSP/GAME/NPUZ00001/EBOOT.PBP", New Byte(23) {})
        ' 1000 bytes in one game folder and 24 in the other sum to 1024, so files in nested
        ' folders are counted.
        Assert.Equal(1024L, Functions.GetFolderSize("P:/PSP"))
    End Sub

End Class
