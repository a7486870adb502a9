Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_WebCap
    Inherits System.Windows.Forms.Form

    'Form replaces Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TB_URL = New System.Windows.Forms.TextBox()
        Me.LBL_URL = New System.Windows.Forms.Label()
        Me.BTN_Capture = New System.Windows.Forms.Button()
        Me.CB_Overwrite = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'TB_URL
        '
        Me.TB_URL.Location = New System.Drawing.Point(15, 25)
        Me.TB_URL.Name = "TB_URL"
        Me.TB_URL.Size = New System.Drawing.Size(217, 20)
        Me.TB_URL.TabIndex = 21
        Me.TB_URL.Text = "http://"
        '
        'LBL_URL
        '
        Me.LBL_URL.AutoSize = True
        Me.LBL_URL.Location = New System.Drawing.Point(12, 9)
        Me.LBL_URL.Name = "LBL_URL"
        Me.LBL_URL.Size = New System.Drawing.Size(74, 13)
        Me.LBL_URL.TabIndex = 20
        Me.LBL_URL.Text = "Website URL:"
        '
        'BTN_Capture
        '
        Me.BTN_Capture.Enabled = False
        Me.BTN_Capture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_Capture.Location = New System.Drawing.Point(157, 51)
        Me.BTN_Capture.Name = "BTN_Capture"
        Me.BTN_Capture.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Capture.TabIndex = 57
        Me.BTN_Capture.Text = "&Capture"
        Me.BTN_Capture.UseVisualStyleBackColor = True
        '
        'CB_Overwrite
        '
        Me.CB_Overwrite.AutoSize = True
        Me.CB_Overwrite.Checked = True
        Me.CB_Overwrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_Overwrite.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_Overwrite.Location = New System.Drawing.Point(15, 54)
        Me.CB_Overwrite.Name = "CB_Overwrite"
        Me.CB_Overwrite.Size = New System.Drawing.Size(108, 18)
        Me.CB_Overwrite.TabIndex = 60
        Me.CB_Overwrite.Text = "Overwrite Name"
        Me.CB_Overwrite.UseVisualStyleBackColor = True
        '
        'MyWebcapture
        '
        Me.AcceptButton = Me.BTN_Capture
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(244, 86)
        Me.Controls.Add(Me.CB_Overwrite)
        Me.Controls.Add(Me.BTN_Capture)
        Me.Controls.Add(Me.TB_URL)
        Me.Controls.Add(Me.LBL_URL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MyWebcapture"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Web Capture"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_URL As System.Windows.Forms.TextBox
    Friend WithEvents LBL_URL As System.Windows.Forms.Label
    Friend WithEvents BTN_Capture As System.Windows.Forms.Button
    Friend WithEvents CB_Overwrite As System.Windows.Forms.CheckBox
End Class
End Namespace
