Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_TimeDelay
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LBL_TimeBefore = New System.Windows.Forms.Label
        Me.TB_DelayValue = New System.Windows.Forms.TextBox
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.LBL_Milliseconds = New System.Windows.Forms.Label
        Me.Divider1 = New ScrnSnap.Divider
        Me.SuspendLayout()
        '
        'LBL_TimeBefore
        '
        Me.LBL_TimeBefore.AutoSize = True
        Me.LBL_TimeBefore.Location = New System.Drawing.Point(9, 9)
        Me.LBL_TimeBefore.Name = "LBL_TimeBefore"
        Me.LBL_TimeBefore.Size = New System.Drawing.Size(144, 13)
        Me.LBL_TimeBefore.TabIndex = 0
        Me.LBL_TimeBefore.Text = "Time before capturing image:"
        '
        'TB_DelayValue
        '
        Me.TB_DelayValue.Location = New System.Drawing.Point(12, 27)
        Me.TB_DelayValue.MaxLength = 5
        Me.TB_DelayValue.Name = "TB_DelayValue"
        Me.TB_DelayValue.ShortcutsEnabled = False
        Me.TB_DelayValue.Size = New System.Drawing.Size(228, 20)
        Me.TB_DelayValue.TabIndex = 1
        Me.TB_DelayValue.Text = "1000"
        Me.TB_DelayValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'BTN_OK
        '
        Me.BTN_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_OK.Location = New System.Drawing.Point(166, 53)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 23)
        Me.BTN_OK.TabIndex = 2
        Me.BTN_OK.Text = "OK"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'LBL_Milliseconds
        '
        Me.LBL_Milliseconds.AutoSize = True
        Me.LBL_Milliseconds.ForeColor = System.Drawing.Color.DimGray
        Me.LBL_Milliseconds.Location = New System.Drawing.Point(9, 58)
        Me.LBL_Milliseconds.Name = "LBL_Milliseconds"
        Me.LBL_Milliseconds.Size = New System.Drawing.Size(76, 13)
        Me.LBL_Milliseconds.TabIndex = 4
        Me.LBL_Milliseconds.Text = "In Milliseconds"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(12, 63)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(148, 5)
        Me.Divider1.TabIndex = 3
        Me.Divider1.Text = "Divider1"
        '
        'Frm_TimeDelay
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(252, 88)
        Me.Controls.Add(Me.LBL_Milliseconds)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.TB_DelayValue)
        Me.Controls.Add(Me.LBL_TimeBefore)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_TimeDelay"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Capturing Delay"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_TimeBefore As System.Windows.Forms.Label
    Friend WithEvents TB_DelayValue As System.Windows.Forms.TextBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents Divider1 As Divider
    Friend WithEvents LBL_Milliseconds As System.Windows.Forms.Label
End Class
End Namespace
