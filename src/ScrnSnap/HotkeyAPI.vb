' Declares the Win32 calls and key codes used to bind system-wide hotkeys. A virtual-key code and
' modifier bits go to RegisterHotKey with a window handle and an id. That window then receives
' WM_HOTKEY messages until UnregisterHotKey releases the same handle and id. GlobalAddAtom and
' GlobalDeleteAtom can supply and free an id.
Imports System.Runtime.InteropServices


Namespace ScrnSnap
Module HotkeyAPI
    Public Enum HotkeyFlags
        Key_SNAPSHOT = &H2C ' VK_SNAPSHOT - PRINT - IMPRIMER
        Key_INSRT = &H2D
        Key_HOME = &H24
        Key_END = &H23
        ''' <summary>
        ''' Numeric keypad keys, which have codes separate from the top-row digits.
        ''' </summary>
        Key_Num0 = &H60
        Key_Num1 = &H61
        Key_Num2 = &H62
        Key_Num3 = &H63
        Key_Num4 = &H64
        Key_Num5 = &H65
        Key_Num6 = &H66
        Key_Num7 = &H67
        Key_Num8 = &H68
        Key_Num9 = &H69

        ''' <summary>
        ''' Letter codes equal the uppercase ASCII values, so Key_A is &amp;H41, which is 65, the
        ''' code of "A".
        ''' </summary>
        Key_A = &H41
        Key_B = &H42
        Key_C = &H43
        Key_D = &H44
        Key_E = &H45
        Key_F = &H46
        Key_G = &H47
        Key_H = &H48
        Key_I = &H49
        Key_J = &H4A
        Key_K = &H4B
        Key_L = &H4C
        Key_M = &H4D
        Key_N = &H4E
        Key_O = &H4F
        Key_P = &H50
        Key_Q = &H51
        Key_R = &H52
        Key_S = &H53
        Key_T = &H54
        Key_U = &H55
        Key_V = &H56
        Key_W = &H57
        Key_X = &H58
        Key_Y = &H59
        Key_Z = &H5A
    End Enum

    ''' <summary>
    ''' Flags lets modifiers be combined with Or, so MOD_CONTROL Or MOD_SHIFT gives 6.
    ''' </summary>
    <Flags()> _
    Public Enum HotkeyModifierFlags
        MOD_ALT = &H1
        MOD_CONTROL = &H2
        MOD_SHIFT = &H4
        MOD_WIN = &H8
    End Enum

    Public Const WM_HOTKEY As Integer = &H312


    ''' <summary>
    ''' Returns False when the key combination cannot be registered.
    ''' </summary>
    Declare Function RegisterHotkey Lib "user32" Alias "RegisterHotKey" (ByVal hwnd As IntPtr, ByVal Id As Integer, <MarshalAs(UnmanagedType.U4)> ByVal fsModifiers As Integer, <MarshalAs(UnmanagedType.U4)> ByVal vkey As Integer) As Boolean
    Declare Function UnregisterHotkey Lib "user32" Alias "UnregisterHotKey" (ByVal hwnd As Integer, ByVal Id As Integer) As Boolean

    ' add atom Hotkey
    <DllImport("kernel32", EntryPoint:="GlobalAddAtom", SetLastError:=True)> _
    Public Function GlobalAddAtom(<MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String) As Integer
    End Function
    Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal nAtom As Integer) As Integer

End Module
End Namespace
