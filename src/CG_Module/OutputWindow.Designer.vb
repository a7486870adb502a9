Namespace CG_Module

Partial Class OutputWindow
    Inherits System.Windows.Forms.UserControl

    ' コンテナデザイナが必要とする変数です。
    Private components As System.ComponentModel.Container = Nothing
    Private PicImage As System.Windows.Forms.PictureBox
    Private HScrollBar1 As System.Windows.Forms.HScrollBar
    Private VScrollBar1 As System.Windows.Forms.VScrollBar

    ''' <summary>
    ''' 使用されているすべてのリソースをクリーンアップします。
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#Region "コンポーネント デザイナで生成されたコード"
    ''' <summary>
    ''' デザイナ サポートに必要なメソッドです。コード エディタで変更しないでください。
    ''' </summary>
    Private Sub InitializeComponent()
        Me.PicImage = New System.Windows.Forms.PictureBox()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.SuspendLayout()
        '
        'PicImage
        '
        Me.PicImage.Location = New System.Drawing.Point(0, 0)
        Me.PicImage.Name = "PicImage"
        Me.PicImage.Size = New System.Drawing.Size(560, 320)
        Me.PicImage.TabIndex = 0
        Me.PicImage.TabStop = False
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 320)
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(560, 16)
        Me.HScrollBar1.TabIndex = 1
        Me.HScrollBar1.Value = 50
        AddHandler Me.HScrollBar1.ValueChanged, AddressOf Me.HScrollBar1_ValueChanged
        AddHandler Me.HScrollBar1.Scroll, AddressOf Me.HScrollBar1_Scroll
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Location = New System.Drawing.Point(560, 0)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(16, 320)
        Me.VScrollBar1.TabIndex = 2
        Me.VScrollBar1.Value = 50
        AddHandler Me.VScrollBar1.Scroll, AddressOf Me.VScrollBar1_Scroll
        '
        'OutputWindow
        '
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.PicImage)
        Me.Name = "OutputWindow"
        Me.Size = New System.Drawing.Size(576, 336)
        Me.ResumeLayout(False)

    End Sub
#End Region

End Class

End Namespace ' CG_Module
