' Adds and removes an "Upload to Imgur" entry on the Explorer right-click menu for eight image
' extensions by writing under HKEY_CLASSES_ROOT\SystemFileAssociations. RegisterToType and
' RemoveFromType call a private helper once per extension. Both helpers build the same
' "<type>\shell\<verb>" path, so the key one writes is the key the other deletes. IsRegistered
' checks that same path without writing, so a caller can show the current state. The public
' methods pass over errors rather than raise them.
Imports Microsoft.Win32
Imports System
Imports System.Security.Permissions
Imports System.Windows.Forms


Namespace ScrnSnap
Public Class FileAssociation

#Region "Private Methods that Register and Remove"
    '  registration key structure:
    '     HKEY_CLASSES_ROOT
    '        mysamplefile_type
    '           shell
    '              {verb}
    '                 command
    '                    (Default) = "c:\path\app.exe "%1""

    Private Sub RegisterLink(ByVal ImageType As String, ByVal KeyName As String, ByVal ContextString As String, ByVal MyCommand As String)

        ' For ".png" under SystemFileAssociations and the verb "Upload to Imgur" this gives
        ' "SystemFileAssociations\.png\shell\Upload to Imgur".
        Dim FullKeyPath As String = String.Format("{0}\shell\{1}", ImageType, KeyName)

        ' CreateSubKey opens the key if it already exists, so registering twice overwrites the
        ' values instead of failing.
        Using userCustomKey As RegistryKey = _
            Registry.ClassesRoot.CreateSubKey(FullKeyPath)

            ' The default value is the menu text; the Icon value ending ",0" selects the first
            ' icon resource in the running executable.
            userCustomKey.SetValue(Nothing, ContextString)
            userCustomKey.SetValue("Icon", Application.ExecutablePath & ",0")

        End Using

        Using userCustomKeyCommand As RegistryKey = _
            Registry.ClassesRoot.CreateSubKey(String.Format("{0}\command", FullKeyPath))

            ' The shell replaces %1 with the clicked file's path; quoting both the executable and
            ' %1 keeps paths with spaces as single arguments.
            userCustomKeyCommand.SetValue(Nothing, MyCommand)

        End Using

    End Sub

    Private Sub RemoveLink(ByVal ImageType As String, ByVal KeyName As String, ByVal ContextString As String, ByVal MyCommand As String)

        Dim FullKeyPath As String = String.Format("{0}\shell\{1}", ImageType, KeyName)
        ' Deletes the verb key and its command subkey together; a missing key throws, which the
        ' callers' On Error Resume Next passes over.
        Registry.ClassesRoot.DeleteSubKeyTree(FullKeyPath)

    End Sub

    Public Shared Function IsRegistered(ByVal fileType As String, ByVal shellKeyName As String) As Boolean
        ' returns True if the fileType has a subkey of "shell" and that
        '   shell has a subkey of shellKeyName.
        Dim keypath As String = String.Format("{0}\shell\{1}", fileType, shellKeyName)
        ' Opens read-only; OpenSubKey returns Nothing when any part of the path is missing, and
        ' Using skips disposal for Nothing.
        Using userCustomKey As RegistryKey = Registry.ClassesRoot.OpenSubKey(keypath, False)
            Return userCustomKey IsNot Nothing
        End Using
    End Function
#End Region

    ''' <summary>
    ''' RegisterToType
    ''' </summary>
    Public Sub RegisterToType()

        ' A failing call, for example without write access to HKEY_CLASSES_ROOT, moves on to the
        ' next extension, so one failure does not stop the rest.
        On Error Resume Next

        RegisterLink("SystemFileAssociations\.jpg", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.jpeg", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.bmp", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.png", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.gif", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.tif", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.wmf", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
        RegisterLink("SystemFileAssociations\.emf", "Upload to Imgur", "Upload to Imgur", """" & Application.ExecutablePath & """ ""%1""")
    End Sub

    Public Sub RemoveFromType()

        On Error Resume Next

        RemoveLink("SystemFileAssociations\.jpg", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.jpeg", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.bmp", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.png", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.gif", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.tif", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.wmf", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
        RemoveLink("SystemFileAssociations\.emf", "Upload to Imgur", "Upload to Imgur", Application.ExecutablePath & " ""%1""")
    End Sub

End Class
End Namespace
