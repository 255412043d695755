' Checks whether a file with an .iso extension carries a PSP game or UMD video tag, returning
' "ISO" on a match and a readable message otherwise.
Imports System.IO
Imports System.Text

Public Class PSPISO
    Public Shared Function IsPSPISO(ByVal file As String) As String
        Try
            If Path.GetExtension(file).ToLower = ".iso" Then
                Dim BinR As New System.IO.BinaryReader(New System.IO.StreamReader(file).BaseStream)

                BinR.BaseStream.Position = &H8008
                Dim buffer() As Byte = BinR.ReadBytes(9)
                BinR.Close()

                Dim test_is_psp_iso As String = Functions.RemoveAllWhiteSpaces(Encoding.ASCII.GetString(buffer))

                If test_is_psp_iso = "PSPGAME" Or _
                   test_is_psp_iso = "UMDVIDEO" Then
                    Return "ISO"
                End If
            End If
        Catch ex As Exception
            ' A file that cannot be opened or read lands here instead of throwing to the caller.
            Return ("Error while checking ISO file!")
        End Try
        ' Reached for any other extension or an unmatched tag.
        Return ("This file is not a valid PSP ISO file!")
    End Function
End Class
