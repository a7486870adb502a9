Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ImgurURL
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
        Me.LBL_URL = New System.Windows.Forms.Label()
        Me.LLBL_URL = New System.Windows.Forms.LinkLabel()
        Me.BTN_Close = New System.Windows.Forms.Button()
        Me.BTN_CopyURL = New System.Windows.Forms.Button()
        Me.LLBL_DeleteImage = New System.Windows.Forms.LinkLabel()
        Me.Divider1 = New ScrnSnap.Divider()
        Me.SuspendLayout()
        '
        'LBL_URL
        '
        Me.LBL_URL.AutoSize = True
        Me.LBL_URL.Location = New System.Drawing.Point(12, 9)
        Me.LBL_URL.Name = "LBL_URL"
        Me.LBL_URL.Size = New System.Drawing.Size(32, 13)
        Me.LBL_URL.TabIndex = 0
        Me.LBL_URL.Text = "URL:"
        '
        'LLBL_URL
        '
        Me.LLBL_URL.AutoSize = True
        Me.LLBL_URL.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_URL.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.LLBL_URL.Location = New System.Drawing.Point(12, 27)
        Me.LLBL_URL.Name = "LLBL_URL"
        Me.LLBL_URL.Size = New System.Drawing.Size(165, 13)
        Me.LLBL_URL.TabIndex = 1
        Me.LLBL_URL.TabStop = True
        Me.LLBL_URL.Text = "http://i.imgur.com/1sEYCUD.png"
        '
        'BTN_Close
        '
        Me.BTN_Close.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_Close.Location = New System.Drawing.Point(170, 65)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Close.TabIndex = 3
        Me.BTN_Close.Text = "Close"
        Me.BTN_Close.UseVisualStyleBackColor = True
        '
        'BTN_CopyURL
        '
        Me.BTN_CopyURL.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_CopyURL.Location = New System.Drawing.Point(11, 65)
        Me.BTN_CopyURL.Name = "BTN_CopyURL"
        Me.BTN_CopyURL.Size = New System.Drawing.Size(151, 23)
        Me.BTN_CopyURL.TabIndex = 4
        Me.BTN_CopyURL.Text = "Copy URL"
        Me.BTN_CopyURL.UseVisualStyleBackColor = True
        '
        'LLBL_DeleteImage
        '
        Me.LLBL_DeleteImage.AutoSize = True
        Me.LLBL_DeleteImage.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_DeleteImage.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.LLBL_DeleteImage.Location = New System.Drawing.Point(12, 44)
        Me.LLBL_DeleteImage.Name = "LLBL_DeleteImage"
        Me.LLBL_DeleteImage.Size = New System.Drawing.Size(73, 13)
        Me.LLBL_DeleteImage.TabIndex = 5
        Me.LLBL_DeleteImage.TabStop = True
        Me.LLBL_DeleteImage.Text = "delete image?"
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(83, 49)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(161, 5)
        Me.Divider1.TabIndex = 2
        Me.Divider1.Text = "Divider1"
        '
        'Frm_ImgurURL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(256, 100)
        Me.Controls.Add(Me.LLBL_DeleteImage)
        Me.Controls.Add(Me.BTN_CopyURL)
        Me.Controls.Add(Me.BTN_Close)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.LLBL_URL)
        Me.Controls.Add(Me.LBL_URL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_ImgurURL"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Imgur Link"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LBL_URL As System.Windows.Forms.Label
    Friend WithEvents LLBL_URL As System.Windows.Forms.LinkLabel
    Friend WithEvents Divider1 As ScrnSnap.Divider
    Friend WithEvents BTN_Close As System.Windows.Forms.Button
    Friend WithEvents BTN_CopyURL As System.Windows.Forms.Button
    Friend WithEvents LLBL_DeleteImage As System.Windows.Forms.LinkLabel
End Class
End Namespace
