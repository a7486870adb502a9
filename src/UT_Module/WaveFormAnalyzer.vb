' Finds an echo in a cross-correlation and converts its position to a thickness. calCorrelation
' fills Corr from a reference and a received waveform. calThick and getCorr then take the sample
' with the largest absolute correlation and return -1 if it is below the threshold. Otherwise they
' shift its index by 12 - Samples and convert it to distance as speed times (time minus probe
' delay), halved.
Imports System
Namespace UT_Module

''' <summary>
''' Summary description for UTAnalyzer.
''' </summary>
Public Class WaveFormAnalyzer
#Region "Variables"
    ' 変数
    Public selMatSpd As Double = 0
    ''' <summary>
    ''' Used in the peak-to-position shift; the default of 10 moves a peak two samples later.
    ''' </summary>
    Public Samples As Integer = 10
    Public Probe_Delay_Time As Double = 0.000008
    Public Sonic_Speed As Double = 0
    Public Sampling_Rate As Double = 20 * 1000 * 1000
#End Region

#Region "コンストラクタ＆デストラクタ"
    Public Sub New()
    End Sub

#End Region

#Region "関数"
    ''' <summary>
    ''' Ties keep the earlier index because the comparison is strict. This overload uses selMatSpd
    ''' and also reports the shifted position through CorrPos. Corr must not be empty.
    ''' </summary>
    Public Function calThick(ByVal Corr As Double(), ByVal CorrThreshold As Double, _
                             ByRef CorrPos As Integer) As Double
        ' 相互相関のピーク位置を検出し、厚さを計算する関数
        Dim maxPos As Integer = 0

        For i As Integer = 1 To Corr.Length - 1
            If Math.Abs(Corr(i)) > Math.Abs(Corr(maxPos)) Then
                maxPos = i
            End If
        Next

        If Math.Abs(Corr(maxPos)) < CorrThreshold Then
            CorrPos = -1
            Return -1
        End If

        CorrPos = maxPos - Samples + 12
        Return Me.selMatSpd * (CorrPos / Sampling_Rate - Probe_Delay_Time) / 2
    End Function

    ''' <summary>
    ''' Same as the first overload, but it uses Sonic_Speed.
    ''' </summary>
    Public Function calThick(ByVal Corr As Double(), ByVal CorrThreshold As Double) As Double
        ' 相互相関のピーク位置を検出し、厚さを計算する関数
        Dim maxPos As Integer = 0
        Dim CorrPos As Integer

        For i As Integer = 1 To Corr.Length - 1
            If Math.Abs(Corr(i)) > Math.Abs(Corr(maxPos)) Then
                maxPos = i
            End If
        Next

        If Math.Abs(Corr(maxPos)) < CorrThreshold Then
            Return -1
        End If

        CorrPos = maxPos - Samples + 12
        Return Me.Sonic_Speed * (CorrPos / Sampling_Rate - Probe_Delay_Time) / 2
    End Function

    Public Function getCorr(ByVal Corr As Double(), ByVal CorrThreshold As Double) As Integer
        ' 相互相関のピーク位置を検出する関数
        Dim maxPos As Integer = 0
        Dim CorrPos As Integer

        For i As Integer = 1 To Corr.Length - 1
            If Math.Abs(Corr(i)) > Math.Abs(Corr(maxPos)) Then
                maxPos = i
            End If
        Next

        If Math.Abs(Corr(maxPos)) < CorrThreshold Then
            Return -1
        End If

        CorrPos = maxPos - Samples + 12
        Return CorrPos
    End Function

    Public Sub calCorrelation(ByVal wav_in As Double(), ByVal wav_out As Double(), _
                              ByVal Corr As Double(), ByVal Samples As Integer)
        '相互相関の計算
        Dim sum As Double

        ' Entries before 2 * Samples keep their old values. Each later t sums Samples + 1
        ' products, pairing wav_out from t - Samples to t with wav_in in reverse order. This
        ' Samples parameter hides the field of the same name.
        For t As Integer = 2 * Samples To wav_out.Length - 1
            sum = 0.0
            For i As Integer = Samples To 0 Step -1
                sum = sum + wav_out(t - i) * wav_in(i)
            Next
            Corr(t) = sum
        Next
    End Sub
#End Region
End Class

End Namespace ' UT_Module
