' When command-line arguments are given, startup checks for a live network interface: if one is
' found, the main form starts fully transparent; otherwise a warning appears in the language
' checked on the main form's menu and the process ends.
Namespace My

    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            If My.Application.CommandLineArgs.Count > 0 Then
                ' Counts as connected when any interface other than loopback reports an Up status;
                ' no remote host is contacted.
                If Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces().Any(Function(n) n.NetworkInterfaceType <> Net.NetworkInformation.NetworkInterfaceType.Loopback AndAlso n.OperationalStatus = Net.NetworkInformation.OperationalStatus.Up) Then
                    My.Forms.Frm_Main.Opacity = 0
                Else
                    ' The first checked language in this order wins; if none is checked, no
                    ' message appears but the process still ends.
                    If My.Forms.Frm_Main.MITEM_English.Checked Then
                        MsgBox("Not connected to the internet!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    ElseIf My.Forms.Frm_Main.MITEM_Spanish.Checked Then
                        MsgBox("No Estàs Connectado al Internet!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    ElseIf My.Forms.Frm_Main.MITEM_Turkish.Checked Then
                        MsgBox("İnternete bağlı değilsiniz!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    ElseIf My.Forms.Frm_Main.MITEM_Chinese.Checked Then
                        MsgBox("没有连接到互联网！", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    ElseIf My.Forms.Frm_Main.MITEM_Korean.Checked Then
                        MsgBox("인터넷에 연결되지 않음!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    ElseIf My.Forms.Frm_Main.MITEM_Russian.Checked Then
                        MsgBox("Не подключены к интернету!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    ElseIf My.Forms.Frm_Main.MITEM_Greek.Checked Then
                        MsgBox("Δεν υπάρχει σύνδεση στο Διαδίκτυο!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation)
                    End If
                    End
                End If
            Else
                ' A plain launch without arguments skips the network check entirely.
                My.Forms.Frm_Main.Opacity = 100
            End If
        End Sub

    End Class

End Namespace
