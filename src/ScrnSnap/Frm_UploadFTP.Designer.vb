Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_UploadFTP
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LBL_File = New System.Windows.Forms.Label
        Me.TB_File = New System.Windows.Forms.TextBox
        Me.LBL_Server = New System.Windows.Forms.Label
        Me.TB_Server = New System.Windows.Forms.TextBox
        Me.LBL_User = New System.Windows.Forms.Label
        Me.TB_User = New System.Windows.Forms.TextBox
        Me.LBL_Password = New System.Windows.Forms.Label
        Me.TB_Password = New System.Windows.Forms.TextBox
        Me.BTN_Upload = New System.Windows.Forms.Button
        Me.SuspendLayout()
        Me.LBL_File.Location = New System.Drawing.Point(9, 12)
        Me.LBL_File.Size = New System.Drawing.Size(80, 20)
        Me.LBL_File.Text = "File:"
        Me.TB_File.Location = New System.Drawing.Point(95, 9)
        Me.TB_File.Size = New System.Drawing.Size(230, 20)
        Me.LBL_Server.Location = New System.Drawing.Point(9, 38)
        Me.LBL_Server.Size = New System.Drawing.Size(80, 20)
        Me.LBL_Server.Text = "Server:"
        Me.TB_Server.Location = New System.Drawing.Point(95, 35)
        Me.TB_Server.Size = New System.Drawing.Size(230, 20)
        Me.LBL_User.Location = New System.Drawing.Point(9, 64)
        Me.LBL_User.Size = New System.Drawing.Size(80, 20)
        Me.LBL_User.Text = "User name:"
        Me.TB_User.Location = New System.Drawing.Point(95, 61)
        Me.TB_User.Size = New System.Drawing.Size(230, 20)
        Me.LBL_Password.Location = New System.Drawing.Point(9, 90)
        Me.LBL_Password.Size = New System.Drawing.Size(80, 20)
        Me.LBL_Password.Text = "Password:"
        Me.TB_Password.Location = New System.Drawing.Point(95, 87)
        Me.TB_Password.Size = New System.Drawing.Size(230, 20)
        Me.TB_Password.UseSystemPasswordChar = True
        Me.BTN_Upload.Location = New System.Drawing.Point(250, 115)
        Me.BTN_Upload.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Upload.Text = "Upload"
        '
        'Frm_UploadFTP
        '
        Me.AcceptButton = Me.BTN_Upload
        Me.ClientSize = New System.Drawing.Size(337, 150)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.LBL_File, Me.TB_File, Me.LBL_Server, Me.TB_Server, Me.LBL_User, Me.TB_User, Me.LBL_Password, Me.TB_Password, Me.BTN_Upload})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_UploadFTP"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Upload to FTP"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents LBL_File As System.Windows.Forms.Label
    Friend WithEvents TB_File As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Server As System.Windows.Forms.Label
    Friend WithEvents TB_Server As System.Windows.Forms.TextBox
    Friend WithEvents LBL_User As System.Windows.Forms.Label
    Friend WithEvents TB_User As System.Windows.Forms.TextBox
    Friend WithEvents LBL_Password As System.Windows.Forms.Label
    Friend WithEvents TB_Password As System.Windows.Forms.TextBox
    Friend WithEvents BTN_Upload As System.Windows.Forms.Button
End Class
End Namespace
