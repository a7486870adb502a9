Namespace InstrumentDriverInterop.Ivi

    ''' <summary>
    ''' Holds one complex sample as a pair of Doubles. A VB Structure uses sequential layout by
    ''' default, so Real always comes before Imaginary in memory. An array of these therefore lays
    ''' out as interleaved real and imaginary values, 16 bytes per element. Keep this field order.
    ''' </summary>
    Public Structure niFgenComplexF64
        Public Real As Double
        Public Imaginary As Double
    End Structure

#Region "Enumerations"
    ''' <summary>
    ''' Each member's value is a fixed attribute ID, not a position. Lines can be reordered or
    ''' regrouped, but a number must never change. The trailing comment on each member names the
    ''' type of value that attribute holds, so read or write it with an accessor of that type.
    ''' </summary>
    Public Enum niFgenProperties As Integer
        RangeCheck = 1050002 ' ViBoolean
        QueryInstrumentStatus = 1050003 ' ViBoolean
        Cache = 1050004 ' ViBoolean
        Simulate = 1050005 ' ViBoolean
        RecordCoercions = 1050006 ' ViBoolean
        InterchangeCheck = 1050021 ' ViBoolean
        SpecificDriverDescription = 1050514 ' ViString
        SpecificDriverVendor = 1050513 ' ViString
        SpecificDriverClassSpecMajorVersion = 1050515 ' ViInt32
        SpecificDriverClassSpecMinorVersion = 1050516 ' ViInt32
        SpecificDriverPrefix = 1050302 ' ViString
        SpecificDriverRevision = 1050551 ' ViString
        ChannelCount = 1050203 ' ViInt32
        SupportedInstrumentModels = 1050327 ' ViString
        GroupCapabilities = 1050401 ' ViString

        InstrumentManufacturer = 1050511 ' ViString
        InstrumentModel = 1050512 ' ViString
        InstrumentFirmwareRevision = 1050510 ' ViString

        LogicalName = 1050305 ' ViString

        ' NI-FGEN specific properties
        OperationMode = 1250005 ' ViInt32
        OutputMode = 1250001 ' ViInt32
        RefClockSource = 1250002 ' ViInt32
        OutputEnabled = 1250003 ' ViBoolean
        OutputImpedance = 1250004 ' ViReal64

        ' Standard function mode properties
        FuncWaveform = 1250101 ' ViInt32
        FuncAmplitude = 1250102 ' ViReal64
        FuncDcOffset = 1250103 ' ViReal64
        FuncFrequency = 1250104 ' ViReal64
        FuncStartPhase = 1250105 ' ViReal64
        FuncDutyCycleHigh = 1250106 ' ViReal64
        ''' <summary>
        ''' These two IDs are in the 1150xxx range even though they sit among the 1250xxx
        ''' function-mode IDs. The headings group members by use, not by numeric range, so don't
        ''' infer a new ID from its neighbours.
        ''' </summary>
        FuncBufferSize = 1150238 ' ViInt32
        FuncMaxBufferSize = 1150239 ' ViInt32

        ' Frequency list mode properties
        FreqListHandle = 1150208 ' ViInt32
        MaxNumFreqLists = 1150209 ' ViInt32
        MinFreqListLength = 1150210 ' ViInt32
        MaxFreqListLength = 1150211 ' ViInt32
        MinFreqListDuration = 1150212 ' ViReal64
        MaxFreqListDuration = 1150213 ' ViReal64
        FreqListDurationQuantum = 1150214 ' ViReal64 (read-only)

        ' Arbitrary waveform mode properties
        ArbWaveformHandle = 1250201 ' ViInt32
        ArbGain = 1250202 ' ViReal64
        ArbOffset = 1250203 ' ViReal64
        ArbSampleRate = 1250204 ' ViReal64
        MaxNumWaveforms = 1250205 ' ViInt32 (read-only)
        WaveformQuantum = 1250206 ' ViInt32
        MinWaveformSize = 1250207 ' ViInt32
        MaxWaveformSize = 1250208 ' ViInt32
        DataTransferBlockSize = 1150241 ' ViInt32
        FileTransferBlockSize = 1150240 ' ViInt32
        DirectDmaEnabled = 1150244 ' ViBoolean
        DirectDmaWindowAddress = 1150274 ' ViInt32
        DirectDmaWindowSize = 1150245 ' ViInt32
        OspCicFilterEnabled = 1150257 ' ViBoolean
        OspCicFilterGain = 1150263 ' ViInt32
        OspCicFilterInterpolation = 1150258 ' ViInt32
        OspFirFilterEnabled = 1150255 ' ViBoolean
        OspFirFilterInterpolation = 1150256 ' ViInt32
        OspOverflowErrorReporting = 1150268 ' ViBoolean
        OspOverflowStatus = 1150269 ' ViInt32
        OspCarrierEnabled = 1150249 ' ViBoolean
        OspCarrierFrequency = 1150250 ' ViReal64
        OspDataProcessingMode = 1150247 ' ViInt32
        OspFirFilterType = 1150253 ' ViInt32
        OspFirFilterFlatPassband = 1150261 ' ViReal64
        OspFirFilterGaussianBt = 1150262 ' ViReal64
        OspFirFilterRaisedCosineAlpha = 1150260 ' ViReal64
        OspFirFilterRootRaisedCosineAlpha = 1150259 ' ViReal64
        OspEnabled = 1150246 ' ViBoolean
        OspPreFilterGainI = 1150264 ' ViReal64
        OspPreFilterGainQ = 1150265 ' ViReal64
        OspPreFilterOffsetI = 1150266 ' ViReal64
        OspPreFilterOffsetQ = 1150267 ' ViReal64
        OspCarrierPhaseI = 1150251 ' ViReal64
        OspCarrierPhaseQ = 1150252 ' ViReal64
        OspIqRate = 1150248 ' ViReal64

        ' Arbitrary sequence mode properties
        ArbSequenceHandle = 1250211 ' ViInt32
        MaxNumSequences = 1250212 ' ViInt32
        MinSequenceLength = 1250213 ' ViInt32
        MaxSequenceLength = 1250214 ' ViInt32
        MaxLoopCount = 1250215 ' ViInt32

        ' Triggering properties
        TriggerSource = 1250302 ' ViString
        TriggerMode = 1150108 ' ViInt32
        Synchronization = 1150111 ' ViInt32
        LoadImpedance = 1150220 ' ViReal64
        AnalogPath = 1150222 ' ViInt32
        AnalogFilterEnabled = 1150103 ' ViBoolean
        FilterCorrectionFrequency = 1150104 ' ViReal64
        DigitalFilterEnabled = 1150102 ' ViBoolean
        DigitalPatternEnabled = 1150101 ' ViBoolean
        DigitalFilterInterpolationFactor = 1150218 ' ViInt32
        DigitalGain = 1150254 ' ViReal64
        SyncDutyCycleHigh = 1150105 ' ViReal64
        AnalogDataMask = 1150234 ' ViInt32
        AnalogStaticValue = 1150235 ' ViInt32
        DigitalDataMask = 1150236 ' ViInt32
        DigitalStaticValue = 1150237 ' ViInt32
        ClockMode = 1150110 ' ViInt32
        UpdateClockSource = 1150106 ' ViString
        RefClockFrequency = 1150107 ' ViReal64
        ActualArbSampleRate = 1150109 ' ViReal64
        SampleClockAbsoluteDelay = 1150231 ' ViReal64
        ExportedSampleClockDivisor = 1150219 ' ViInt32
        ExportedSampleClockTimebaseDivisor = 1150230 ' ViInt32

        BusType = 1150215 ' ViInt32 Read-Only
        VideoWaveformType = 1150216 ' ViInt32
        MemorySize = 1150242 ' ViInt32 Read-Only
        SerialNumber = 1150243 ' ViString Read-Only
        DaqmxTask = 1150221 ' uInt32
        OscillatorPhaseDacValue = 1150232 ' int32
        ExternalClockDelayBinaryValue = 1150233 ' int32
        ' Calibration properties
        GainDacValue = 1150223 ' ViInt32
        OffsetDacValue = 1150224 ' ViInt32
        OscillatorFreqDacValue = 1150225 ' ViInt32
        CalAdcInput = 1150227 ' ViInt32
        PreAmplifierAttenuation = 1150228 ' ViReal64
        PostAmplifierAttenuation = 1150229 ' ViReal64
        CycleCount = 1250350 ' ViInt32

        ' IVI properties
        ' 1050300 range
        IoSession = 1050322 ' ViSession

        ' 1050100 range
        PrimaryError = 1050101 ' ViInt32
        SecondaryError = 1050102 ' ViInt32
        ErrorElaboration = 1050103 ' ViString

        ''' <summary>
        ''' NumChannels has the same ID as ChannelCount, so both names select the same attribute and
        ''' compare equal. Converting 1050203 back to a name, for example with ToString or
        ''' Enum.GetName, may return either one. A Select Case that lists both only ever takes the
        ''' first matching branch.
        ''' </summary>
        NumChannels = 1050203 ' ViInt32
    End Enum
#End Region

End Namespace
