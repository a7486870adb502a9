' Declares a flat set of named Integer constants, grouped by name prefix, with no methods or
' state. The values are not unique across groups, so a number alone does not show which setting it
' means. Code should use the constant whose name fits the argument.
Option Strict Off
Option Explicit On
Imports System
Namespace InstrumentDriverInterop.Ivi
    ''' <summary>
    ''' Every member is a Const, so callers use the class name, as in niFgenConstants.WfmSine,
    ''' without creating an instance.
    ''' </summary>
    Public Class niFgenConstants
        Public Const Automatic As Integer = 2
        Public Const BigEndian As Integer = 1
        Public Const Burst As Integer = 4
        Public Const BoardClock As Integer = 1006
        ''' <summary>
        ''' Off values run 0 to 4 and On values run 5 to 9 in the same dB order, so each On value is
        ''' its Off value plus 5; for example, Off6db is 2 and On6db is 7.
        ''' </summary>
        Public Const CalConfigMainPathFilterOff0db As Integer = 0
        Public Const CalConfigMainPathFilterOff3db As Integer = 1
        Public Const CalConfigMainPathFilterOff6db As Integer = 2
        Public Const CalConfigMainPathFilterOff9db As Integer = 3
        Public Const CalConfigMainPathFilterOff12db As Integer = 4
        Public Const CalConfigMainPathFilterOn0db As Integer = 5
        Public Const CalConfigMainPathFilterOn3db As Integer = 6
        Public Const CalConfigMainPathFilterOn6db As Integer = 7
        Public Const CalConfigMainPathFilterOn9db As Integer = 8
        Public Const CalConfigMainPathFilterOn12db As Integer = 9
        ''' <summary>
        ''' The High gain names with an ohms suffix use 8 to 15, where 50ohms is even and 75ohms is
        ''' the next odd number; the names without a suffix use 4 to 7. For 12db that gives 10, 11
        ''' and 5. These values overlap the filter constants above, since both HighGain0db50ohms and
        ''' FilterOn9db are 8.
        ''' </summary>
        Public Const CalConfigMainPathHighGain0db50ohms As Integer = 8
        Public Const CalConfigMainPathHighGain0db As Integer = 4
        Public Const CalConfigMainPathHighGain0db75ohms As Integer = 9
        Public Const CalConfigMainPathHighGain12db50ohms As Integer = 10
        Public Const CalConfigMainPathHighGain12db As Integer = 5
        Public Const CalConfigMainPathHighGain12db75ohms As Integer = 11
        Public Const CalConfigMainPathHighGain24db50ohms As Integer = 12
        Public Const CalConfigMainPathHighGain24db As Integer = 6
        Public Const CalConfigMainPathHighGain24db75ohms As Integer = 13
        Public Const CalConfigMainPathHighGain36db50ohms As Integer = 14
        Public Const CalConfigMainPathHighGain36db As Integer = 7
        Public Const CalConfigMainPathHighGain36db75ohms As Integer = 15
        ''' <summary>
        ''' The Low gain suffixed names follow the same pattern from 0 to 7, with 50ohms at twice
        ''' the dB step index and 75ohms one higher, so 24db gives 4 and 5. The Low names without a
        ''' suffix are 0 to 3 and continue into the High names at 4 to 7; LowGain0db50ohms and
        ''' LowGain0db are both 0.
        ''' </summary>
        Public Const CalConfigMainPathLowGain0db50ohms As Integer = 0
        Public Const CalConfigMainPathLowGain0db As Integer = 0
        Public Const CalConfigMainPathLowGain0db75ohms As Integer = 1
        Public Const CalConfigMainPathLowGain12db50ohms As Integer = 2
        Public Const CalConfigMainPathLowGain12db As Integer = 1
        Public Const CalConfigMainPathLowGain12db75ohms As Integer = 3
        Public Const CalConfigMainPathLowGain24db50ohms As Integer = 4
        Public Const CalConfigMainPathLowGain24db As Integer = 2
        Public Const CalConfigMainPathLowGain24db75ohms As Integer = 5
        Public Const CalConfigMainPathLowGain36db50ohms As Integer = 6
        Public Const CalConfigMainPathLowGain36db As Integer = 3
        Public Const CalConfigMainPathLowGain36db75ohms As Integer = 7
        ''' <summary>
        ''' These two values are the same 0 and 1 pair as LowGain0db50ohms and LowGain0db75ohms.
        ''' </summary>
        Public Const CalConfigDirectPath50ohms As Integer = 0
        Public Const CalConfigDirectPath75ohms As Integer = 1
        Public Const ClkIn As Integer = 1202
        Public Const ClockOut As Integer = 1009
        Public Const Continuous As Integer = 2
        Public Const DdcClkIn As Integer = 1203
        Public Const DivideDown As Integer = 1
        Public Const ExtCalAbort As Integer = 0
        Public Const ExtCalCommit As Integer = 1
        ''' <summary>
        ''' External is 1 and Internal is 0, which are the same numbers as Single, BigEndian,
        ''' Immediate, LittleEndian and several other constants, so a logged raw value cannot tell
        ''' these apart.
        ''' </summary>
        Public Const External As Integer = 1
        Public Const HighResolution As Integer = 0
        Public Const Immediate As Integer = 0
        Public Const Internal As Integer = 0
        Public Const LittleEndian As Integer = 0
        Public Const Marker As Integer = 1001
        Public Const None As Integer = 1000
        Public Const OnboardReferenceClock As Integer = 1019
        Public Const OperateContinuous As Integer = 0
        Public Const OutputArb As Integer = 1
        Public Const OutputFreqList As Integer = 101
        Public Const OutputFunc As Integer = 0
        Public Const OutputSeq As Integer = 2
        Public Const OutStartTrigger As Integer = 1004
        ''' <summary>
        ''' Pfi0 to Pfi3 are consecutive from 1011, so Pfi0 + n gives PfiN for n from 0 to 3.
        ''' </summary>
        Public Const Pfi0 As Integer = 1011
        Public Const Pfi1 As Integer = 1012
        Public Const Pfi2 As Integer = 1013
        Public Const Pfi3 As Integer = 1014
        Public Const PllRefSource As Integer = 1003
        Public Const PxiClk10 As Integer = 1201
        Public Const PxiStar As Integer = 131
        Public Const RefClockExternal As Integer = 1
        Public Const RefClockInternal As Integer = 0
        Public Const RefClockRtsiClock As Integer = 101
        Public Const RefClockTtl7 As Integer = 118
        Public Const RefIn As Integer = 1200
        Public Const RefOut As Integer = 1008
        ''' <summary>
        ''' Rtsi0 to Rtsi6 are consecutive, from 141 to 147, but Rtsi7 is 1010. Rtsi0 + n gives the
        ''' right constant only for n up to 6.
        ''' </summary>
        Public Const Rtsi0 As Integer = 141
        Public Const Rtsi1 As Integer = 142
        Public Const Rtsi2 As Integer = 143
        Public Const Rtsi3 As Integer = 144
        Public Const Rtsi4 As Integer = 145
        Public Const Rtsi5 As Integer = 146
        Public Const Rtsi6 As Integer = 147
        Public Const Rtsi7 As Integer = 1010
        Public Const [Single] As Integer = 1
        Public Const SoftwareTrig As Integer = 2
        Public Const Stepped As Integer = 3
        Public Const SyncOut As Integer = 1002
        Public Const Synchronization As Integer = 1007
        ''' <summary>
        ''' Ttl0 to Ttl7 run from 111 to 118, so Ttl0 + n works for all eight. Ttl7 has the same
        ''' value as RefClockTtl7.
        ''' </summary>
        Public Const Ttl0 As Integer = 111
        Public Const Ttl1 As Integer = 112
        Public Const Ttl2 As Integer = 113
        Public Const Ttl3 As Integer = 114
        Public Const Ttl4 As Integer = 115
        Public Const Ttl5 As Integer = 116
        Public Const Ttl6 As Integer = 117
        Public Const Ttl7 As Integer = 118
        Public Const UpdateClock As Integer = 1017
        ''' <summary>
        ''' Start is 0 and Current is 1, the same values as Internal and External.
        ''' </summary>
        Public Const WaveformPositionCurrent As Integer = 1
        Public Const WaveformPositionStart As Integer = 0
        ''' <summary>
        ''' WfmSine to WfmDc cover 1 to 6 in order, while WfmUser is 102, outside that range, so a
        ''' check for 1 to 6 misses it.
        ''' </summary>
        Public Const WfmDc As Integer = 6
        Public Const WfmRampDown As Integer = 5
        Public Const WfmRampUp As Integer = 4
        Public Const WfmSine As Integer = 1
        Public Const WfmSquare As Integer = 2
        Public Const WfmTriangle As Integer = 3
        Public Const WfmUser As Integer = 102
    End Class
End Namespace
