' Keeps ALT, CTRL, SHIFT and WIN state as bits of one integer. The four Boolean properties read
' and change single bits, and ModifierFlags returns the combined mask. For example, setting ALT
' and SHIFT gives 1 Or 4 = 5.
Namespace ScrnSnap
Public Class ModifierDefinitions
    ' Store the modifier flags in a class variable you can use for 
    ' easy comparisons. Set the bit flags using the Private Bits enumeration
    Private MyModifier As Integer

    ''' <summary>
    ''' Each member is a distinct power of two, so any mix of keys gives a unique mask from 0 to 15.
    ''' </summary>
    Private Enum BITS
        ALT = 1
        CTRL = 2
        SHIFT = 4
        WIN = 8
    End Enum

    Public Property ALTKey() As Boolean
        ' Use binary AND to test individual bits.
        Get
            Return ((MyModifier And BITS.ALT) <> 0)
        End Get
        ' Set individual bits to turn on (or off) one modifier at a time
        Set(ByVal Value As Boolean)
            If Value Then
                MyModifier = MyModifier Or BITS.ALT
            Else
                ' And Not clears only this bit and leaves the other keys as they were.
                MyModifier = MyModifier And Not BITS.ALT
            End If
        End Set
    End Property

    Public Property CTRLKey() As Boolean
        Get
            Return ((MyModifier And BITS.CTRL) <> 0)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                MyModifier = MyModifier Or BITS.CTRL
            Else
                MyModifier = MyModifier And Not BITS.CTRL
            End If
        End Set
    End Property

    Public Property SHIFTKey() As Boolean
        Get
            Return ((MyModifier And BITS.SHIFT) <> 0)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                MyModifier = MyModifier Or BITS.SHIFT
            Else
                MyModifier = MyModifier And Not BITS.SHIFT
            End If
        End Set
    End Property

    Public Property WINKey() As Boolean
        Get
            Return ((MyModifier And BITS.WIN) <> 0)
        End Get
        Set(ByVal Value As Boolean)
            If Value Then
                MyModifier = MyModifier Or BITS.WIN
            Else
                MyModifier = MyModifier And Not BITS.WIN
            End If
        End Set
    End Property

    Public ReadOnly Property ModifierFlags() As Integer
        Get
            Return MyModifier
        End Get
    End Property

    Public Sub New()

    End Sub

    Public Sub New(ByVal Modifier As Integer)
        ' The mask is stored as given, so bits beyond the four known ones survive and come back
        ' from ModifierFlags.
        MyModifier = Modifier
    End Sub

    ''' <summary>
    ''' Parameters come in ALT, SHIFT, CTRL, WIN order, not bit order; starting from a zero mask, a
    ''' False argument simply leaves its bit clear.
    ''' </summary>
    Public Sub New(ByVal ALTKey As Boolean, ByVal SHIFTKey As Boolean, ByVal CTRLKey As Boolean, ByVal WINKey As Boolean)
        Me.ALTKey = ALTKey
        Me.SHIFTKey = SHIFTKey
        Me.CTRLKey = CTRLKey
        Me.WINKey = WINKey
    End Sub


End Class
End Namespace
