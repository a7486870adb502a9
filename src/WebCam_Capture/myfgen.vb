' Sets up an niFgen session to output a list of sine frequencies, where each entry of freq_lis
' plays for the matching entry of duration. Callers run Init, then Config or ConfigDefault, then
' Start. amp, offset and phase are read when Config runs, so they must be set beforehand. The
' constructor's default list plays 5,000,000 for 0.000003 and then 0 for 0.000192.
Imports System.Collections.Generic

Imports InstrumentDriverInterop.Ivi


Namespace WebCam_Capture
Public Class myFgen

    'current channel
    Private Const startChaString As String = "0"
    Private Const endChaString As String = "1"

    Dim myfgn As niFgen

    Public freq_lis As Double()       'frequecny list
    Public duration As Double()       'duration
    ''' <summary>
    ''' Handle that CreateFreqList fills in and ConfigureFreqList then uses; each Config call
    ''' creates a new list.
    ''' </summary>
    Dim freqListHandle As Integer

    Public amp, offset, phase As Double

    'initiation 
    Public Sub Init(ByVal resourceName As String)
        myfgn = New niFgen(resourceName, True, False)
    End Sub

    Public Sub Init()
        ' Uses "0" as the resource name, the same text as the default channel.
        myfgn = New niFgen(startChaString, True, False)
    End Sub

    'config

    'config function for using array input 
    Public Sub Config(ByVal channel As String, ByVal f As Double(), ByVal d As Double())

        'f and d must have the same length
        If f.Length <> d.Length Then
            Throw New Exception("Length of frequency array and delay array must be same!")
        Else
            Dim err As Integer

            myfgn.ConfigureOutputMode(niFgenConstants.OutputFreqList)
            ' This overload leaves freq_lis and duration untouched, so getActiveDuration still
            ' reports the fields.
            err = myfgn.CreateFreqList(niFgenConstants.WfmSine, f.Length, f, d, freqListHandle)
            err = myfgn.ConfigureFreqList(channel, freqListHandle, amp, offset, phase)
        End If

    End Sub

    Public Sub Config(ByVal channel As String)

        ' freq_lis and duration must both be set and of equal length; the constructor gives each
        ' two entries.
        If freq_lis.Length <> duration.Length Then
            Throw New Exception("Length of frequency array and delay array must be same!")
        Else
            Dim err As Integer

            myfgn.ConfigureOutputMode(niFgenConstants.OutputFreqList)
            err = myfgn.CreateFreqList(niFgenConstants.WfmSine, freq_lis.Length, freq_lis, duration, freqListHandle)

            err = myfgn.ConfigureFreqList(channel, freqListHandle, amp, offset, phase)


        End If

    End Sub

    Public Sub ConfigDefault()

        Config(startChaString)

    End Sub

    'Start
    Public Sub Start()
        myfgn.InitiateGeneration()

    End Sub

    'Stop
    Public Sub [Stop]()
        myfgn.reset()

    End Sub

    ''' <summary>
    ''' Returns the first step's duration, which is 0.000003 with the default list.
    ''' </summary>
    Public Function getActiveDuration() As Double
        'for matching laser are fasted

        Return duration(0)

    End Function

    'Constructor
    Public Sub New()

        freq_lis = New Double() {5000000, 0}
        duration = New Double() {0.000003, 0.000192}

        amp = 10
        offset = 0
        phase = 0

    End Sub

End Class
End Namespace
