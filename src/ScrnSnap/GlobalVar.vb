Namespace ScrnSnap
Module GlobalVar

    Public UILang As String
    Public _Culture As System.Globalization.CultureInfo
    ' Strings For Translations
    Public String_NotConnected As String
    Public String_UploadingToImgur As String

    Public File_Prefix As String
    Public File_Subfix As String
    Public Dir_Path As String
    ''' <summary>
    ''' CreateFile increments before use, so a counter of 0 yields file number 1.
    ''' </summary>
    Public Scrnshot_Counter As Integer = 0

    '---- For Shotkeys ----
    Public FSModifiers As Integer
    Public XKey As Integer

    ' Grab Image at Rectangle A
    Public Area As Integer

    ' Used when cropping the image
    Public ImageRect As Rectangle

    '---- Key Variables for Hotkey Settings ----
    Public KeyModifiers_Reg As Integer
    Public Key_Reg As Integer

    Public KeyID As Integer


End Module
End Namespace
