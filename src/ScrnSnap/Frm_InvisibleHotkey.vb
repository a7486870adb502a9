' Registers a system-wide hotkey against this form's window handle and forwards each WM_HOTKEY
' message to Frm_Main.Hotkey_Press. Hotkey_Load creates the atom ID and registers it;
' hotkey_unload must later use the same shared KeyID.
Imports System.Security.Permissions

Namespace ScrnSnap
Public Class Frm_InvisibleHotkey
    Public Sub hotkey_unload()
        HotkeyAPI.UnregisterHotkey(Me.Handle, KeyID)
        HotkeyAPI.GlobalDeleteAtom(KeyID)
    End Sub
    Public Sub Hotkey_Load()
        KeyModifiers_Reg = FSModifiers
        Key_Reg = XKey
        KeyID = HotkeyAPI.GlobalAddAtom("a")
        HotkeyAPI.RegisterHotkey(Me.Handle, KeyID, FSModifiers, XKey)
    End Sub
    <PermissionSetAttribute(SecurityAction.Demand, Name:="FullTrust")> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' The base WndProc still runs after the hotkey is handled, so default message
            ' processing continues for every message.
            Case WM_HOTKEY
                Frm_Main.Hotkey_Press()
        End Select
        MyBase.WndProc(m)
    End Sub
End Class
End Namespace
