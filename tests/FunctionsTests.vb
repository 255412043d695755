''' <summary>
''' Checks the byte search in memory, where a failed partial match must not hide a real match that
''' starts inside it, and across a large file, where the result is an absolute offset and a missing
''' pattern gives -1.
''' </summary>
Public Class FunctionsTests

    <Fact>
    Public Sub FindBytes_AfterAPartialMatch_AndReadAndProcessLargeFile_GiveThePlaceInTheFile()
        Assert.Equal(1L, Functions.FindBytes({1, 1, 2}, {1, 2}))
        Assert.Equal(3L, Functions.FindBytes({5, 1, 2, 1, 2, 3}, {1, 2, 3}))
        Dim Large As String = Path.GetTempFileName
        Try
            Using fs As New FileStream(Large, FileMode.Create)
                fs.SetLength(9000000)
                fs.Position = 5999999
                ' Writing 7,7,7,8 at 5999999 puts the pattern 7,7,8 at 6000000, just after a
                ' leading 7 that starts a false match.
                fs.Write({7, 7, 7, 8}, 0, 4)
            End Using
            Assert.Equal(6000000L, Functions.ReadAndProcessLargeFile(Large, {7, 7, 8}))
            Assert.Equal(6000000L, Functions.ReadAndProcessLargeFile(Large, {7, 7, 8}, 4194304))
            Assert.Equal(-1L, Functions.ReadAndProcessLargeFile(Large, {7, 8, 9}))
            ' Past the file's end the buffer holds no bytes of it.
            File.WriteAllBytes(Large, {1, 0})
            Assert.Equal(-1L, Functions.ReadAndProcessLargeFile(Large, {0, 0}))
        Finally
            File.Delete(Large)
        End Try
    End Sub

End Class
