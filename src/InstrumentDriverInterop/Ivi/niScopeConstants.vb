' Holds the numeric and string codes passed to the niScope driver wrapper: measurement selectors,
' acquisition types, trigger types and slopes, coupling modes, TV-trigger settings, calibration
' options, events, and trigger or clock source names. All codes are Public Const members of one
' class, so callers write niScopeConstants.Dc instead of a bare number. The same value appears in
' several groups; for example, 0 is Negative, Normal, Ac, None and RiseTime. A number's meaning
' therefore comes only from the driver parameter that receives it. Oscilloscope uses Dc, Normal,
' Negative and Frequency.
Namespace InstrumentDriverInterop.Ivi

''' <summary>
''' Members are listed in no particular order, so check the value ranges described below before
''' adding a new code.
''' </summary>
Public Class niScopeConstants
    ''' <summary>
    ''' Scalar waveform measurements use 0 through 19 (RiseTime 0 to Preshoot 19) and 1000 through
    ''' 1018. Oscilloscope.ReadFrequency passes Frequency (2) to ReadMeasurement.
    ''' </summary>
    Public Const VoltageMax As Integer = 6
    Public Const SoftwareTriggerReference As Integer = 2
    Public Const HammingWindow As Integer = 4020
    Public Const VoltageMin As Integer = 7
    ''' <summary>
    ''' Time-histogram measurements use 3000 through 3011, and voltage-histogram ones use 2000
    ''' through 2011. Both series follow the same order: mean, stdev, peak-to-peak, median, hits,
    ''' max, min, mean plus one to three stdev, mode, new hits.
    ''' </summary>
    Public Const TimeHistogramMean As Integer = 3000
    ''' <summary>
    ''' Array measurements run from NoMeasurement 4000 to ArrayGain 4026 and cover FFTs, windows,
    ''' filters and channel arithmetic. AllMeasurements, at 10000, lies outside every range.
    ''' </summary>
    Public Const NoMeasurement As Integer = 4000
    ''' <summary>
    ''' Event codes: StopTriggerEvent 1, StartTriggerEvent 2, EndOfAcquisitionEvent 3,
    ''' EndOfRecordEvent 4.
    ''' </summary>
    Public Const EndOfRecordEvent As Integer = 4
    Public Const TimeHistogramMeanPlus2Stdev As Integer = 3008
    Public Const Frequency As Integer = 2
    Public Const CycleArea As Integer = 1004
    ''' <summary>
    ''' Trigger and clock sources are String constants, not integers, because the driver takes
    ''' source names. ConfigDefault instead passes the channel name "0" as its trigger source.
    ''' </summary>
    Public Const RtsiClock As String = "VAL_RTSI_CLOCK"
    Public Const RiseSlewRate As Integer = 1010
    Public Const AverageFrequency As Integer = 1016
    Public Const NoSource As String = "VAL_NO_SOURCE"
    Public Const VoltageHistogramPeakToPeak As Integer = 2002
    ''' <summary>
    ''' Negative 0 and Positive 1 are edge slopes. ConfigDefault passes Negative, so its trigger
    ''' fires on a falling edge through trig_level.
    ''' </summary>
    Public Const Negative As Integer = 0
    Public Const VoltageHistogramMax As Integer = 2005
    Public Const VoltagePeakToPeak As Integer = 5
    Public Const ArrayIntegral As Integer = 4006
    Public Const PhaseDelay As Integer = 1018
    Public Const AcEstimate As Integer = 1012
    Public Const External As String = "VAL_EXTERNAL"
    Public Const EndOfAcquisitionEvent As Integer = 3
    Public Const VoltageAverage As Integer = 10
    Public Const StartTriggerEvent As Integer = 2
    Public Const RiseTime As Integer = 0
    Public Const TimeHistogramMode As Integer = 3010
    Public Const HfReject As Integer = 3
    Public Const TimeDelay As Integer = 1014
    Public Const MultiAcqTimeHistogram As Integer = 4005
    Public Const TimeHistogramMeanPlusStdev As Integer = 3007
    Public Const HighRefVolts As Integer = 1002
    Public Const FftAmplitude As Integer = 1009
    Public Const DutyCycleNeg As Integer = 13
    Public Const VoltageHistogramNewHits As Integer = 2011
    ''' <summary>
    ''' Gnd 2, together with Ac 0 and Dc 1, forms the vertical coupling set. ConfigDefault passes Dc
    ''' to ConfigureChannel.
    ''' </summary>
    Public Const Gnd As Integer = 2
    Public Const TimeHistogramMeanPlus3Stdev As Integer = 3009
    Public Const LastAcqHistogram As Integer = 4001
    Public Const Secam As Integer = 3
    Public Const Amplitude As Integer = 15
    Public Const DcEstimate As Integer = 1013
    Public Const Pfi0 As String = "VAL_PFI_0"
    Public Const TvTrigger As Integer = 5
    Public Const Area As Integer = 1003
    Public Const Rtsi2 As String = "VAL_RTSI_2"
    Public Const FlatTopWindow As Integer = 4010
    ''' <summary>
    ''' TvEventField1 1 through TvEventLineNumber 5 select the TV event. Ntsc 1, Pal 2 and Secam 3
    ''' select the signal format, and TvPositive 1 and TvNegative 2 select polarity.
    ''' </summary>
    Public Const TvEventField1 As Integer = 1
    Public Const TvEventField2 As Integer = 2
    Public Const VoltageHigh As Integer = 8
    ''' <summary>
    ''' Calibration options are SelfCalibration 0 and RestoreFactoryCalibration 2.
    ''' </summary>
    Public Const RestoreFactoryCalibration As Integer = 2
    Public Const VoltageLow As Integer = 9
    Public Const Overshoot As Integer = 18
    Public Const MidRefVolts As Integer = 1001
    Public Const TimeHistogramMax As Integer = 3005
    Public Const SoftwareTriggerAdvance As Integer = 3
    Public Const ButterworthFilter As Integer = 4017
    Public Const FftPhaseSpectrum As Integer = 4002
    Public Const Rtsi6 As String = "VAL_RTSI_6"
    Public Const Rtsi5 As String = "VAL_RTSI_5"
    Public Const Rtsi4 As String = "VAL_RTSI_4"
    Public Const Rtsi3 As String = "VAL_RTSI_3"
    Public Const TriangleWindow As Integer = 4023
    Public Const Rtsi1 As String = "VAL_RTSI_1"
    Public Const Rtsi0 As String = "VAL_RTSI_0"
    Public Const ClkIn As String = "VAL_CLK_IN"
    Public Const HanningWindow As Integer = 4009
    ''' <summary>
    ''' Trigger types are Edge 1, TvTrigger 5 and ImmediateTrigger 6. The software-trigger codes 0
    ''' through 3 form a separate set.
    ''' </summary>
    Public Const ImmediateTrigger As Integer = 6
    Public Const AddChannels As Integer = 4013
    ''' <summary>
    ''' Acquisition types are Normal 0, Flexres 1001 and Ddc 1002. Flexres shares 1001 with
    ''' MidRefVolts and AcPlusHfReject, and Ddc shares 1002 with HighRefVolts.
    ''' </summary>
    Public Const Normal As Integer = 0
    Public Const TimeHistogramMin As Integer = 3006
    Public Const TvEventAnyField As Integer = 3
    Public Const MultiAcqVoltageHistogram As Integer = 4004
    Public Const Integral As Integer = 1005
    Public Const None As Integer = 0
    Public Const TvEventAnyLine As Integer = 4
    Public Const ChebyshevFilter As Integer = 4018
    Public Const LeavingWindow As Integer = 1
    Public Const DivideChannels As Integer = 4015
    Public Const VoltageBase As Integer = 1006
    Public Const ClkOut As String = "VAL_CLK_OUT"
    Public Const VoltageHistogramHits As Integer = 2004
    Public Const TvEventLineNumber As Integer = 5
    Public Const BesselFilter As Integer = 4022
    Public Const LowRefVolts As Integer = 1000
    Public Const SubtractChannels As Integer = 4014
    Public Const Pfi1 As String = "VAL_PFI_1"
    Public Const Pfi2 As String = "VAL_PFI_2"
    Public Const FftAmpSpectrumVoltsRms As Integer = 4003
    Public Const PolynomialInterpolation As Integer = 4011
    Public Const AllMeasurements As Integer = 10000
    Public Const AveragePeriod As Integer = 1015
    Public Const Ac As Integer = 0
    Public Const DutyCyclePos As Integer = 14
    Public Const StopTriggerEvent As Integer = 1
    Public Const VoltageBaseToTop As Integer = 1017
    Public Const WindowedFirFilter As Integer = 4021
    Public Const VoltageHistogramMin As Integer = 2006
    Public Const WidthNeg As Integer = 11
    Public Const VoltageRms As Integer = 4
    Public Const VoltageHistogramMeanPlus3Stdev As Integer = 2009
    ''' <summary>
    ''' Input impedances are given in ohms as Double. The leading underscore is needed because a
    ''' Visual Basic identifier cannot begin with a digit; _50Ohms below follows the same rule.
    ''' </summary>
    Public Const _1MegOhm As Double = 1000000.0
    Public Const Period As Integer = 3
    Public Const Ddc As Integer = 1002
    Public Const MultiplyChannels As Integer = 4012
    Public Const VoltageHistogramMode As Integer = 2010
    Public Const VoltageHistogramStdev As Integer = 2001
    Public Const TimeHistogramPeakToPeak As Integer = 3002
    Public Const FftAmpSpectrumDb As Integer = 4019
    Public Const VoltageHistogramMean As Integer = 2000
    Public Const PxiClock As String = "VAL_PXI_CLOCK"
    Public Const AcPlusHfReject As Integer = 1001
    Public Const TimeHistogramStdev As Integer = 3001
    Public Const Positive As Integer = 1
    Public Const TimeHistogramNewHits As Integer = 3011
    Public Const SoftwareTriggerStart As Integer = 0
    Public Const EnteringWindow As Integer = 0
    Public Const VoltageCycleRms As Integer = 16
    Public Const FftFrequency As Integer = 1008
    Public Const SelfCalibration As Integer = 0
    Public Const SoftwareTriggerArmReference As Integer = 1
    Public Const TvPositive As Integer = 1
    Public Const VoltageTop As Integer = 1007
    Public Const VoltageHistogramMeanPlus2Stdev As Integer = 2008
    Public Const ArrayOffset As Integer = 4025
    Public Const LfReject As Integer = 4
    Public Const VoltageHistogramMeanPlusStdev As Integer = 2007
    Public Const Pal As Integer = 2
    Public Const ArrayGain As Integer = 4026
    Public Const FallTime As Integer = 1
    Public Const FallSlewRate As Integer = 1011
    Public Const PxiStar As String = "VAL_PXI_STAR"
    Public Const TimeHistogramHits As Integer = 3004
    Public Const Inverse As Integer = 4008
    Public Const Preshoot As Integer = 19
    Public Const Dc As Integer = 1
    Public Const Flexres As Integer = 1001
    Public Const Edge As Integer = 1
    Public Const WidthPos As Integer = 12
    Public Const TimeHistogramMedian As Integer = 3003
    Public Const _50Ohms As Double = 50.0
    Public Const TvNegative As Integer = 2
    Public Const VoltageHistogramMedian As Integer = 2003
    Public Const Derivative As Integer = 4007
    Public Const BlackmanWindow As Integer = 4024
    Public Const VoltageCycleAverage As Integer = 17
    Public Const Ntsc As Integer = 1
    Public Const MultiAcqAverage As Integer = 4016
End Class
End Namespace
