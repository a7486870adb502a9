' Stand-in for one member of Visual Basic's run-time, My.Computer.Clipboard.GetImage: Mono's X11
' clipboard hands no picture back. GetImage reads the clipboard's image/png through Debian's
' xclip; the other members the program calls pass on to the real My.Computer.Clipboard.
Namespace My
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Clipboard As ClipboardStandIn
            Get
                Return New ClipboardStandIn(MyBase.Clipboard)
            End Get
        End Property
    End Class

    Friend Class ClipboardStandIn
        Private ReadOnly _Real As Microsoft.VisualBasic.MyServices.ClipboardProxy

        Public Sub New(ByVal real As Microsoft.VisualBasic.MyServices.ClipboardProxy)
            _Real = real
        End Sub

        Public Function ContainsImage() As Boolean
            Return _Real.ContainsImage()
        End Function

        Public Sub SetText(ByVal text As String)
            _Real.SetText(text)
        End Sub

        Public Sub Clear()
            _Real.Clear()
        End Sub

        ''' <summary>The clipboard's picture, or Nothing when it holds none.</summary>
        Public Function GetImage() As Image
            Dim info As New ProcessStartInfo("xclip", "-selection clipboard -t image/png -o") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Dim png As New IO.MemoryStream()
            Using p As Process = Process.Start(info)
                p.StandardOutput.BaseStream.CopyTo(png)
                p.WaitForExit()
                If p.ExitCode <> 0 OrElse png.Length = 0 Then Return Nothing
            End Using
            png.Position = 0
            Return Image.FromStream(png)
        End Function
    End Class
End Namespace
