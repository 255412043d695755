' Stand-in for Windows' Scripting runtime (the COM object Scripting.FileSystemObject), which this
' machine lacks. It is built into the program, so CreateObject("Scripting.FileSystemObject") finds
' it by its ProgId. Only what the program calls: GetFolder, and a folder's Path, Size, SubFolders.
<Runtime.InteropServices.ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject

    Public Function GetFolder(ByVal FolderPath As String) As Folder
        If Not IO.Directory.Exists(FolderPath) Then Throw New IO.DirectoryNotFoundException("Path not found: " & FolderPath)
        Return New Folder(FolderPath)
    End Function

    Public Class Folder
        Private ReadOnly FolderPath As String

        Friend Sub New(ByVal FolderPath As String)
            Me.FolderPath = FolderPath
        End Sub

        Public ReadOnly Property Path As String
            Get
                Return FolderPath
            End Get
        End Property

        ''' <summary>
        ''' Bytes of all the files in the folder and below it.
        ''' </summary>
        Public ReadOnly Property Size As Long
            Get
                Return New IO.DirectoryInfo(FolderPath).GetFiles("*", IO.SearchOption.AllDirectories).Sum(Function(F) F.Length)
            End Get
        End Property

        ''' <summary>
        ''' Each subfolder's Path is this Path, the separator and its name, as Windows gives it.
        ''' </summary>
        Public ReadOnly Property SubFolders As List(Of Folder)
            Get
                Return New IO.DirectoryInfo(FolderPath).GetDirectories.Select(Function(D) New Folder(FolderPath & PSNPKGDecryptorExtractor.EnvSep.Chr & D.Name)).ToList
            End Get
        End Property
    End Class

End Class
