Namespace UT_Module

Partial Class Oscilloscope
    Inherits System.Windows.Forms.UserControl
    
    Private components As System.ComponentModel.IContainer
    Private ScopeDisplay As PictureBox
    
    '自動描画タイマー
    Private drawTimer As System.Windows.Forms.Timer
    
    ''' <summary>
    ''' コンポーネントの後処理
    ''' </summary>
    ''' <param name="disposing">
    ''' Dispose()メソッドが呼ばれた場合は true。ファイナライザから呼ばれた場合は false。
    ''' </param>
    Protected Overrides Sub Dispose( disposing As Boolean)
      If disposing Then
        If Not components Is Nothing Then
        	components.Dispose()
        End If
      End If
      MyBase.Dispose(disposing)
    End Sub    ' Dispose --------

    ''' <summary>
    ''' 初期化
    ''' </summary>
    Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container 
      ScopeDisplay = New PictureBox()
      Me.drawTimer = new System.Windows.Forms.Timer(components) 
      Me.SuspendLayout()
      
      ScopeDisplay.BackColor = Color.Black
      ScopeDisplay.Location = New System.Drawing.Point(0,0)
      ScopeDisplay.Name = "ScopeDisplay"
      ScopeDisplay.Size = New System.Drawing.Size(800, 160)
      ScopeDisplay.TabIndex = 0
      ScopeDisplay.TabStop = false
      
      AddHandler drawTimer.Tick, new EventHandler(AddressOf Timer_Tick)
      
      Me.Controls.Add(ScopeDisplay)
      Me.Name = "Oscilloscope"
      Me.Size = new System.Drawing.Size(800,160)
      Me.ResumeLayout(false)
    End Sub    'InitializeComponent ----

End Class
End Namespace
