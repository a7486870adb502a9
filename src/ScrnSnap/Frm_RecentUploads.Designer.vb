Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_RecentUploads
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LV_Uploads = New System.Windows.Forms.ListView
        Me.CH_Date = New System.Windows.Forms.ColumnHeader
        Me.CH_DirectLink = New System.Windows.Forms.ColumnHeader
        Me.CH_DeleteLink = New System.Windows.Forms.ColumnHeader
        Me.BTN_Close = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LV_Uploads
        '
        Me.LV_Uploads.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CH_Date, Me.CH_DirectLink, Me.CH_DeleteLink})
        Me.LV_Uploads.FullRowSelect = True
        Me.LV_Uploads.Location = New System.Drawing.Point(12, 12)
        Me.LV_Uploads.Name = "LV_Uploads"
        Me.LV_Uploads.Size = New System.Drawing.Size(520, 200)
        Me.LV_Uploads.View = System.Windows.Forms.View.Details
        Me.CH_Date.Text = "Date"
        Me.CH_Date.Width = 110
        Me.CH_DirectLink.Text = "Direct link"
        Me.CH_DirectLink.Width = 200
        Me.CH_DeleteLink.Text = "Delete link"
        Me.CH_DeleteLink.Width = 200
        '
        'BTN_Close
        '
        Me.BTN_Close.Location = New System.Drawing.Point(457, 220)
        Me.BTN_Close.Name = "BTN_Close"
        Me.BTN_Close.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Close.Text = "Close"
        '
        'Frm_RecentUploads
        '
        Me.AcceptButton = Me.BTN_Close
        Me.ClientSize = New System.Drawing.Size(544, 255)
        Me.Controls.Add(Me.LV_Uploads)
        Me.Controls.Add(Me.BTN_Close)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_RecentUploads"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Recent Uploads"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents LV_Uploads As System.Windows.Forms.ListView
    Friend WithEvents CH_Date As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_DirectLink As System.Windows.Forms.ColumnHeader
    Friend WithEvents CH_DeleteLink As System.Windows.Forms.ColumnHeader
    Friend WithEvents BTN_Close As System.Windows.Forms.Button
End Class
End Namespace
