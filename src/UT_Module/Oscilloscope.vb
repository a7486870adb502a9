' Drives a two-channel niScope digitizer, converts its 8-bit records to volts, correlates the two
' channels through a WaveFormAnalyzer, and draws the result into ScopeDisplay. Expected call
' order: New (or Init with a resource name) opens the session, ConfigDefault sets channel, trigger
' and timing and passes rate and window size to the analyzer, and Start arms the device and
' enables drawTimer. Each tick then runs FetchAndDrawData, then DrawDATA, then WriteOscilloScope
' while file output is on. low_cell_sig holds channel 0 followed by channel 1. Result_ToF keeps
' the last correlation, which getThick, getCorr and the file output read.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports InstrumentDriverInterop.Ivi

Namespace UT_Module

''' <summary>
''' System.Windows.Forms.UserControl : Base class for creating a custom control.
''' </summary>
Public Class Oscilloscope

    ''' <summary>
    ''' Replaced by a new bitmap, sized to ScopeDisplay, on every DrawDATA call.
    ''' </summary>
    private OscilloWindow As Bitmap
    
    ' Constants for the standard selection property set 
    Const CConst_ChanPhysical As String ="0"
    
    Const CConst_ChanMath As String = "1"
    ''' <summary>
    ''' Selects both physical channels for ConfigureChannel and FetchBinary8. The fetch returns
    ''' channel 0's record first and channel 1's second.
    ''' </summary>
    Const CConst_ChanPhysParm As String = "0,1"
    Const CConst_ChanMathParm As String = "1,0"
    
    Const CConst_autoTrig As integer = 0 
    Const CConst_ctrlTrig As integer = 1
    
    Dim analyzer as new WaveFormAnalyzer()
    
    Const PRim_StandardSpeed As Double = 1.00

    'Pens
    Private greenPen As New Pen(New SolidBrush(Color.Green),1)    '左右ノライン
    Private redPen As New Pen(New SolidBrush(Color.Red),1)        'ライン1
    Private bluePen As New Pen( new SolidBrush(Color.Blue),1)     'ライン2
    Private silverPen As New Pen( new SolidBrush(Color.Silver),1) '相関
    Private limePen As New Pen( new SolidBrush(Color.Lime),2)     '多次元
    
    ' 汎用・表示サンプリング数
    Const MAX_GraphHeight As Integer = 20
    ''' <summary>
    ''' Both constants are the grid pitch in pixels used by DrawDATA's Step loops. For example, a
    ''' 400-pixel-high display gets horizontal lines at y = 0, 20, …, 380.
    ''' </summary>
    Const MAX_GraphWidth As Integer = 20
    
    ''' <summary>
    ''' Vertical multipliers for the two traces. A sample's pixel offset from mid-height is volts ×
    ''' scale × 20.
    ''' </summary>
    Private Gh_scale_ch1 As Double = 1.00
    Private Gh_scale_ch2 As Double = 1.00
    
    Private WScope_Digitizer As niScope
    
    ''' <summary>
    ''' Record length per channel. ConfigDefault passes it as the minimum record length, each fetch
    ''' requests this many points per channel, and each trace is drawn one pixel per sample.
    ''' </summary>
    Public numOfSamples As Integer = 800
    ''' <summary>
    ''' Scaled volts, with indexes 0..numOfSamples-1 for channel 0 and
    ''' numOfSamples..2×numOfSamples-1 for channel 1. It stays Nothing until the first fetch, so
    ''' ReadSignal needs at least one tick first.
    ''' </summary>
    Private low_cell_sig As Double()
    ''' <summary>
    ''' Correlation output from calCorrelation, one value per sample. It is rebuilt by every
    ''' DrawDATA call and read by getThick, getCorr and WriteOscilloScope.
    ''' </summary>
    Private Result_ToF As Double()
    ''' <summary>
    ''' Holds one niScopeWfmInfo per fetched record. Only elements 0 and 1 supply the gains used for
    ''' scaling.
    ''' </summary>
    Private info As niScopeWfmInfo()
    Private wavForm As SByte()
    
    Public range As Double = 10.0
    Public offset As Double = 0.0
    Public trig_level As Double =0.5
    ''' <summary>
    ''' At 20 MS/s with 800 samples, a record spans 800 / 20,000,000 = 40 µs, or 50 ns per sample.
    ''' </summary>
    Public sampling_rate As Double = 20000000.00
    
    ''' <summary>
    ''' The x position of the last marker drawn by DrawDATA while flag 2 is on.
    ''' </summary>
    Private maxCorrPoint as Integer = 0
    
    Public CorrThreshold As Double = 40.0
        
    ''' <summary>
    ''' Passed both to analyzer.Samples and as the window length for calCorrelation.
    ''' </summary>
    Public ActiveSamples As Integer = 65
    
    'ファイル書き出し
    Private oscilloFile As StreamWriter
    
    ''' <summary>
    ''' Flags for drawing: index 0 is the channel 0 trace, 1 the channel 1 trace, 2 the correlation
    ''' curve and its marker. setDrawGraph accepts indexes 0 through 3.
    ''' </summary>
    private drawEnable() As Boolean = {true,true,false,false}
    
    'ファイルへ書き込み可否
    private isScopeWrite As Boolean = False
    
    ''' <summary>
    ''' Constructing the control opens a session on the default resource at once.
    ''' Init(resource_name) can afterwards replace it with a session on another resource.
    ''' </summary>
    Sub New
      InitializeComponent()
      Init()
    End Sub  'New ---------------
    
    ''' <summary>
    ''' 
    ''' </summary>
    Public Sub Init()
      'Option:Reset Device,Perform Id Query
      WScope_Digitizer = New niScope("VAL_PXI_STAR", True, False) 
    End Sub    'Init ------
    
      
    ''' <summary>
    ''' 
    ''' </summary>
    Public Sub Init( resource_name As String )
      'Initialize
      WScope_Digitizer = New niScope( resource_name, True, False)
    End Sub    'Init ------
    
    ''' <summary>
    ''' Default設定
    ''' </summary>
    Public Sub ConfigDefault()  
      
      '------------------------------------------------------------------------------------------
      '  Stage 1 - Configure 
      '------------------------------------------------------------------------------------------
      'Configure [Channel]
      'Configure [Trig]
      
      WScope_Digitizer.ConfigureChannel( CConst_ChanPhysParm, range, offset, niScopeConstants.Dc, 1.0, true )
   
      WScope_Digitizer.ConfigureAcquisitionType( niScopeConstants.Normal )
      ' Triggers on channel "0" at trig_level volts with a negative slope.
      WScope_Digitizer.ConfigureEdgeTriggerSource( "0",  trig_level, niScopeConstants.Negative )
      'Configure [Horizontal]
      WScope_Digitizer.ConfigureHorizontalTiming(sampling_rate, numOfSamples, 0.0, 1, True)

      ' The analyzer needs these before the first correlation, so ConfigDefault must run before
      ' Start.
      analyzer.Sampling_Rate = sampling_rate
      analyzer.Samples = ActiveSamples
    End Sub

    ''' <summary>
    ''' Scope Start Method
    ''' </summary>
    Public Sub Start()
      '------------------------------------------------------------------------------------------
      '  Stage 3 - Start Acquisition
      '------------------------------------------------------------------------------------------
      'executing initiate means we are waiting for trigger
      WScope_Digitizer.InitiateAcquisition()
      'SW Fetch test timer
      drawTimer.Enabled = true
    End Sub
    
    ''' <summary>
    ''' 
    ''' </summary>
    Public Sub [Stop]()
      ' Disabling the timer first keeps a tick from fetching from the device while it is being
      ' reset.
      drawTimer.Enabled = false
      
      'Don't want to abort because we may not be finished
      WScope_Digitizer.reset()
    End Sub    'End Stop

    ''' <summary>
    ''' Channel 周波数読み込み
    ''' </summary>
    ''' <param name="chan">チャンネル</param>
    ''' <returns>周波数結果</returns>
    Public Function ReadFrequency(chan As Integer) As Double
      'chan はint。 ストリング化必要かも
      dim results as double()
      ' One slot, because a single channel yields a single measurement. ReadMeasurement waits up
      ' to 5 s.
      results = new double(0) {}
      
      ' The integer channel becomes the driver's channel name; for example, 1 becomes "1".
      WScope_Digitizer.ReadMeasurement(Convert.ToString(chan), 5.0, niScopeConstants.Frequency, results)	
      Return results(0)
    End Function

    ''' <summary>
    ''' 強制リセット
    ''' </summary>
    Public Sub Reset()
      drawTimer.Enabled = false
      ' Same effect as Stop: timer off, then device reset.
      WScope_Digitizer.reset()
    End Sub

    ''' <summary>
    ''' Channel 1-2計測処理
    ''' </summary>
    ''' <param name="wav_chan_0">Channel１</param>
    ''' <param name="wav_chan_1">Channel２</param>
    ''' <param name="wav_info">Channel情報</param>
    Public Sub ReadSignal(wav_chan_0 as Double(), wav_chan_1 As Double(), wav_info As niScopeWfmInfo() )
      'チャンネル情報を１配列に取得
      
      for index as Integer = 0 to numOfSamples-1
        ' Copies the latest fetch. Both caller arrays must hold at least numOfSamples elements.
        wav_chan_0(index) = low_cell_sig(index)
      next
      
      for index as Integer = 0 to numOfSamples-1 
        wav_chan_1(index) = low_cell_sig(index+numOfSamples)
      next
      
      for index as Integer = 0 to ( numOfSamples*2 )-1 
        ' wav_info must hold 2 × numOfSamples elements, matching the size of info.
        wav_info(index) = info(index)
      next
    End Sub
    
    ''' <summary>
    ''' Channel 1-2計測処理
    ''' </summary>
    ''' <param name="wav_chan_0">Channel１</param>
    ''' <param name="wav_chan_1">Channel２</param>
    Public Sub ReadSignal(wav_chan_0 as Double(), wav_chan_1 As Double() )
      'チャンネル情報を１配列に取得
      
      for index as Integer = 0 to numOfSamples-1
        wav_chan_0(index) = low_cell_sig(index)
      next
      
      for index as Integer = 0 to numOfSamples-1 
        wav_chan_1(index) = low_cell_sig(index+numOfSamples)
      next
      
    End Sub
    
    ''' <summary>
    ''' 定周期実行
    ''' </summary>
    ''' <param name="a">Timer Object</param>
    ''' <param name="b">Timer引き数</param>
    Private Sub Timer_Tick(a as Object, b as EventArgs )
      FetchAndDrawData()
    End Sub

    ''' <summary>
    '''  データ：計測及び描画処理
    ''' </summary>
    Private Sub FetchAndDrawData()
      ' Both buffers are reallocated on every tick, sized for two channels, so a change to
      ' numOfSamples takes effect on the next fetch.
      low_cell_sig = new Double(numOfSamples*2-1) {}
      info = new niScopeWfmInfo(numOfSamples*2-1) {}
      
      'データ取得前に測定開始
      WScope_Digitizer.InitiateAcquisition()
      ' wavForm and info are sized for two records of numOfSamples each. The second half is read
      ' as channel 1 below. The fetch waits up to 5 s for the trigger and the record.
      wavForm = new sbyte(numOfSamples*2-1) {}
      WScope_Digitizer.FetchBinary8( CConst_ChanPhysParm, 5.0, numOfSamples, wavForm, info)       
      'データ取得
      for index as Integer = 0 to numOfSamples-1

        ' The signed raw code times the record's gain gives volts. For example, a code of -64 with
        ' gain 0.04 gives -2.56 V.
        low_cell_sig(index) = wavForm(index)*info(0).Gain
      next
      
      for index as Integer= 0 to numOfSamples-1
        ' Channel 1 reads from the second half of wavForm and uses the second record's gain.
        low_cell_sig(index+numOfSamples) = wavForm(index+numOfSamples)*info(1).Gain
      next
      ' DrawDATA recomputes Result_ToF, so the file rows written next carry this tick's
      ' correlation.
      DrawDATA()
      
      if ( isScopeWrite = True ) Then
        WriteOscilloScope()
      end if
      
    End Sub  

    Public Sub writeFileStart( filename as String )
      ' False means the file is overwritten, not appended. Rows are added on each later tick until
      ' writeFileStop is called.
      oscilloFile = new StreamWriter( filename, False )
      isScopeWrite = True
    End Sub
    
    Public Sub writeFileStop()
      isScopeWrite = False
      oscilloFile.Close()
    End Sub
    
    Private Sub WriteOscilloScope()
      ' The header is repeated on every tick, so the file holds one block per fetch, separated by
      ' blank lines.
      oscilloFile.WriteLine( "時間[n_s], 出力[V], 時系列"  )
      
      For index As Integer = 0 To numOfSamples-1
        ' Each row holds channel 0 volts, channel 1 volts and the correlation value for the same
        ' sample index.
        oscilloFile.WriteLine( Convert.ToString( low_cell_sig(index) )+", "+ Convert.ToString( low_cell_sig(index+numOfSamples) )+", "+ Convert.ToString( Result_ToF(index) ) )
      Next
      oscilloFile.WriteLine(  "" )
    End Sub
    
    ''' <summary>
    ''' 描画処理
    ''' </summary>
    Private Sub DrawDATA()
      
      OscilloWindow = new Bitmap( ScopeDisplay.Size.Width, ScopeDisplay.Size.Height )
      
      Dim scopeDraw As Graphics = Graphics.FromImage( OscilloWindow )
      
      Dim drawHeight As Integer = OscilloWindow.Height
      Dim drawWidth As Integer = OscilloWindow.Width

      scopeDraw.Clear( ScopeDisplay.BackColor ) 
      
      'デジタルオシロスコープ計測結果描画
      Result_ToF = new Double(numOfSamples-1) {}
      Dim channel_Ref_HD as Double()
      Dim channel_Main_HD as Double()
      
      channel_Ref_HD = new Double(numOfSamples-1) {}
      channel_Main_HD = new Double(numOfSamples-1) {}
    
      
      For index As Integer = 0 To numOfSamples-1
      
        ' Channel 0 is the main signal and channel 1 the reference for the correlation.
        channel_Main_HD(index) = low_cell_sig(index)
        channel_Ref_HD(index) = low_cell_sig(index+numOfSamples)
        
      Next
      
      ' Handed to calThick, then used as the marker's x position. It stays 0 unless calThick
      ' changes it.
      Dim ref_point As Integer = 0
      
      ' Fills Result_ToF by correlating the reference against the main signal over ActiveSamples.
      analyzer.calCorrelation( channel_Ref_HD, channel_Main_HD, Result_ToF, ActiveSamples )
      analyzer.calThick( Result_ToF, CorrThreshold, ref_point )
                  
      ' メモリ目盛り
      For y_scale As Integer = 0 To drawHeight - 1 Step MAX_GraphHeight
        ' Draws horizontal grid lines every MAX_GraphHeight pixels.
        scopeDraw.DrawLine( greenPen, 0, y_scale, drawWidth, y_scale ) 
      Next
      
      For x_scale As Integer = 0 To drawWidth - 1 Step MAX_GraphWidth
        scopeDraw.DrawLine( greenPen, x_scale, 0, x_scale, drawHeight )
      Next
 
      ' 表示開始
      If( drawEnable(0) ) Then
        For index As Integer = 1 To numOfSamples-1
          ' y = truncate(volts × scale × 20 + height \ 2), and x is the sample index. With height
          ' 400, scale 1 and 1.5 V, y = 30 + 200 = 230, so positive voltage is drawn below
          ' mid-height.
          scopeDraw.DrawLine( redPen, index, CInt( Math.Truncate( low_cell_sig(index-1)*Gh_scale_ch1* 20.0 +( drawHeight \ 2 ) ) ), index+1, CInt( Math.Truncate( low_cell_sig(index)*Gh_scale_ch1* 20.0 ) )+( drawHeight \ 2 ) )
        Next
      End If

      If( drawEnable(1) ) Then 
        ' Starting at numOfSamples + 1 keeps index - 1 inside channel 1's half. Subtracting
        ' numOfSamples puts both traces on the same x axis.
        For index As Integer = (numOfSamples+1) To (2*numOfSamples)-1
          scopeDraw.DrawLine( bluePen, index-numOfSamples, CInt( Math.Truncate( low_cell_sig(index-1)*Gh_scale_ch2* 20.0 +( drawHeight \ 2 ) ) ), index-numOfSamples+1, CInt( Math.Truncate( low_cell_sig(index)*Gh_scale_ch2* 20.0 ) )+( drawHeight \ 2 ) )
        Next
      End If
      
      If( drawEnable(2) ) Then
        For index As Integer = 1 To numOfSamples-1
          ' Each value is drawn as -|value| + height \ 2 at one pixel per unit, so the curve never
          ' goes below the midline.
          scopeDraw.DrawLine( silverPen, index, CInt( Math.Truncate( (-System.Math.Abs(Result_ToF(index-1)))+(drawHeight \ 2) ) ), index+1, CInt( Math.Truncate( (-System.Math.Abs(Result_ToF(index) )) ) )+(drawHeight \ 2) )
        Next
        ' Math.Abs never returns a negative value, so the marker is drawn and maxCorrPoint updated
        ' whenever flag 2 is on.
        if  ( System.Math.Abs( ref_point )  >= 0 ) Then
          scopeDraw.DrawLine( limePen, ref_point, 0, ref_point, drawHeight)
          maxCorrPoint = ref_point
        End If
      end if
            
      ' Only the Graphics object is disposed. The bitmap stays in use as ScopeDisplay's image.
      scopeDraw.Dispose()
      ScopeDisplay.Image = OscilloWindow
      
      ' Re-enabling the timer here means every completed draw leaves the timer running.
      drawTimer.Enabled = true
    End Sub
    
    
    ''' <summary>
    ''' 描画自動化時間[ms]設定
    ''' </summary>
    ''' <param name="t">時間[ms]</param>
    Public Sub setRedrawTime(t as Integer)
      ' Interval in milliseconds between ticks.
      drawTimer.Interval = t
    End Sub
    
    ''' <summary>
    ''' 画像拡大率設定
    ''' </summary>
    ''' <param name="chan">チャンネル</param>
    ''' <param name="scale">拡大率[倍]</param>
    Public Sub setScale(chan as integer, scale as double)
      ' Only 0 and 1 are valid channels; any other value throws.
      If ( chan = 0 ) Then
        Gh_scale_ch1 = scale
      ElseIf( chan = 1 ) Then
        Gh_scale_ch2 = scale
      Else
        Throw New Exception( "Channelの範囲はch1=0 or ch2=1です。" )
      End If
    End Sub
    
    ''' <summary>
    ''' 画像拡大率取得
    ''' </summary>
    ''' <param name="chan">チャンネル</param>
    Public Function getScale(chan as integer) As double
      If( chan = 0 ) Then
        return Gh_scale_ch1
      ElseIf( chan = 1 ) Then
        return Gh_scale_ch2
      Else 
        Throw New Exception( "Channelの範囲はch1=0 or ch2=1です。" )
      End If
    End Function
    
    ''' <summary>
    ''' 画像描画ON・OFF:true=ON;false=OFF
    ''' </summary>
    ''' <param name="itemNum">描画アイテム名=[0:デジタルオシロ１,1:デジタルオシロ2,2:相関値]</param>
    ''' <param name="val">true or false</param>
    Public Sub setDrawGraph(itemNum as integer, val As Boolean)
      'itemNum
      If( itemNum > 3 OrElse itemNum < 0 ) Then
        Throw New Exception( "Channelの範囲は 0:デジタルオシロ１,1:デジタルオシロ2,2:相関値,3:多次元描画 です。" )
      End If
      ' Index 3 passes the range check, so all four flags can be set.
      drawEnable(itemNum) = val
    End Sub
    

    ''' <summary>
    ''' get Drawing状態:
    ''' </summary>
    ''' <returns>true or false</returns>
    ''' <param name="itemNum">描画アイテム[0:デジタルオシロ１,1:デジタルオシロ2,2:相関値]</param>
    Public function getDrawGraph( itemNum as integer ) As Boolean
      If( itemNum > 3 OrElse itemNum < 0 ) Then
        Throw New Exception( "Channelの範囲は 0:デジタルオシロ１,1:デジタルオシロ2,2:相関値 です。" )
      End If
      
      ' Returns the flag for indexes 0 through 3; any other index throws.
      Return drawEnable(itemNum)
    End function


    ''' <summary>
    ''' MaxCorrelation Point を取得する．
    ''' </summary>
    ''' <returns>Max Cor Point</returns>
    Public Function getMaxCorr() as Integer
      return maxCorrPoint
    End Function

    ''' <summary>
    ''' 相関処理結果から厚さを取得
    ''' </summary>
    ''' <returns>厚さ</returns>
    Public Function getThick() As Double
      ' Result_ToF is Nothing until the first DrawDATA call, so this needs at least one tick after
      ' Start.
      Return analyzer.calThick( Result_ToF, CorrThreshold )
    End Function

    ''' <summary>
    ''' 相関処理結果から相関値を取得
    ''' </summary>
    ''' <returns>相関値</returns>
    Public Function getCorr() As Integer
      ' Reads the same last correlation as getThick, with the same CorrThreshold.
      Return analyzer.getCorr( Result_ToF, CorrThreshold )
    End Function

    ''' <summary>
    ''' Probeの初期音速を設定
    ''' </summary>
    ''' <param name="SonicSpd">初期音速[m/s]</param>
    Public Sub setSonicSpd(ByVal SonicSpd As Double)
      ' The speed is stored in the analyzer, where the thickness calculation can use it.
      analyzer.Sonic_Speed = SonicSpd
    End Sub

    ''' <summary>
    ''' Probeの初期音速を取得
    ''' </summary>
    ''' <returns>初期値[m/s]</returns>
    Public Function getSonicSpd() As Double
      Return analyzer.Sonic_Speed
    End Function
    
      ''' <summary>
    ''' 表面Surface信号からProbeを出してから多重即までの時間
    ''' </summary>
    ''' <returns>ProbeDelay[sample]</returns>
    Public Function getProbeDelay() As Double
      Return analyzer.Probe_Delay_Time
    End Function
    
End Class
End Namespace
