' Declares the main form's shared state: a registry key, localized message strings, a stream
' writer and link strings, along with Unicode P/Invoke bindings to the Win32 INI profile read and
' write functions.
Imports System.Runtime.InteropServices ' to use INI settings file
Imports System.IO
Imports System.Drawing.Imaging
Imports Microsoft.Win32 ' to read/write Registry
Imports System.Windows.Forms.Clipboard
Imports System.ComponentModel


Namespace ScrnSnap
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class Frm_Main
    Inherits System.Windows.Forms.Form

    Public regShell As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' All nine message strings start as Nothing and must be assigned before they are shown.
    ''' </summary>
    Private String_ConfirmCloseMsg, String_ImagePathInvalid, String_RunningInBackground, String_ReadmeNotFound, _
            String_ChangelogNotFound, String_NoImagesInClip, String_SelectOrCreateFolder, String_FileNameIsEmpty, _
            String_AdminPrivileges As String
    Dim IOSW As StreamWriter
    Dim DirectURL, ShareURL, BBCode, Markdown, DeleteURL As String
    ''' <summary>
    ''' Returns nonzero on success and zero on failure.
    ''' </summary>
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' The caller passes a pre-filled buffer such as Space(255), with nSize set to its length; the
    ''' return value is the number of characters copied, and lpDefault is copied when the key is
    ''' absent.
    ''' </summary>
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer

    Private components As System.ComponentModel.IContainer
End Class
End Namespace
