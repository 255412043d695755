''' <summary>
''' State of the current decryption job, shared by the dialogs.
''' </summary>
Public Module Decryptions

    ''' <summary>
    ''' Set while "Extract &amp; Decrypt &amp; Move to PSP" is chosen; PSPDialog's Cancel clears it.
    ''' </summary>
    Public IS_ExtractnDecryptnMOVE As Boolean = False

    Structure PKGInfos
        Private Reserved As Integer
        ''' <summary>
        ''' The nine-character game ID of the package's content ID, e.g. "NPUB30001".
        ''' </summary>
        Shared GAMEID As String = ""
    End Structure

End Module
