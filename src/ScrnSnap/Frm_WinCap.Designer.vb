Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_WinCap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_WinCap))
        Me.BTN_OK = New System.Windows.Forms.Button()
        Me.PB_Finder = New System.Windows.Forms.PictureBox()
        Me.CB_Hide = New System.Windows.Forms.CheckBox()
        Me.GB_HandleFinder = New System.Windows.Forms.GroupBox()
        Me.LBL_Info = New System.Windows.Forms.Label()
        Me.GB_Options = New System.Windows.Forms.GroupBox()
        Me.TB_Handle = New System.Windows.Forms.TextBox()
        Me.CB_TransHighlight = New System.Windows.Forms.CheckBox()
        CType(Me.PB_Finder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GB_HandleFinder.SuspendLayout()
        Me.GB_Options.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_OK
        '
        Me.BTN_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_OK.Location = New System.Drawing.Point(12, 168)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(175, 23)
        Me.BTN_OK.TabIndex = 1
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'PB_Finder
        '
        Me.PB_Finder.Image = CType(resources.GetObject("PB_Finder.Image"), System.Drawing.Image)
        Me.PB_Finder.Location = New System.Drawing.Point(7, 23)
        Me.PB_Finder.Name = "PB_Finder"
        Me.PB_Finder.Size = New System.Drawing.Size(32, 32)
        Me.PB_Finder.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_Finder.TabIndex = 24
        Me.PB_Finder.TabStop = False
        '
        'CB_Hide
        '
        Me.CB_Hide.AutoSize = True
        Me.CB_Hide.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_Hide.Location = New System.Drawing.Point(7, 43)
        Me.CB_Hide.Name = "CB_Hide"
        Me.CB_Hide.Size = New System.Drawing.Size(104, 18)
        Me.CB_Hide.TabIndex = 28
        Me.CB_Hide.Text = "Hide ScrnSnap"
        Me.CB_Hide.UseVisualStyleBackColor = True
        '
        'GB_HandleFinder
        '
        Me.GB_HandleFinder.Controls.Add(Me.LBL_Info)
        Me.GB_HandleFinder.Controls.Add(Me.PB_Finder)
        Me.GB_HandleFinder.Location = New System.Drawing.Point(13, 12)
        Me.GB_HandleFinder.Name = "GB_HandleFinder"
        Me.GB_HandleFinder.Size = New System.Drawing.Size(173, 72)
        Me.GB_HandleFinder.TabIndex = 33
        Me.GB_HandleFinder.TabStop = False
        Me.GB_HandleFinder.Text = "Handle Finder"
        '
        'LBL_Info
        '
        Me.LBL_Info.AutoEllipsis = True
        Me.LBL_Info.Location = New System.Drawing.Point(46, 15)
        Me.LBL_Info.Name = "LBL_Info"
        Me.LBL_Info.Size = New System.Drawing.Size(119, 54)
        Me.LBL_Info.TabIndex = 25
        Me.LBL_Info.Text = "Drag the finder over an " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "object then release the" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mouse click to capture " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "a screenshot"
        '
        'GB_Options
        '
        Me.GB_Options.Controls.Add(Me.TB_Handle)
        Me.GB_Options.Controls.Add(Me.CB_TransHighlight)
        Me.GB_Options.Controls.Add(Me.CB_Hide)
        Me.GB_Options.Location = New System.Drawing.Point(13, 90)
        Me.GB_Options.Name = "GB_Options"
        Me.GB_Options.Size = New System.Drawing.Size(173, 70)
        Me.GB_Options.TabIndex = 34
        Me.GB_Options.TabStop = False
        Me.GB_Options.Text = "Options"
        '
        'TB_Handle
        '
        Me.TB_Handle.BackColor = System.Drawing.SystemColors.Control
        Me.TB_Handle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TB_Handle.Location = New System.Drawing.Point(108, 45)
        Me.TB_Handle.Name = "TB_Handle"
        Me.TB_Handle.Size = New System.Drawing.Size(59, 13)
        Me.TB_Handle.TabIndex = 35
        Me.TB_Handle.Visible = False
        '
        'CB_TransHighlight
        '
        Me.CB_TransHighlight.AutoSize = True
        Me.CB_TransHighlight.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CB_TransHighlight.Location = New System.Drawing.Point(7, 19)
        Me.CB_TransHighlight.Name = "CB_TransHighlight"
        Me.CB_TransHighlight.Size = New System.Drawing.Size(158, 18)
        Me.CB_TransHighlight.TabIndex = 29
        Me.CB_TransHighlight.Text = "Use transparent highlighter"
        Me.CB_TransHighlight.UseVisualStyleBackColor = True
        '
        'Frm_WinCap
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(198, 201)
        Me.Controls.Add(Me.GB_Options)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.GB_HandleFinder)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_WinCap"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Object Capture"
        CType(Me.PB_Finder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GB_HandleFinder.ResumeLayout(False)
        Me.GB_HandleFinder.PerformLayout()
        Me.GB_Options.ResumeLayout(False)
        Me.GB_Options.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
    Friend WithEvents PB_Finder As System.Windows.Forms.PictureBox
    Friend WithEvents CB_Hide As System.Windows.Forms.CheckBox
    Friend WithEvents GB_HandleFinder As System.Windows.Forms.GroupBox
    Friend WithEvents GB_Options As System.Windows.Forms.GroupBox
    Friend WithEvents LBL_Info As System.Windows.Forms.Label
    Friend WithEvents CB_TransHighlight As System.Windows.Forms.CheckBox
    Friend WithEvents TB_Handle As System.Windows.Forms.TextBox
End Class
End Namespace
