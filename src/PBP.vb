''' <summary>
''' What was read of the current package, for the IMAGES popup.
''' </summary>
Public Class PBP

    Structure IMAGES
        Private Reserved As Integer
        Shared ICON0 As Image
        Shared PIC0 As Image
    End Structure

    Structure SFO
        Private Reserved As Integer
        Shared TITLE_ID As String = ""
    End Structure

End Class
