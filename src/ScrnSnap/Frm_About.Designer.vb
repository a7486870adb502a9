Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_About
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_About))
        Me.LBL_Version = New System.Windows.Forms.Label
        Me.LBL_Copyright = New System.Windows.Forms.Label
        Me.LLBL_Site = New System.Windows.Forms.LinkLabel
        Me.LBL_EvvaRen = New System.Windows.Forms.Label
        Me.LBL_Website = New System.Windows.Forms.Label
        Me.LBL_Dev = New System.Windows.Forms.Label
        Me.LBL_Title = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.BTN_OK = New System.Windows.Forms.Button
        Me.Divider1 = New ScrnSnap.Divider
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LBL_Version
        '
        Me.LBL_Version.AutoSize = True
        Me.LBL_Version.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Version.ForeColor = System.Drawing.Color.DimGray
        Me.LBL_Version.Location = New System.Drawing.Point(6, 74)
        Me.LBL_Version.Name = "LBL_Version"
        Me.LBL_Version.Size = New System.Drawing.Size(42, 13)
        Me.LBL_Version.TabIndex = 28
        Me.LBL_Version.Text = "Version"
        '
        'LBL_Copyright
        '
        Me.LBL_Copyright.AutoEllipsis = True
        Me.LBL_Copyright.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Copyright.ForeColor = System.Drawing.Color.DimGray
        Me.LBL_Copyright.Location = New System.Drawing.Point(6, 89)
        Me.LBL_Copyright.Name = "LBL_Copyright"
        Me.LBL_Copyright.Size = New System.Drawing.Size(127, 13)
        Me.LBL_Copyright.TabIndex = 27
        Me.LBL_Copyright.Text = "Copyright © EvvaRen"
        '
        'LLBL_Site
        '
        Me.LLBL_Site.AutoSize = True
        Me.LLBL_Site.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LLBL_Site.LinkColor = System.Drawing.SystemColors.HotTrack
        Me.LLBL_Site.Location = New System.Drawing.Point(127, 47)
        Me.LLBL_Site.Name = "LLBL_Site"
        Me.LLBL_Site.Size = New System.Drawing.Size(77, 13)
        Me.LLBL_Site.TabIndex = 26
        Me.LLBL_Site.TabStop = True
        Me.LLBL_Site.Text = "EvvaRen.com"
        Me.LLBL_Site.VisitedLinkColor = System.Drawing.SystemColors.HotTrack
        '
        'LBL_EvvaRen
        '
        Me.LBL_EvvaRen.AutoSize = True
        Me.LBL_EvvaRen.Location = New System.Drawing.Point(127, 31)
        Me.LBL_EvvaRen.Name = "LBL_EvvaRen"
        Me.LBL_EvvaRen.Size = New System.Drawing.Size(54, 13)
        Me.LBL_EvvaRen.TabIndex = 25
        Me.LBL_EvvaRen.Text = "EvvaRen"
        '
        'LBL_Website
        '
        Me.LBL_Website.AutoEllipsis = True
        Me.LBL_Website.Location = New System.Drawing.Point(66, 47)
        Me.LBL_Website.Name = "LBL_Website"
        Me.LBL_Website.Size = New System.Drawing.Size(49, 13)
        Me.LBL_Website.TabIndex = 24
        Me.LBL_Website.Text = "Website:"
        '
        'LBL_Dev
        '
        Me.LBL_Dev.AutoEllipsis = True
        Me.LBL_Dev.Location = New System.Drawing.Point(66, 31)
        Me.LBL_Dev.Name = "LBL_Dev"
        Me.LBL_Dev.Size = New System.Drawing.Size(59, 13)
        Me.LBL_Dev.TabIndex = 23
        Me.LBL_Dev.Text = "Developer:"
        '
        'LBL_Title
        '
        Me.LBL_Title.AutoSize = True
        Me.LBL_Title.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Title.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.LBL_Title.Location = New System.Drawing.Point(66, 10)
        Me.LBL_Title.Name = "LBL_Title"
        Me.LBL_Title.Size = New System.Drawing.Size(64, 17)
        Me.LBL_Title.TabIndex = 21
        Me.LBL_Title.Text = "ScrnSnap"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(9, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(48, 48)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'BTN_OK
        '
        Me.BTN_OK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.BTN_OK.Location = New System.Drawing.Point(139, 79)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(75, 23)
        Me.BTN_OK.TabIndex = 20
        Me.BTN_OK.Text = "&OK"
        Me.BTN_OK.UseVisualStyleBackColor = True
        '
        'Divider1
        '
        Me.Divider1.Location = New System.Drawing.Point(9, 66)
        Me.Divider1.Name = "Divider1"
        Me.Divider1.Size = New System.Drawing.Size(205, 5)
        Me.Divider1.TabIndex = 29
        Me.Divider1.Text = "Divider1"
        '
        'Frm_About
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(229, 111)
        Me.Controls.Add(Me.Divider1)
        Me.Controls.Add(Me.LBL_Version)
        Me.Controls.Add(Me.LBL_Copyright)
        Me.Controls.Add(Me.LLBL_Site)
        Me.Controls.Add(Me.LBL_EvvaRen)
        Me.Controls.Add(Me.LBL_Website)
        Me.Controls.Add(Me.LBL_Dev)
        Me.Controls.Add(Me.LBL_Title)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.BTN_OK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_About"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Divider1 As ScrnSnap.Divider
    Friend WithEvents LBL_Version As System.Windows.Forms.Label
    Friend WithEvents LBL_Copyright As System.Windows.Forms.Label
    Friend WithEvents LLBL_Site As System.Windows.Forms.LinkLabel
    Friend WithEvents LBL_EvvaRen As System.Windows.Forms.Label
    Friend WithEvents LBL_Website As System.Windows.Forms.Label
    Friend WithEvents LBL_Dev As System.Windows.Forms.Label
    Friend WithEvents LBL_Title As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BTN_OK As System.Windows.Forms.Button
End Class
End Namespace
