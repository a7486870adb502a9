Namespace ScrnSnap
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MyWebcapture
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
        Me.textDocumentURL = New System.Windows.Forms.TextBox
        Me.labelDocumentURL = New System.Windows.Forms.Label
        Me.buttonCapture = New System.Windows.Forms.Button
        Me.checkAutoOverwrite = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'textDocumentURL
        '
        Me.textDocumentURL.Location = New System.Drawing.Point(15, 25)
        Me.textDocumentURL.Name = "textDocumentURL"
        Me.textDocumentURL.Size = New System.Drawing.Size(188, 20)
        Me.textDocumentURL.TabIndex = 21
        Me.textDocumentURL.Text = "http://"
        '
        'labelDocumentURL
        '
        Me.labelDocumentURL.AutoSize = True
        Me.labelDocumentURL.Location = New System.Drawing.Point(12, 9)
        Me.labelDocumentURL.Name = "labelDocumentURL"
        Me.labelDocumentURL.Size = New System.Drawing.Size(74, 13)
        Me.labelDocumentURL.TabIndex = 20
        Me.labelDocumentURL.Text = "Document URL"
        '
        'buttonCapture
        '
        Me.buttonCapture.Enabled = False
        Me.buttonCapture.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.buttonCapture.Location = New System.Drawing.Point(129, 51)
        Me.buttonCapture.Name = "buttonCapture"
        Me.buttonCapture.Size = New System.Drawing.Size(75, 23)
        Me.buttonCapture.TabIndex = 57
        Me.buttonCapture.Text = "Capture"
        Me.buttonCapture.UseVisualStyleBackColor = True
        '
        'checkAutoOverwrite
        '
        Me.checkAutoOverwrite.AutoSize = True
        Me.checkAutoOverwrite.Checked = True
        Me.checkAutoOverwrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.checkAutoOverwrite.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.checkAutoOverwrite.Location = New System.Drawing.Point(15, 54)
        Me.checkAutoOverwrite.Name = "checkAutoOverwrite"
        Me.checkAutoOverwrite.Size = New System.Drawing.Size(108, 18)
        Me.checkAutoOverwrite.TabIndex = 60
        Me.checkAutoOverwrite.Text = "Auto Overwrite"
        Me.checkAutoOverwrite.UseVisualStyleBackColor = True
        '
        'MyWebcapture
        '
        Me.AcceptButton = Me.buttonCapture
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(215, 86)
        Me.Controls.Add(Me.checkAutoOverwrite)
        Me.Controls.Add(Me.buttonCapture)
        Me.Controls.Add(Me.textDocumentURL)
        Me.Controls.Add(Me.labelDocumentURL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MyWebcapture"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = " Web Snap..."
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textDocumentURL As System.Windows.Forms.TextBox
    Friend WithEvents labelDocumentURL As System.Windows.Forms.Label
    Friend WithEvents buttonCapture As System.Windows.Forms.Button
    Friend WithEvents checkAutoOverwrite As System.Windows.Forms.CheckBox
End Class
End Namespace
