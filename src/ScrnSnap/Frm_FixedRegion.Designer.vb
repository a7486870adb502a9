Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_FixedRegion
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.FixedRegionCap1 = New ScrnSnap.FixedRegionCap()
        Me.SuspendLayout()
        '
        'FixedRegionCap1
        '
        Me.FixedRegionCap1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FixedRegionCap1.Location = New System.Drawing.Point(12, 12)
        Me.FixedRegionCap1.MinimumSize = New System.Drawing.Size(67, 58)
        Me.FixedRegionCap1.Name = "FixedRegionCap1"
        Me.FixedRegionCap1.Size = New System.Drawing.Size(350, 251)
        Me.FixedRegionCap1.TabIndex = 0
        '
        'Frm_FixedRegion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(374, 275)
        Me.ControlBox = False
        Me.Controls.Add(Me.FixedRegionCap1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(67, 58)
        Me.Name = "Frm_FixedRegion"
        Me.Opacity = 0.4R
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FixedRegionCap1 As ScrnSnap.FixedRegionCap
End Class
End Namespace
